using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Dialogs.Popups;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The drug interaction dialog (DrugInteractionForm) opened to review a medication whose interactions were
    /// acknowledged when it was prescribed (its DUR audit, dur_audit): the acknowledgement is read back and the review
    /// can be finished with Done.
    /// </summary>
    public class SavedDurReviewTests : IDisposable
    {
        private readonly Guid m_AuditId = Guid.NewGuid();

        public SavedDurReviewTests()
        {
            Database.Ready();
            Database.Execute("INSERT INTO dur_audit (audit_id, warning_type, event_type, cause, cause_text, warning, override_text, severity_level, practice_id, "
                + "source_id, created_by, create_timestamp) VALUES (@id, @wt, @et, @c, @ct, @w, @o, @l, @p, @s, @u, @t)",
                new SmartParam("@id", m_AuditId), new SmartParam("@wt", "DDI"), new SmartParam("@et", "DrugToDrug"), new SmartParam("@c", "92021"),
                new SmartParam("@ct", "Coumadin"), new SmartParam("@w", "Increased bleeding risk"), new SmartParam("@o", "Monitored"), new SmartParam("@l", 1),
                new SmartParam("@p", Database.Practice), new SmartParam("@s", 1), new SmartParam("@u", Database.User), new SmartParam("@t", DateTime.Now));
        }

        public void Dispose()
        {
            Database.Execute("DELETE FROM dur_audit WHERE audit_id = @id", new SmartParam("@id", m_AuditId));
        }

        [Fact]
        public void TheReviewOfAnAcknowledgedInteractionCanBeFinishedWithDone()
        {
            var problems = new List<DrugInteractionProblem>
            {
                new DrugInteractionProblem
                {
                    Problem = new DrugInteraction { SeverityLevel = 1, Warning = "Increased bleeding risk" },
                    Description = "Drug-Drug Interaction", CauseText = "Coumadin", Warning = "Increased bleeding risk", WarningDetail = "Avoid together",
                    WarningType = DrugInteractionProblem.eWarningType.DDI, EventType = DrugInteractionProblem.eProblemEventType.DrugToDrug,
                    SeverityLevel = 1, DUR_Audit_Key = "92021|Coumadin", Display = true
                }
            };
            var prefs = new DrugInteractionPreference { ProviderID = Guid.NewGuid().ToString(), Drug2DrugLevel = 3 };

            using (var form = new DrugInteractionForm(prefs, problems, m_AuditId.ToString(), false, "Aspirin 81 mg", false, Database.Enterprise, Database.Practice))
            {
                form.Show();
                Application.DoEvents();

                Assert.True(problems[0].Acknowledged);
                Assert.Equal("Monitored", problems[0].OverideText);
                Assert.True(form.Controls.Find("_doneButton", true)[0].Enabled);
                form.Close();
            }
        }
    }
}
