using System;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Dialogs;
using GalraNo.EMR.Dialogs.Tests;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The drug-allergy picker as the EHR opens it (DrugAllergy.LoadDialog, its COM entry): the typed text is searched
    /// in the allergen pick list (drug_allergy_picklist) among the kinds checked, and the allergen chosen with OK is the
    /// one the caller reads back.
    /// </summary>
    public class DrugAllergyPickerTests : IDisposable
    {
        public DrugAllergyPickerTests()
        {
            Database.Ready();
            Database.Execute("DELETE FROM drug_allergy_picklist WHERE allergy_id LIKE '947%'");
            Database.Execute("INSERT INTO drug_allergy_picklist (allergy_id, description, allergy_type_id, allergy_type) VALUES "
                + "('94701', 'Amoxicillin', 2, 'Medication Name'), ('94702', 'Amoxapine', 2, 'Medication Name'), "
                + "('94703', 'Penicillins', 1, 'Allergen Group'), ('94704', 'Amoxicillin trihydrate', 6, 'Base Ingredient')");
        }

        public void Dispose()
        {
            Database.Execute("DELETE FROM drug_allergy_picklist WHERE allergy_id LIKE '947%'");
        }

        /// <summary>Opens the picker, checks the kinds and the match given, types the text and reads the list; OK or Cancel then.</summary>
        private static string[] Pick(string text, string[] kinds, string match, bool ok, out bool picked, out DrugAllergy allergy)
        {
            string[] listed = null;
            ModalDialog.OnShown("DrugAllergyDlg", form =>
            {
                foreach (string kind in kinds)
                    ((CheckBox)form.Controls.Find(kind, true)[0]).Checked = true;
                ((RadioButton)form.Controls.Find(match, true)[0]).Checked = true;
                form.Controls.Find("textBox1", true)[0].Text = text;
                var list = (ListView)form.Controls.Find("ngListView1", true)[0];
                listed = list.Items.Cast<ListViewItem>().Select(i => i.Text + "/" + i.ImageIndex).ToArray();
                ((Button)form.Controls.Find(ok ? "buttonOK" : "buttonCancel", true)[0]).PerformClick();
            });
            allergy = new DrugAllergy();
            picked = allergy.LoadDialog();
            return listed;
        }

        [Fact]
        public void TheTypedMedicationIsFoundAndTheOneChosenIsReturned()
        {
            bool picked;
            DrugAllergy allergy;

            string[] listed = Pick("amoxic", new[] { "checkMedName" }, "radioStartsWith", true, out picked, out allergy);

            Assert.Equal(new[] { "Amoxicillin/1" }, listed);
            Assert.True(picked);
            Assert.Equal(94701, allergy.GetAllergyID());
            Assert.Equal("Amoxicillin", allergy.GetAllergyText());
            Assert.True(allergy.IsMed());
        }

        [Fact]
        public void OnlyTheCheckedKindsAreSearchedAndContainsFindsTheTextAnywhere()
        {
            bool picked;
            DrugAllergy allergy;

            string[] listed = Pick("icill", new[] { "checkAllergen", "checkIngredient" }, "radioContains", false, out picked, out allergy);

            Assert.Equal(new[] { "Amoxicillin trihydrate/0", "Penicillins/2" }, listed);
            Assert.False(picked);
        }

        [Fact]
        public void EndsWithFindsTheTextAtTheEndOnly()
        {
            bool picked;
            DrugAllergy allergy;

            string[] listed = Pick("pine", new[] { "checkMedName" }, "radioEndsWith", false, out picked, out allergy);

            Assert.Equal(new[] { "Amoxapine/1" }, listed);
        }
    }
}
