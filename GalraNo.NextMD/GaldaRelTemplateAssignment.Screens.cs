using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    // What the template screens read and set on a template set sent to a patient besides.
    public partial class GaldaRelTemplateAssignment
    {
        public string TemplateSetName { get; set; }
        public string PatientFirstName { get; set; }
        public string PatientLastName { get; set; }
        public string ProxyId { get; set; }
        public string EncounterId { get; set; }
        public DateTime? DateCompleted { get; set; }
        public DateTime? DateImported { get; set; }
        public DateTime? DateRevoked { get; set; }
        public DateTime? DateOfNextRecurrence { get; set; }
        public DateTime? DateAssignedLocalTime { get { return DateAssigned.HasValue ? DateAssigned.Value.ToLocalTime() : (DateTime?)null; } }
        public DateTime? DateCompletedLocalTime { get { return DateCompleted.HasValue ? DateCompleted.Value.ToLocalTime() : (DateTime?)null; } }
        public string AssignedTo { get; set; }
        public EmrPrincipalTypes AssignedToType { get; set; }

    }
}
