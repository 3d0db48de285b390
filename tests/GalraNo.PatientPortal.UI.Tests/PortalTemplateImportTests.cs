using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.NextMD.Data;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // 011's patient template import, opened through the COM class for a stored assignment,
    // lists the forms of the assignment's set that the patient answered, as they were stored.
    public class PortalTemplateImportTests : IDisposable
    {
        private const string SetId = "54B00000-0000-0000-0000-00000000015E";
        private const string AssignmentId = "54B00000-0000-0000-0000-0000000001A5";
        private static readonly string[] MemberIds = { "54B00000-0000-0000-0000-0000000001B1", "54B00000-0000-0000-0000-0000000001B2" };

        public PortalTemplateImportTests()
        {
            PortalHost.Setup();
            Clean();
        }

        public void Dispose()
        {
            Clean();
            using (var cdb = PortalHost.Connect())
                PortalHost.Clean(cdb);
        }

        private static void Clean()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                cdb.ExecuteNonQuery("DELETE FROM nx_template_set WHERE row_id = @id", new SmartParam("@id", SetId));
                cdb.ExecuteNonQuery("DELETE FROM nx_template_set_member WHERE template_set_id = @id", new SmartParam("@id", SetId));
                cdb.ExecuteNonQuery("DELETE FROM template_assignment WHERE row_id = @id", new SmartParam("@id", AssignmentId));
                cdb.ExecuteNonQuery("DELETE FROM nx_patient_template_data WHERE assignment_id = @id", new SmartParam("@id", AssignmentId));
            }
        }

        [Fact]
        public void TheTemplateImportListsTheAnsweredFormsOfTheStoredAssignment()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                GaldaRelTemplateSet set = new GaldaRelTemplateSet { Id = SetId, Name = "portalB intake", NxPracticeId = PortalHost.NxPracticeId };
                Assert.True(set.Save(cdb, null));
                for (int i = 0; i < MemberIds.Length; i++)
                    Assert.True(new GaldaRelTemplateSetMember { Id = MemberIds[i], Name = "portalB form " + i, TemplateSetId = SetId, Order = i }.Save(cdb, null));
                GaldaRelTemplateAssignment assignment = new GaldaRelTemplateAssignment(set, new NGWebPerson { Id = "54B-PATIENT" }, new GaldaRelPractice { Id = PortalHost.NxPracticeId })
                {
                    Id = AssignmentId, EMRPersonID = "54B-PERSON", CurrentState = GaldaRelTemplateState.Completed,
                    DateAssigned = new DateTime(2026, 12, 1, 8, 0, 0, DateTimeKind.Utc), DateCompleted = new DateTime(2026, 12, 2, 8, 0, 0, DateTimeKind.Utc)
                };
                Assert.True(assignment.Save(cdb, null));
                // The patient answered the second form only.
                Assert.True(new GaldaRelPatientTemplateData(MemberIds[1], AssignmentId, "<Intake><Answers><Smoker>No</Smoker></Answers></Intake>")
                    { CurrentState = GaldaRelTemplateState.Completed }.Save(cdb, null));
            }

            List<string> listed = null;
            List<string> opened = PortalHost.Run(s =>
            {
                s.ImportTemplate(AssignmentId);
                // The list as the window shows it once opened (the host's timer may close it before a handler added now runs).
                Form import = Application.OpenForms.Cast<Form>().Single(f => f.GetType().Name == "frmImportPatientTemplate2");
                ListView list = (ListView)import.GetType().GetField("m_lvTemplatesInSet", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(import);
                listed = list.Items.Cast<ListViewItem>().Skip(1).Select(item => item.Text).ToList();
            });

            Assert.Equal(new[] { "portalB form 1" }, listed);
            Assert.Contains("frmImportPatientTemplate2", opened);
            Assert.DoesNotContain("MessageBoxForm", opened);
        }
    }
}
