using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Dialogs.PharmacyDownload.Presenter;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    /// <summary>Which pharmacies a destination search offers. Only Generic (every pharmacy) is named by the callers.</summary>
    public enum DestinationPharmacySearchTypeEnum
    {
        Generic,
        // The ERx status screen (201) asks for a search by text; no source numbers it: new value, uniqueness only.
        StringSearch
    }

    /// <summary>
    /// Search of the practice's pharmacies for a destination (a fax or a prescription): the user
    /// filters by name, NCPDP id, phone, city, state and zip and picks pharmacies; OK returns them
    /// as SearchResults (ID: the NCPDP id). With AutoPopulate the list is filled when the dialog opens.
    /// </summary>
    public class PharmacyDestinationSearch_View : Form, IView
    {
        private readonly int m_UserId;
        private readonly bool m_MultiSelect;
        private readonly PharmacyDestinationSearchPresenter m_Presenter;

        private TextBox txtName;
        private TextBox txtNCPDP;
        private TextBox txtPhone;
        private TextBox txtCity;
        private TextBox txtState;
        private TextBox txtZip;
        private Button btnSearch;
        private ListView lvResults;
        private Button btnOK;
        private Button btnCancel;

        public PharmacyDestinationSearch_View(int userId, string practiceId, string patientId, bool multiSelect)
        {
            m_UserId = userId;
            m_MultiSelect = multiSelect;
            m_Presenter = new PharmacyDestinationSearchPresenter(this, patientId, practiceId);
            SearchType = DestinationPharmacySearchTypeEnum.Generic;
            InitializeComponent();
        }

        public DestinationPharmacySearchTypeEnum SearchType { get; set; }

        /// <summary>Fill the list when the dialog opens.</summary>
        public bool AutoPopulate { get; set; }

        /// <summary>The pharmacies chosen with OK, or null.</summary>
        public SearchResult[] SearchResults { get; private set; }

        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Hand)
        {
            return MessageBox.Show(this, sMessage, sCaption, MessageBoxButtons.OK, Image) == DialogResult.OK;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (AutoPopulate)
                Search();
        }

        private void Search()
        {
            DestinationPharmacySearchParams searchParams = new DestinationPharmacySearchParams
            {
                PharmacyName = txtName.Text,
                NCPDP = txtNCPDP.Text,
                PhoneNumber = txtPhone.Text,
                City = txtCity.Text,
                State = txtState.Text,
                Zip = txtZip.Text
            };
            lvResults.BeginUpdate();
            lvResults.Items.Clear();
            foreach (PharmacyData pharmacy in m_Presenter.SearchForPharmacies(searchParams))
            {
                ListViewItem item = new ListViewItem(pharmacy.PharmacyName);
                item.SubItems.Add(pharmacy.AddressLine1);
                item.SubItems.Add(pharmacy.City);
                item.SubItems.Add(pharmacy.State);
                item.SubItems.Add(pharmacy.Zip);
                item.SubItems.Add(pharmacy.Phone);
                item.SubItems.Add(pharmacy.NCPDPID);
                PharmacyData.DefaultPharmacyTypeEnum defaultType = m_Presenter.PatientDefaultPharmType(pharmacy);
                item.SubItems.Add(defaultType == PharmacyData.DefaultPharmacyTypeEnum.None ? string.Empty : defaultType.ToString());
                item.Tag = pharmacy;
                lvResults.Items.Add(item);
            }
            lvResults.EndUpdate();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (lvResults.SelectedItems.Count == 0)
            {
                ShowMessageToUser("Please select a pharmacy.", this.Text, MessageBoxIcon.Exclamation);
                return;
            }
            List<SearchResult> results = new List<SearchResult>();
            foreach (ListViewItem item in lvResults.SelectedItems)
            {
                PharmacyData pharmacy = (PharmacyData)item.Tag;
                results.Add(new SearchResult
                {
                    ID = pharmacy.NCPDPID,
                    Name = pharmacy.PharmacyName,
                    Address1 = pharmacy.AddressLine1,
                    Address2 = pharmacy.AddressLine2,
                    City = pharmacy.City,
                    State = pharmacy.State,
                    Zip = pharmacy.Zip,
                    Phone = pharmacy.Phone,
                    Fax = pharmacy.Fax
                });
            }
            SearchResults = results.ToArray();
            DialogResult = DialogResult.OK;
            Close();
        }

        private void InitializeComponent()
        {
            txtName = new TextBox();
            txtNCPDP = new TextBox();
            txtPhone = new TextBox();
            txtCity = new TextBox();
            txtState = new TextBox();
            txtZip = new TextBox();
            btnSearch = new Button { Text = "Search" };
            lvResults = new ListView { View = System.Windows.Forms.View.Details, FullRowSelect = true, HideSelection = false, MultiSelect = m_MultiSelect, Dock = DockStyle.Fill };
            btnOK = new Button { Text = "OK" };
            btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            foreach (string column in new[] { "Name", "Address", "City", "State", "Zip", "Phone", "NCPDP", "Default" })
                lvResults.Columns.Add(column, 100);

            FlowLayoutPanel criteria = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
            foreach (KeyValuePair<string, TextBox> field in new[] {
                new KeyValuePair<string, TextBox>("Name", txtName), new KeyValuePair<string, TextBox>("NCPDP", txtNCPDP),
                new KeyValuePair<string, TextBox>("Phone", txtPhone), new KeyValuePair<string, TextBox>("City", txtCity),
                new KeyValuePair<string, TextBox>("State", txtState), new KeyValuePair<string, TextBox>("Zip", txtZip) })
            {
                criteria.Controls.Add(new Label { Text = field.Key, AutoSize = true });
                criteria.Controls.Add(field.Value);
            }
            criteria.Controls.Add(btnSearch);
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true, FlowDirection = FlowDirection.RightToLeft };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOK);

            btnSearch.Click += (sender, e) => Search();
            btnOK.Click += new EventHandler(btnOK_Click);
            lvResults.DoubleClick += new EventHandler(btnOK_Click);

            Controls.Add(lvResults);
            Controls.Add(criteria);
            Controls.Add(buttons);
            AcceptButton = btnSearch;
            CancelButton = btnCancel;
            Text = "Search Pharmacies";
            StartPosition = FormStartPosition.CenterParent;
            Size = new System.Drawing.Size(820, 480);
        }
    }
}
