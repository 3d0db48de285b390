using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Dialogs;
using GalraNo.Dialogs.IcdSearch;
using GalraNo.Shared.UserSecurity;
using Xunit;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// The diagnosis search's "Delete from Favorite Group" (the grid's menu while a favourite group is listed): the code
    /// leaves the group and the grid, and the group's other codes stay listed.
    /// </summary>
    public class FavoriteGroupDeleteTests : IDisposable
    {
        private static readonly string Library = "14200000-0000-0000-0000-0000000fa055";
        private const string Practice = "0155";

        public FavoriteGroupDeleteTests()
        {
            Database.Ready();
            Clean();
            using (var db = Database.Open())
            {
                foreach (var code in new[] { new[] { "J45.909", "Asthma, uncomplicated" }, new[] { "J44.9", "Chronic obstructive pulmonary disease" } })
                    db.ExecuteNonQuery("INSERT INTO icd_code_mstr (icd_code, diagnosis_code_lib_id, description, eff_date) VALUES (@code, @lib, @desc, '20150101')",
                        new SmartParam("@code", code[0]), new SmartParam("@lib", Library), new SmartParam("@desc", code[1]));
            }
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM icd_code_mstr WHERE diagnosis_code_lib_id = @lib", new SmartParam("@lib", Library));
                db.ExecuteNonQuery("DELETE FROM icd_favorite_xref WHERE favorite_id IN (SELECT favorite_id FROM icd_favorite_mstr WHERE practice_id = @p)", new SmartParam("@p", Practice));
                db.ExecuteNonQuery("DELETE FROM icd_favorite_mstr WHERE practice_id = @p", new SmartParam("@p", Practice));
            }
        }

        private static Guid Group(string name, params string[] codes)
        {
            Guid id = Guid.NewGuid();
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO icd_favorite_mstr (favorite_id, practice_id, user_id, favorite_name) VALUES (@id, @p, @u, @name)",
                    new SmartParam("@id", id), new SmartParam("@p", Practice), new SmartParam("@u", Database.User), new SmartParam("@name", name));
                foreach (string code in codes)
                    db.ExecuteNonQuery("INSERT INTO icd_favorite_xref (favorite_id, icd_code) VALUES (@id, @code)", new SmartParam("@id", id), new SmartParam("@code", code));
            }
            return id;
        }

        private static DataGridView Grid(Form form)
        {
            return (DataGridView)form.Controls.Find("searchResults", true)[0];
        }

        private static List<string> Listed(Form form)
        {
            return Grid(form).Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["ICDCode"].Value).ToList();
        }

        /// <summary>Lists the group and deletes the code from it as the grid's menu item does (its tag the listed group).</summary>
        private static List<string> DeleteFromGroup(string group, string code, out List<string> before)
        {
            List<string> listed = null, shown = null;
            ModalDialog.OnShown("IcdSearchForm", form =>
            {
                TreeView tree = form.Controls.Find("diagnosisGroupsControl", true)[0].Controls.OfType<TreeView>().Single();
                tree.SelectedNode = tree.Nodes["_favorites"].Nodes.Cast<TreeNode>().Single(n => n.Text == group);
                shown = Listed(form);
                DataGridView grid = Grid(form);
                grid.ClearSelection();
                grid.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["ICDCode"].Value == code).Selected = true;
                var item = new ToolStripMenuItem("Delete from Favorite Group")
                    { Tag = typeof(DiagnosisBaseForm).GetField("m_FavoriteId", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form) };
                typeof(IcdSearchForm).GetMethod("OnDeleteFavoriteClicked", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { item, EventArgs.Empty });
                listed = Listed(form);
                ((Button)form.Controls.Find("btnCancel", true)[0]).PerformClick();
                form.Close();
            });
            new IcdSearchFormWrapper
            {
                EncounterDate = DateTime.Today,
                UserId = Database.User,
                EnterpriseId = Database.Enterprise,
                PracticeId = Practice,
                DiagnosisCodeLibId = Library,
                SearchText = ""
            }.ShowIcdSearchDialog(new ZENREROUserAccessToken());
            before = shown;
            return listed;
        }

        [Fact]
        public void TheDeletedCodeLeavesTheGridAndTheOtherStays()
        {
            Guid id = Group("Pulmonary", "J44.9", "J45.909");

            List<string> before;
            List<string> after = DeleteFromGroup("Pulmonary", "J44.9", out before);

            Assert.Equal(new[] { "J44.9", "J45.909" }, before);
            Assert.Equal(new[] { "J45.909" }, after);
            Assert.Equal(0, Database.Count("SELECT COUNT(*) FROM icd_favorite_xref WHERE favorite_id = @id AND icd_code = 'J44.9'", new SmartParam("@id", id)));
        }
    }
}
