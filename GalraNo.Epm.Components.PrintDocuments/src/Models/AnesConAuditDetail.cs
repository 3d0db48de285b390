/*
 * One AnesConAuditDetail row holds patient, encounter, supervisor and rendering names, an audit
 * status message and start and stop times, all as strings.
 */
namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class AnesConAuditDetail
    {
        public string PatName { get; set; }
        public string EncNbr { get; set; }
        public string SupervisorName { get; set; }
        public string RenderingName { get; set; }
        public string AuditStatusMsg { get; set; }
        public string ConProcSupervisor { get; set; }
        public string SIM { get; set; }
        public string StartTime { get; set; }
        public string StopTime { get; set; }
    }
}
