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
    /// The diagnosis search as the EHR starts it (the COM entry IcdSearchFormWrapper.ShowIcdSearchDialog with the text
    /// typed in the chart): the dialog opens, lists the codes of the library that the text finds (ng_search_diagnosis),
    /// and the row chosen with Select is the code returned.
    /// </summary>
    public class DiagnosisSearchTests
    {
        private static readonly string Library = "14200000-0000-0000-0000-00000000d1a9";

        public DiagnosisSearchTests()
        {
            Database.Ready();
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM icd_code_mstr WHERE diagnosis_code_lib_id = @lib", new SmartParam("@lib", Library));
                foreach (var code in new[] { new[] { "I10", "Essential hypertension" }, new[] { "I15.0", "Renovascular hypertension" }, new[] { "E11.9", "Type 2 diabetes mellitus" } })
                    db.ExecuteNonQuery("INSERT INTO icd_code_mstr (icd_code, diagnosis_code_lib_id, description, eff_date) VALUES (@code, @lib, @desc, '20150101')",
                        new SmartParam("@code", code[0]), new SmartParam("@lib", Library), new SmartParam("@desc", code[1]));
            }
        }

        [Fact]
        public void TheDialogListsTheCodesTheTypedTextFindsAndReturnsTheOneSelected()
        {
            var search = new IcdSearchFormWrapper
            {
                EncounterDate = DateTime.Today,
                UserId = Database.User,
                EnterpriseId = Database.Enterprise,
                PracticeId = Database.Practice,
                DiagnosisCodeLibId = Library,
                SearchText = "hypertension"
            };
            List<string> listed = null;
            ModalDialog.OnShown("IcdSearchForm", form =>
            {
                var grid = (DataGridView)form.Controls.Find("searchResults", true)[0];
                listed = grid.Rows.Cast<DataGridViewRow>().Select(r => ((DiagnosisSearchResult)r.DataBoundItem).ICDCode).ToList();
                grid.ClearSelection();
                grid.Rows[1].Selected = true;
                ((Button)form.Controls.Find("btnSelect", true)[0]).PerformClick();
            });

            string code = search.ShowIcdSearchDialog(new ZENREROUserAccessToken());

            Assert.Equal(new[] { "I10", "I15.0" }, listed);
            Assert.Equal("I15.0", code);
            Assert.Equal("Renovascular hypertension", search.Description);
        }
    }
}
