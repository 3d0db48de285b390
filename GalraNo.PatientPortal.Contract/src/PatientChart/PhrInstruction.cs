/*
 * Maps one instruction row for a PHR request onto a WCF data contract. Each property carries both
 * a Column name and [DataMember], so the same type describes the data columns and the service wire
 * format. ExtensionData keeps unrecognised elements.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.portal-vendor.example/PatientPortal")]
    public class PhrInstruction : IExtensibleDataObject
    {
        private ExtensionDataObject _extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get { return _extensionDataObject; }
            set { _extensionDataObject = value; }
        }

        [Column("request_id")]
        [DataMember]
        public Guid RequestId { get; set; }

        [Column("person_id")]
        [DataMember]
        public Guid PersonId { get; set; }

        [Column("practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }

        [Column("visit_ref_id")]
        [DataMember]
        public Guid VisitRefId { get; set; }

        [DataMember]
        [Column("instructions_id")]
        public Guid InstructionsId { get; set; }

        [Column("instruction")]
        [DataMember]
        public string Instruction { get; set; }

        /// <summary>
        /// C# allows this property to share the name of its type; it maps to column date and, being
        /// non-nullable, never holds null.
        /// </summary>
        [Column("date")]
        [DataMember]
        public DateTime DateTime { get; set; }
    }
}
