/*
 * Represents one allergy entry from a patient health record request. It is a data contract whose
 * members are paired with column names by the Column attribute, and it is keyed by request,
 * person, practice and visit references.
 */
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System;
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrAllergy : IExtensibleDataObject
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

        /// <summary>
        /// The allergy identifier is a free string while the keys above are Guids, so no format is
        /// checked and a missing value stays null rather than Guid.Empty.
        /// </summary>
        [DataMember]
        [Column("allergy_id")]
        public string AllergyId { get; set; }

        [DataMember]
        [Column("substance")]
        public string Substance { get; set; }

        [DataMember]
        [Column("type")] 
        public string Type { get; set; }

        [DataMember]
        [Column("reaction")]
        public string Reaction { get; set; }

        [DataMember]
        [Column("severity")] 
        public string Severity { get; set; }

        [DataMember]
        [Column("status")] 
        public string Status { get; set; }
    }
}
