/*
 * Holds one immunization entry of a personal health record (vaccine, date given, status and
 * comments), keyed by request, person, practice, visit and immunization ids, as a data contract.
 * Every data member carries a Column attribute with a snake_case name, and each property is a
 * plain get and set with no checks. ExtensionData keeps XML elements this contract does not
 * declare so they survive a read-then-write round trip.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    /// <summary>
    /// Personal Health Record immunization data container.
    /// Class to hold entity details for immunizations specific to PHR
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PhrImmunization : IExtensibleDataObject
    {
        #region Members
        /// <summary>
        /// Starts as null; DataContractSerializer sets it through the setter below while reading.
        /// </summary>
        private ExtensionDataObject _extensionDataObject = null;
        /// <summary>
        /// Unset Guid ids stay Guid.Empty; nothing here requires any of them to be filled in.
        /// </summary>
        private Guid _requestId;
        private Guid _personId;
        private Guid _practiceId;
        private Guid _visitRefId;
        private Guid _immunizationId;
        private string _vaccine;
        /// <summary>
        /// Date is a non-nullable DateTime, so an unset date stays DateTime.MinValue rather than
        /// null, and no time zone handling happens here.
        /// </summary>
        private DateTime _date;
        private string _status;
        /// <summary>
        /// Comments maps to the column name comment, singular, unlike the property name.
        /// </summary>
        private string _comments;
        #endregion
        #region Properties
        /// <summary>
        /// Request Id
        /// </summary>
        [DataMember]
        [Column("request_id")]
        public Guid RequestId { get { return _requestId; } set { _requestId = value; } }
        /// <summary>
        /// Person Id
        /// </summary>
        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get { return _personId; } set { _personId = value; } }
        /// <summary>
        /// Practice Id
        /// </summary>
        [DataMember]
        [Column("practice_id")]
        public Guid PracticeId { get { return _practiceId; } set { _practiceId = value; } }
        /// <summary>
        /// Visit Reference Id
        /// </summary>
        [DataMember]
        [Column("visit_ref_id")]
        public Guid VisitRefId { get { return _visitRefId; } set { _visitRefId = value; } }
        /// <summary>
        /// Immunization Id
        /// </summary>
        [DataMember]
        [Column("immunization_id")]
        public Guid ImmunizationId { get { return _immunizationId; } set { _immunizationId = value; } }
        /// <summary>
        /// Vaccine
        /// </summary>
        [DataMember]
        [Column("vaccine")]
        public string Vaccine { get { return _vaccine; } set { _vaccine = value; } }
        /// <summary>
        /// (Immunized) Date
        /// </summary>
        [DataMember]
        [Column("date")]
        public DateTime Date { get { return _date; } set { _date = value; } }
        /// <summary>
        /// Status
        /// </summary>
        [DataMember]
        [Column("status")]
        public string Status { get { return _status; } set { _status = value; } }
        /// <summary>
        /// Comments
        /// </summary>
        [DataMember]
        [Column("comment")]
        public string Comments { get { return _comments; } set { _comments = value; } }
        #endregion
        #region IExtensible
        /// <summary>
        /// See IExtensibleDataObject.ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // Returns whatever the serializer last stored, null until then.
            get
            {
                return _extensionDataObject;
            }
            set
            {
                _extensionDataObject = value;
            }
        }

        #endregion
    }
}
