using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// One code of an ICD-9 / ICD-10 mapping scenario (icd_mapping_scenario): the scenario's number, the code's
    /// place in it (one code a place is chosen) and the code with its display text.
    /// </summary>
    public class ScenarioData
    {
        public int Scenario { get; set; }
        public int Placement { get; set; }
        public string ConceptCode { get; set; }
        public string DisplayTerm { get; set; }
    }

    /// <summary>The mapping scenarios of a code, ICD-9 to ICD-10 or back.</summary>
    public static class DiagnosisMappingHelper
    {
        /// <summary>The scenarios mapping the code: an ICD-9 code to ICD-10 codes when toIcd10, else an ICD-10 code to ICD-9 codes.</summary>
        public static IList<ScenarioData> GetScenarios(string code, bool toIcd10)
        {
            List<ScenarioData> list = new List<ScenarioData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT scenario, placement, target_code, target_description FROM icd_mapping_scenario "
                + "WHERE source_code = @source_code AND source_system = @source_system ORDER BY scenario, placement, target_code", client,
                new SmartParam("@source_code", code ?? string.Empty), new SmartParam("@source_system", toIcd10 ? "09" : "10")))
            {
                foreach (SmartRow row in table)
                {
                    list.Add(new ScenarioData
                    {
                        Scenario = row["scenario"].GetInt32(),
                        Placement = row["placement"].GetInt32(),
                        ConceptCode = row["target_code"].GetString(),
                        DisplayTerm = row["target_description"].GetString()
                    });
                }
            }
            return list;
        }
    }
}
