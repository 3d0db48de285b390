// One row of the encounter ICD-9 / ICD-10 mapping grid, with its edit state.
using System;

namespace GalraNo.EMR.Data
{
    /// <summary>Which code of a mapping row was given and which was looked up.</summary>
    public enum ICDMappingDirection { ICD9_To_ICD10, ICD10_To_ICD9 }

    /// <summary>Edit state of a row held on screen until it is saved.</summary>
    public enum StatusFlag { None, New, Changed, Deleted }

    public class ICDItem
    {
        public string ICD9_Id { get; set; }
        public string ICD9_Description { get; set; }
        public string ICD10_Id { get; set; }
        public string ICD10_Description { get; set; }
        public Guid UniqId { get; set; }
        public ICDMappingDirection Mapping_Direction { get; set; }
        public StatusFlag ObjectStatus { get; set; }
    }
}
