using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>The recurring assignments whose next recurrence is due by a time.</summary>
    [Serializable]
    public partial class GaldaRelTemplateAssignmentCollection : NGWebArrayList<GaldaRelTemplateAssignment>
    {
        public GaldaRelTemplateAssignmentCollection(ClientDatabaseConnection cdb, DateTime dueBy)
            : base(cdb, "SELECT * FROM template_assignment WHERE delete_ind = 'N' AND recurrence_days > 0 AND next_recurrence_date <= @due_by ORDER BY next_recurrence_date",
                new SmartParam("@due_by", dueBy))
        { }
    }
}
