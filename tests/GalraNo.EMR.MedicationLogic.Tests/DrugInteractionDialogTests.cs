using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;
using GalraNo.EMR.Dialogs.DrugInteraction.Presenter;
using GalraNo.EMR.Dialogs.DrugInteraction.View;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>The drug interaction review dialog (part 049) and its presenter, as the EHR screens open them (run under xvfb-run).</summary>
    public class DrugInteractionDialogTests
    {
        public DrugInteractionDialogTests()
        {
            Database.Ready();
        }

        private static dynamic Env()
        {
            dynamic env = new ExpandoObject();
            env.UserId = Database.User.ToString();
            env.EnterpriseId = Database.Enterprise;
            env.PracticeId = Database.Practice;
            env.PersonId = Database.PersonId.ToString();
            return env;
        }

        private static DrugInteractionItemModel DrugDrug(int severity, string warning)
        {
            return new DrugInteractionItemModel(new DrugInteractionProblem
            {
                Problem = new DrugInteraction { SeverityLevel = severity, Warning = warning },
                Description = "Drug-Drug Interaction", CauseText = "aspirin", Warning = warning, WarningDetail = "Monitor.",
                WarningType = DrugInteractionProblem.eWarningType.DDI, SeverityLevel = severity, Display = true
            });
        }

        [Fact]
        public void CancelOfAReviewWritesTheCancelAudit()
        {
            var item = new DrugInteractionItemModel
            {
                CallerId = DrugInteractionProblem.eCallerID.EQ_ENTERPRISE, PersonId = Database.PersonId.ToString(), EntityName = "Zestril 10 mg tablet",
                MedId = Database.MedId, NdcId = Database.Ndc, GcnSeqNo = 19501, CreatedBy = Database.User
            };

            new DrugInteractionPresenter(null, Env()).CancelDUR(item);

            Assert.Equal("Rx Cancelled in DUR", Database.Value("SELECT warning FROM dur_audit WHERE cause = @c AND cause_text = 'Zestril 10 mg tablet' ORDER BY create_timestamp DESC",
                new SmartParam("@c", Database.MedId + "|" + Database.Ndc + "|19501")));
        }

        [Fact]
        public void ReviewDialogShowsOnlyDrugInteractionsWithinTheUsersLevel()
        {
            Database.Exec("DELETE FROM user_pref WHERE practice_id = @p AND item_name = 'dur_drug_drug_level'", new SmartParam("@p", Database.Practice));
            Database.Exec("INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) VALUES (@e, @p, @u, 'dur_drug_drug_level', '2')",
                new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User));
            try
            {
                var model = new DrugInteractionModel
                {
                    DrugInteractionItems = new List<IDrugInteractionItemModel>
                    {
                        DrugDrug(1, "Warfarin / Aspirin: bleeding"), DrugDrug(3, "Minor interaction"), DrugDrug(2, "Moderate interaction")
                    }
                };
                using (var form = new DrugInteractionFormNoAck(model, Env()))
                {
                    form.Show();
                    Application.DoEvents();
                    Assert.Equal("Drug Interaction (2 alerts)", form.Text);
                    Assert.Equal(2, model.DIXPreferences.Drug2DrugLevel);
                    form.Close();
                }
            }
            finally
            {
                Database.Exec("DELETE FROM user_pref WHERE practice_id = @p AND item_name = 'dur_drug_drug_level'", new SmartParam("@p", Database.Practice));
            }
        }
    }
}
