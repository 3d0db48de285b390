using System.Collections.Generic;

namespace GalraNo.EMR.Data.DataHelpers
{
    /// <summary>The ICD-10 scenarios of an ICD-9 code (the procedure-charge mapping's form of DiagnosisMappingHelper).</summary>
    public class ICD10ScenarioDataHelper
    {
        public IList<ScenarioData> GetScenarios(string icd9Code)
        {
            return DiagnosisMappingHelper.GetScenarios(icd9Code, true);
        }
    }
}
