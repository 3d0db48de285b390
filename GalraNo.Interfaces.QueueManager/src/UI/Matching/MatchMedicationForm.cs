using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Finds a medication in the drug database (fdb_medication) by brand or generic name and returns the one
    /// picked: its name, NDC id and dose form (taken as the unit). (Its own source was not in the repo;
    /// written from MedicationFormInput, which reads SelectedMedicationName, SelectedMedicationNDCID and
    /// SelectedMedicationUnit, and the drug tables of db/245.)
    /// </summary>
    public class MatchMedicationForm : Form
    {
        public const string SearchSql =
            "SELECT ndc_id, COALESCE(brand_name, generic_name) AS medication_name, generic_name, dose, dose_form_desc " +
            "FROM fdb_medication WHERE (LOWER(brand_name) LIKE @name OR LOWER(generic_name) LIKE @name) " +
            "AND COALESCE(delete_ind, 'N') <> 'Y' ORDER BY medication_name, ndc_id";

        private readonly TextBox searchBox = new TextBox { Location = new Point(12, 12), Width = 380 };
        private readonly ListView resultList = new ListView
        {
            Location = new Point(12, 42), Size = new Size(560, 260), View = View.Details,
            FullRowSelect = true, MultiSelect = false, HideSelection = false
        };

        public MatchMedicationForm()
        {
            Text = "Match Medication";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(584, 350);
            resultList.Columns.Add("Medication", 220);
            resultList.Columns.Add("Generic", 140);
            resultList.Columns.Add("Dose", 70);
            resultList.Columns.Add("Form", 70);
            resultList.Columns.Add("NDC", 90);

            var search = new Button { Text = "Search", Location = new Point(400, 10) };
            var ok = new Button { Text = "OK", Location = new Point(416, 314) };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(497, 314) };
            search.Click += (s, e) => Search(searchBox.Text);
            ok.Click += (s, e) => Accept();
            resultList.DoubleClick += (s, e) => Accept();
            Controls.AddRange(new Control[] { searchBox, search, resultList, ok, cancel });
            AcceptButton = search;
            CancelButton = cancel;
        }

        /// <summary>The stored size and place of the window.</summary>
        public FormSetting FormSettings { get; set; }

        public string SelectedMedicationName { get; private set; }

        /// <summary>The NDC id picked; null until OK with a row picked.</summary>
        public string SelectedMedicationNDCID { get; private set; }

        public string SelectedMedicationUnit { get; private set; }

        /// <summary>Fills the list with the medications whose brand or generic name holds the text (case ignored).</summary>
        public void Search(string text)
        {
            resultList.Items.Clear();
            if (string.IsNullOrWhiteSpace(text))
            {
                return;
            }

            using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (var table = new SmartDataTable(SearchSql, client, Concurrency.ReadOnly, new SmartParam("@name", "%" + text.Trim().ToLowerInvariant() + "%")))
            {
                foreach (DataRow row in table.DataTable.Rows)
                {
                    var item = new ListViewItem(new[]
                    {
                        Cell(row, "medication_name"), Cell(row, "generic_name"), Cell(row, "dose"), Cell(row, "dose_form_desc"), Cell(row, "ndc_id")
                    });
                    resultList.Items.Add(item);
                }
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (FormSettings != null)
            {
                FormSettings.Apply(this);
            }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (FormSettings != null)
            {
                FormSettings.Load(this);
            }

            base.OnFormClosing(e);
        }

        private void Accept()
        {
            if (resultList.SelectedItems.Count == 0)
            {
                return;
            }

            ListViewItem item = resultList.SelectedItems[0];
            SelectedMedicationName = item.SubItems[0].Text;
            SelectedMedicationUnit = item.SubItems[3].Text;
            SelectedMedicationNDCID = item.SubItems[4].Text;
            DialogResult = DialogResult.OK;
            Close();
        }

        private static string Cell(DataRow row, string column)
        {
            return row[column] == DBNull.Value ? string.Empty : Convert.ToString(row[column]).Trim();
        }
    }
}
