using System.Collections.Generic;
using System.Dynamic;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;
using GalraNo.EMR.Dialogs.DrugInteraction.View;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>The acknowledging drug interaction dialog (part 049): a listed warning is acknowledged before Done (run under xvfb-run).</summary>
    public class DrugInteractionAcknowledgeTests
    {
        public DrugInteractionAcknowledgeTests()
        {
            Database.Ready();
        }

        [Fact]
        public void AnUnacknowledgedWarningCanBeAcknowledgedAndDoneWaitsForIt()
        {
            dynamic env = new ExpandoObject();
            env.UserId = Database.User.ToString();
            env.EnterpriseId = Database.Enterprise;
            env.PracticeId = Database.Practice;
            env.PersonId = Database.PersonId.ToString();
            var model = new DrugInteractionModel
            {
                DrugInteractionItems = new List<IDrugInteractionItemModel>
                {
                    new DrugInteractionItemModel(new DrugInteractionProblem
                    {
                        Problem = new DrugInteraction { SeverityLevel = 1, Warning = "Warfarin / Aspirin: bleeding" },
                        Description = "Drug-Drug Interaction", CauseText = "aspirin", Warning = "Warfarin / Aspirin: bleeding", WarningDetail = "Monitor.",
                        WarningType = DrugInteractionProblem.eWarningType.DDI, SeverityLevel = 1, Display = true
                    })
                }
            };
            using (var form = new DrugInteractionForm(model, env))
            {
                form.Show();
                Application.DoEvents();
                Assert.True(form.Controls.Find("_acknowledgeButton", true)[0].Enabled);
                Assert.False(form.Controls.Find("_doneButton", true)[0].Enabled);
                form.Close();
            }
        }
    }
}
