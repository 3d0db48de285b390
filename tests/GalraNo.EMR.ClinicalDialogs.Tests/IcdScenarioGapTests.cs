using System;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Dialogs.ICDMapping;
using GalraNo.EMR.Dialogs.ProcedureChargeMapping;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// An ICD-9 code whose ICD-10 scenarios are numbered 1 and 3 (icd_mapping_scenario): both scenarios are listed with
    /// their codes, by the procedure charge mapping's list (ICD10ScenariosControl) and the encounter mapping's
    /// (ScenariosControl).
    /// </summary>
    public class IcdScenarioGapTests : IDisposable
    {
        public IcdScenarioGapTests()
        {
            Database.Ready();
            Database.Execute("DELETE FROM icd_mapping_scenario WHERE source_code = @s", new SmartParam("@s", "920.03"));
            Database.Execute("INSERT INTO icd_mapping_scenario (source_code, source_system, scenario, placement, target_code, target_description) VALUES "
                + "(@s, @y, @n1, @p, @c1, @d1), (@s, @y, @n3, @p, @c3, @d3)",
                new SmartParam("@s", "920.03"), new SmartParam("@y", "09"), new SmartParam("@n1", 1), new SmartParam("@n3", 3), new SmartParam("@p", 1),
                new SmartParam("@c1", "E11.9"), new SmartParam("@d1", "Type 2 diabetes"), new SmartParam("@c3", "E11.65"), new SmartParam("@d3", "Type 2 diabetes with hyperglycemia"));
        }

        public void Dispose()
        {
            Database.Execute("DELETE FROM icd_mapping_scenario WHERE source_code = @s", new SmartParam("@s", "920.03"));
        }

        private static T[] Find<T>(Control parent) where T : Control
        {
            return parent.Controls.Cast<Control>().SelectMany(c => (c is T ? new[] { (T)c } : new T[0]).Concat(Find<T>(c))).ToArray();
        }

        /// <summary>The codes listed after the fill; a message box that the fill shows (an error it reports) is closed.</summary>
        private static string[] Listed(Control control, Action fill)
        {
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                        open.Close();
                };
                timer.Start();
                fill();
                timer.Stop();
            }
            return Find<RadioButton>(control).Select(b => b.Text).ToArray();
        }

        [Fact]
        public void TheChargeMappingListsTheScenarioAfterTheGap()
        {
            using (var control = new ICD10ScenariosControl())
            {
                string[] listed = Listed(control, () => control.FillScenarios("920.03"));

                Assert.Equal(new[] { "E11.9 - Type 2 diabetes", "E11.65 - Type 2 diabetes with hyperglycemia" }, listed);
            }
        }

        [Fact]
        public void TheEncounterMappingListsTheScenarioAfterTheGap()
        {
            using (var control = new ScenariosControl())
            {
                string[] listed = Listed(control, () => control.FillScenarios("920.03", false));

                Assert.Equal(new[] { "E11.9 - Type 2 diabetes", "E11.65 - Type 2 diabetes with hyperglycemia" }, listed);
            }
        }
    }
}
