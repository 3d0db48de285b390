using System;

namespace GalraNo.EMR.Data.DataHelpers
{
    /// <summary>One saved ICD-9 / ICD-10 pair of an encounter (enc_icd_mapping).</summary>
    public class EncIcdMapping
    {
        public Guid UniqId { get; set; }
        public Guid EncId { get; set; }
        public string Icd9_Id { get; set; }
        public string Icd9_Description { get; set; }
        public string Icd10_Id { get; set; }
        public string Icd10_Description { get; set; }
        /// <summary>The ICDMappingDirection of the row, as its number.</summary>
        public int MappingDirection { get; set; }
        public int UserId { get; set; }
        /// <summary>Whether SaveMapping inserts, updates or deletes the row.</summary>
        public StatusFlag ObjectStatus { get; set; }
    }
}
