using System.ComponentModel;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Documents
{
    // What the screens read of a chart item besides: its description (column description).
    public partial class EmrChartItem
    {
        public string Description { get; set; }
    }

    public partial class EMRPatientDocument
    {
        /// <summary>True where the document is one of the patient's (not deleted).</summary>
        public static bool IsValidPatientDocument(ClientDatabaseConnection cdb, string patientId, string documentId)
        {
            return new NGWebArrayList<EMRPatientDocument>(cdb, "SELECT * FROM nx_emr_patient_document WHERE row_id = @row_id AND person_id = @person_id AND delete_ind = 'N'",
                new SmartParam("@row_id", documentId ?? string.Empty), new SmartParam("@person_id", patientId ?? string.Empty)).Count > 0;
        }
    }

    public partial class EMRImage
    {
        /// <summary>Whether the image is sent with its annotations (not stored).</summary>
        public bool ShowAnnotation { get; set; }
    }

    // The item of an id, for the screens that send one item.
    public partial class EMRPatientDocumentCollection
    {
        public EMRPatientDocumentCollection(ClientDatabaseConnection cdb, string documentId)
        {
            LoadFromDatabase(cdb, "SELECT * FROM nx_emr_patient_document WHERE row_id = @row_id", new SmartParam("@row_id", documentId));
        }
    }

    public partial class EMRCrystalReportCollection
    {
        public EMRCrystalReportCollection(ClientDatabaseConnection cdb, string reportId)
        {
            LoadFromDatabase(cdb, "SELECT * FROM nx_emr_crystal_report WHERE row_id = @row_id", new SmartParam("@row_id", reportId));
        }
    }

    public partial class PatientEducationCollection
    {
        public PatientEducationCollection(ClientDatabaseConnection cdb, string itemId)
        {
            LoadFromDatabase(cdb, "SELECT * FROM nx_patient_education_item WHERE row_id = @row_id", new SmartParam("@row_id", itemId));
        }
    }

}

namespace GalraNo.GaldaRel.Practice
{
    // The screens' notes lists, newest or oldest first.
    public partial class GaldaRelObjectNoteCollection
    {
        public void SortByCreateTimeStamp(ListSortDirection direction)
        {
            Sort((a, b) => direction == ListSortDirection.Ascending
                ? a.CreateTimeStamp.CompareTo(b.CreateTimeStamp) : b.CreateTimeStamp.CompareTo(a.CreateTimeStamp));
        }
    }

    // The time zone of the user and of the system the session runs on, and the kind of system.
    public partial class EmrUser
    {
        public string TimeZone { get; set; }
    }

    public partial class GaldaRelSystem
    {
        public string TimeZone { get; set; }

        public string SystemType { get; set; }
    }
}
