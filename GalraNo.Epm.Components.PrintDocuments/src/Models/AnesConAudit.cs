/*
 * Holds the header values of an AnesConAudit report (title, patient, encounter, practice and run
 * time), a System.Drawing Gantt chart bitmap, and its list of AnesConAuditDetail rows.
 */
using System.Collections.Generic;

namespace GalraNo.Epm.Components.PrintDocuments.Models
{
    public class AnesConAudit
    {
        public string ReportTitle { get; set; }
        public string PersonID { get; set; }
        public string PatientName { get; set; }
        public string EncounterID { get; set; }
        public string EncounterNbr { get; set; }
        public string Date { get; set; }
        public string PracticeName { get; set; }
        public string RptTypeDesc { get; set; }
        public string RptDateTime { get; set; }
        public System.Drawing.Bitmap GanttChartBitmap { get; set; }
        public List<AnesConAuditDetail> AnesConAuditDetails { get; set; }
    }
}
