using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Dialogs;
using GalraNo.Dialogs.IcdSearch;
using GalraNo.Shared.UserSecurity;
using Xunit;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// The diagnosis search's favourite groups: a group made from the tree's Favorites menu and named there, with a
    /// code of the search added to it, is listed again when the search opens next, and choosing it lists its codes
    /// (ng_search_favorite); a code taken out of the group is no longer listed.
    /// </summary>
    public class FavoriteGroupsTests : IDisposable
    {
        private static readonly string Library = "14200000-0000-0000-0000-0000000fa047";

        public FavoriteGroupsTests()
        {
            Database.Ready();
            Clean();
            using (var db = Database.Open())
            {
                foreach (var code in new[] { new[] { "I10", "Essential hypertension" }, new[] { "I15.0", "Renovascular hypertension" }, new[] { "E11.9", "Type 2 diabetes mellitus" } })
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
                db.ExecuteNonQuery("DELETE FROM icd_favorite_xref WHERE favorite_id IN (SELECT favorite_id FROM icd_favorite_mstr WHERE practice_id = @p AND user_id = @u)",
                    new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User));
                db.ExecuteNonQuery("DELETE FROM icd_favorite_mstr WHERE practice_id = @p AND user_id = @u", new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User));
            }
        }

        private static IcdSearchFormWrapper Search(string text)
        {
            return new IcdSearchFormWrapper
            {
                EncounterDate = DateTime.Today,
                UserId = Database.User,
                EnterpriseId = Database.Enterprise,
                PracticeId = Database.Practice,
                DiagnosisCodeLibId = Library,
                SearchText = text
            };
        }

        private static TreeView Tree(Form form)
        {
            return form.Controls.Find("diagnosisGroupsControl", true)[0].Controls.OfType<TreeView>().Single();
        }

        private static DataGridView Grid(Form form)
        {
            return (DataGridView)form.Controls.Find("searchResults", true)[0];
        }

        private static List<string> Listed(Form form)
        {
            return Grid(form).Rows.Cast<DataGridViewRow>().Select(r => ((DiagnosisSearchResult)r.DataBoundItem).ICDCode).ToList();
        }

        /// <summary>Opens the search on the text, lists the favourite groups of its tree and acts on the dialog before it is closed.</summary>
        private static List<string> Open(string text, Action<Form> act)
        {
            List<string> groups = null;
            ModalDialog.OnShown("IcdSearchForm", form =>
            {
                groups = Tree(form).Nodes["_favorites"].Nodes.Cast<TreeNode>().Select(n => n.Text).ToList();
                act(form);
                ((Button)form.Controls.Find("btnCancel", true)[0]).PerformClick();
                form.Close();
            });
            Search(text).ShowIcdSearchDialog(new ZENREROUserAccessToken());
            return groups;
        }

        /// <summary>Chooses the favourite group of that name in the tree (the search then lists its codes).</summary>
        private static void Choose(Form form, string group)
        {
            TreeView tree = Tree(form);
            tree.SelectedNode = tree.Nodes["_favorites"].Nodes.Cast<TreeNode>().Single(n => n.Text == group);
        }

        [Fact]
        public void AGroupMadeInTheSearchIsListedAgainWithItsCode()
        {
            Open("hypertension", form =>
            {
                // The group is named in the tree's edit box and the name taken with Enter.
                TreeView tree = Tree(form);
                tree.Nodes["_favorites"].ContextMenuStrip.Items[0].PerformClick();
                tree.Controls.OfType<TextBox>().Single().Text = "Cardiac";
                tree.Nodes["_favorites"].Nodes["_newfavorite"].EndEdit(false);
                // The new group starts empty: the search runs again and a code of it is added (as the grid's menu does).
                ((Button)form.Controls.Find("btnSearch", true)[0]).PerformClick();
                var groups = (DiagnosisGroups)form.Controls.Find("diagnosisGroupsControl", true)[0];
                groups.AddToFavoriteGroup(groups.GetFavorites().Single(f => f.Value == "Cardiac").Key,
                    Grid(form).Rows.Cast<DataGridViewRow>().Single(r => ((DiagnosisSearchResult)r.DataBoundItem).ICDCode == "I15.0"));
            });
            List<string> listed = null;

            List<string> groupsListed = Open("", form =>
            {
                Choose(form, "Cardiac");
                listed = Listed(form);
            });

            Assert.Equal(new[] { "Cardiac" }, groupsListed);
            Assert.Equal(new[] { "I15.0" }, listed);
        }
        /// <summary>A group of the user's with the codes given (rows of the test's own).</summary>
        private static Guid Group(string name, params string[] codes)
        {
            Guid id = Guid.NewGuid();
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO icd_favorite_mstr (favorite_id, practice_id, user_id, favorite_name) VALUES (@id, @p, @u, @name)",
                    new SmartParam("@id", id), new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User), new SmartParam("@name", name));
                foreach (string code in codes)
                    db.ExecuteNonQuery("INSERT INTO icd_favorite_xref (favorite_id, icd_code) VALUES (@id, @code)", new SmartParam("@id", id), new SmartParam("@code", code));
            }
            return id;
        }

        [Fact]
        public void ACodeTakenOutOfTheGroupIsNoLongerListed()
        {
            Guid id = Group("Metabolic", "E11.9", "I10");
            List<string> before = null, after = null;

            Open("", form =>
            {
                Choose(form, "Metabolic");
                before = Listed(form);
                var groups = (DiagnosisGroups)form.Controls.Find("diagnosisGroupsControl", true)[0];
                groups.DeleteFromFavoriteGroup(id.ToString(), Grid(form).Rows.Cast<DataGridViewRow>().Single(r => ((DiagnosisSearchResult)r.DataBoundItem).ICDCode == "I10"));
                ((Button)form.Controls.Find("btnSearch", true)[0]).PerformClick();
                after = Listed(form);
            });

            Assert.Equal(new[] { "E11.9", "I10" }, before);
            Assert.Equal(new[] { "E11.9" }, after);
        }

        [Fact]
        public void ACodeAddedTwiceIsKeptOnce()
        {
            Guid id = Group("Renal");

            Open("hypertension", form =>
            {
                var groups = (DiagnosisGroups)form.Controls.Find("diagnosisGroupsControl", true)[0];
                DataGridViewRow row = Grid(form).Rows.Cast<DataGridViewRow>().Single(r => ((DiagnosisSearchResult)r.DataBoundItem).ICDCode == "I15.0");
                groups.AddToFavoriteGroup(id.ToString(), row);
                groups.AddToFavoriteGroup(id.ToString(), row);
            });

            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM icd_favorite_xref WHERE favorite_id = @id", new SmartParam("@id", id)));
        }

        [Fact]
        public void ANewGroupLeftWithoutANameIsNotKept()
        {
            List<string> named = null;

            Open("hypertension", form =>
            {
                TreeView tree = Tree(form);
                tree.Nodes["_favorites"].ContextMenuStrip.Items[0].PerformClick();
                tree.Controls.OfType<TextBox>().Single().Text = " ";
                tree.Nodes["_favorites"].Nodes["_newfavorite"].EndEdit(false);
                named = tree.Nodes["_favorites"].Nodes.Cast<TreeNode>().Select(n => n.Text).ToList();
            });

            Assert.Empty(named);
            Assert.Equal(0, Database.Count("SELECT COUNT(*) FROM icd_favorite_mstr WHERE practice_id = @p AND user_id = @u",
                new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User)));
        }
    }
}
