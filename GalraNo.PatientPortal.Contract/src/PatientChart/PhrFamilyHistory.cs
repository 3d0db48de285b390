/*
 * Holds one family history entry for a patient record, with request, person, practice, visit and
 * entry Guids plus family member, diagnosis, age at onset and status, each mapped to a database
 * column and serialized.
 */
#region Using Directives
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
#endregion

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrFamilyHistory : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion


        #region Properties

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
        /// This column name has no underscore, unlike visit_ref_id.
        /// </summary>
        [DataMember]
        [Column("familyhistory_id")]
        public Guid FamilyHistoryId { get; set; }


        [DataMember]
        [Column("familymember")]
        public string FamilyMember { get; set; }


        [DataMember]
        [Column("diagnosis")]
        public string Diagnosis { get; set; }


        /// <summary>
        /// Kept as a string, so the onset age is free text that is not validated or parsed here.
        /// </summary>
        [DataMember]
        [Column("ageatonset")]
        public string AgeAtOnset { get; set; }


        /// <summary>
        /// Status is also free text; no enum limits its values.
        /// </summary>
        [DataMember]
        [Column("status")]
        public string Status { get; set; }
        #endregion
    }
}
