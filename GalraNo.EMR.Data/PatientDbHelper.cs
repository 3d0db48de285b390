using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>Patient look-ups of the EHR banner.</summary>
    public partial class PatientDbHelper
    {
        /// <summary>
        /// The weight in kilograms last recorded for the patient (vital_signs_), in the practice or, for an
        /// enterprise chart, in any practice of the enterprise; an empty string when none is recorded.
        /// </summary>
        public static string GetPatientWeight(string personId, string enterpriseId, string practiceId, bool isEnterpriseChart)
        {
            Guid person;
            if (!Guid.TryParse(personId, out person))
                return string.Empty;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT weight_kg FROM vital_signs_ WHERE person_id = @person_id AND enterprise_id = @enterprise_id "
                + "AND (@enterprise_chart = 'Y' OR practice_id = @practice_id) AND weight_kg IS NOT NULL ORDER BY vitalsignsdate DESC, create_timestamp DESC",
                client, new SmartParam("@person_id", person), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@enterprise_chart", isEnterpriseChart ? "Y" : "N"), new SmartParam("@practice_id", practiceId)))
            {
                return table.Count == 0 ? string.Empty : table[0]["weight_kg"].GetString();
            }
        }
    }

    /// <summary>Text helpers of the EHR screens.</summary>
    public static class MiscHelper
    {
        /// <summary>The text with each line break (CR LF, CR or LF) turned into a space; null stays null.</summary>
        public static string CRLF2Space(string text)
        {
            if (text == null)
                return null;
            return text.Replace("\r\n", " ").Replace('\r', ' ').Replace('\n', ' ');
        }
    }
}
