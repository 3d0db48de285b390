/*
 * Represents one social history entry from a patient health record request. It is carried as a
 * data contract, with members paired with column names by the Column attribute and tied to
 * request, person, practice and visit references.
 */
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrSocialHistory : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        [Column("request_id")]
        public Guid RequestId { get; set; }

        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        [DataMember]
        [Column("practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [Column("visit_ref_id")]
        public Guid VisitRefId { get; set; }

        [DataMember]
        [Column("socialhistory_id")]
        public Guid SocialHistoryId { get; set; }

        [DataMember]
        [Column("type")]
        public string Type { get; set; }

        /// <summary>
        /// The date is a non-nullable DateTime, so a missing value arrives as DateTime.MinValue
        /// rather than null.
        /// </summary>
        [DataMember]
        [Column("date")]
        public DateTime Date { get; set; }

        [DataMember]
        [Column("description")] 
        public string Description { get; set; }

        /// <summary>
        /// Quantity is kept as free text rather than a number, so its units and format pass through
        /// as received.
        /// </summary>
        [DataMember]
        [Column("quantity")] 
        public string Quantity { get; set; }
    }
}
