using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Dialogs.ICDMapping;
using GalraNo.EMR.Dialogs.ProcedureChargeMapping;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>ICD mapping: the ICD-10 scenarios of an ICD-9 code as the mapping screen lists them (ScenariosControl), one row a scenario.</summary>
    public class IcdMappingTests
    {
        public IcdMappingTests()
        {
            Database.Ready();
            Database.Execute("DELETE FROM icd_mapping_scenario WHERE source_code = '920.01'");
            Database.Execute("INSERT INTO icd_mapping_scenario (source_code, source_system, scenario, placement, target_code, target_description) VALUES "
                + "('920.01', '09', 1, 1, 'E11.9', 'Type 2 diabetes'), ('920.01', '09', 2, 1, 'E11.65', 'Type 2 diabetes with hyperglycemia'), "
                + "('920.01', '09', 2, 2, 'Z79.4', 'Long term use of insulin'), ('920.01', '10', 1, 1, '999.99', 'Other direction')");
        }

        private static T[] Find<T>(Control parent) where T : Control
        {
            return parent.Controls.Cast<Control>().SelectMany(c => (c is T ? new[] { (T)c } : new T[0]).Concat(Find<T>(c))).ToArray();
        }

        [Fact]
        public void EachScenarioOfTheCodeIsARowWithItsCodeSlots()
        {
            using (var control = new ScenariosControl())
            {
                control.FillScenarios("920.01", false);

                ICD10ScenarioControl[] scenarios = Find<ICD10ScenarioControl>(control);
                Assert.Equal(2, scenarios.Length);
                Assert.Equal(new[] { 1, 2 }, scenarios.Select(s => Find<ICDCodeSectionControl>(s).Length).OrderBy(n => n).ToArray());
                Assert.Equal(-1, control.Selected);
            }
        }
    }
}
