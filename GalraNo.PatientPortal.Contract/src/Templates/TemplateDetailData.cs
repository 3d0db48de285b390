using System;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Templates
{
    /// <summary>
    /// A convenience class for dealing with per-assignment template data.
    /// </summary>
    public class TemplateDetailData
    {
        /// <summary>
        /// The identifier that maps to the template (in Core).
        /// </summary>
        [Column("template_set_member_id")]
        public Guid TemplateSetMemberId { get; set; }

        /// <summary>
        /// The identifier of the assignment.
        /// </summary>
        public Guid TemplateAssignmentId { get; set; }

        /// <summary>
        /// The current NextMD state (completed, incomplete) of the template.
        /// </summary>
        public NextMDTemplateState CurrentState { get; set; }

        /// <summary>
        /// The field data, if any, for the template.
        /// </summary>
        [Column("field_data")]
        public byte[] FieldData { get; set; }
    }
}
