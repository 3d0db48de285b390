using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Dialogs;
using GalraNo.EMR.Dialogs.Tests;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The document security form and the drug-allergy picker as the EHR opens them through their COM classes: each
    /// builds with its images and shows what it lists (the security form a folder's EMR documents, .ngn, and the
    /// documents of the document security level).
    /// </summary>
    public class DocumentDialogTests
    {
        public DocumentDialogTests()
        {
            Database.Ready();
        }

        [Fact]
        public void TheSecurityFormListsTheFolderFilesAndTheDocumentsOfTheSecurityLevel()
        {
            string folder = Path.Combine(Path.GetTempPath(), "GalraNo.EMR.ClinicalDialogs.Tests.Documents");
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "Referral letter.ngn"), "document");
            Database.Execute("DELETE FROM security_items WHERE id_1 = 1 AND id_2 = 17 AND id_3 = 92011");
            Database.Execute("INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, delete_ind, item_type) VALUES (1, 17, 92011, 0, 92011, 'Consent form', 'N', 'D')");
            string[] files = null, secured = null;
            ModalDialog.OnShown("DocumentSecurityForm", form =>
            {
                files = form.Controls.Find("lvFiles", true).Concat(form.Controls.Find("lvFilesNoStatus", true)).Cast<ListView>().SelectMany(l => l.Items.Cast<ListViewItem>()).Select(i => i.Text).ToArray();
                secured = ((ListView)form.Controls.Find("lvDocs", true)[0]).Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
                form.Close();
            });
            var security = new DocumentSecurityForm();
            security.AddFolder(folder);

            try
            {
                Assert.True(security.ShowDialogCom(Database.User));
            }
            finally
            {
                // The item's permission position is past every group's rights: left behind, it stops other sign-ons.
                Database.Execute("DELETE FROM security_items WHERE id_1 = 1 AND id_2 = 17 AND id_3 = 92011");
            }

            Assert.Contains("Referral letter", files);
            Assert.Contains("Consent form", secured);
        }

        [Fact]
        public void WithNoDocumentFolderATypedNameIsAddedToTheSecurityList()
        {
            Exception thrown = null;
            string[] secured = null;
            ModalDialog.OnShown("DocumentSecurityForm", form =>
            {
                form.Controls.Find("txtAddDocument", true)[0].Text = "Discharge summary";
                try
                {
                    ((Button)form.Controls.Find("bnAddText", true)[0]).PerformClick();
                }
                catch (Exception ex)
                {
                    thrown = ex;
                }
                secured = ((ListView)form.Controls.Find("lvDocs", true)[0]).Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
                // The name is left unsaved: the form's save question is answered No.
                var answer = new Timer { Interval = 200 };
                answer.Tick += (s, e) =>
                {
                    Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name.Contains("MessageBox"));
                    Button no = box == null ? null : box.Controls.OfType<Button>().FirstOrDefault(b => b.Text == "No");
                    if (no != null)
                    {
                        answer.Stop();
                        no.PerformClick();
                    }
                };
                answer.Start();
                form.Close();
            });

            Assert.True(new DocumentSecurityForm().ShowDialogCom(Database.User));

            Assert.Null(thrown);
            Assert.Contains("Discharge summary", secured);
        }

        [Fact]
        public void TheDrugAllergyPickerOpensWithItsTypeIconsAndCancelReturnsFalse()
        {
            int icons = -1;
            ModalDialog.OnShown("DrugAllergyDlg", form =>
            {
                icons = ((ListView)form.Controls.Find("ngListView1", true)[0]).SmallImageList.Images.Count;
                ((Button)form.Controls.Find("buttonCancel", true)[0]).PerformClick();
            });

            Assert.False(new DrugAllergy().LoadDialog());
            Assert.Equal(3, icons);
        }
    }
}
