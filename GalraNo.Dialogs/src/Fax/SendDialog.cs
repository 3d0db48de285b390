using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Dialogs.Fax
{
    /// <summary>
    /// The send-fax dialog: the user enters the recipient (name, company, fax number), comments and
    /// whether a cover page is sent; OK fills the info file that FaxDialog queues. The info file
    /// carries what the caller set on the dialog (document, patient record, sender).
    /// </summary>
    internal class SendDialog : Form
    {
        private readonly string m_PersonID;
        private readonly string m_PracticeID;
        private readonly string m_UserID;
        private readonly enumFaxDestination m_DefaultDestination;
        private readonly bool m_ShowOptikLocationsOnly;

        private TextBox txtToName;
        private TextBox txtToCompany;
        private TextBox txtToFax;
        private TextBox txtComments;
        private CheckBox chkCoverPage;
        private CheckBox chkLongDistance;
        private Button btnSend;
        private Button btnCancel;

        public SendDialog(string personID, string practiceID, string userID, enumFaxDestination defaultDestination,
            string toEnterpriseName, bool showOptikLocationsOnly)
        {
            m_PersonID = personID;
            m_PracticeID = practiceID;
            m_UserID = userID;
            m_DefaultDestination = defaultDestination;
            m_ShowOptikLocationsOnly = showOptikLocationsOnly;
            ToEnterpriseName = toEnterpriseName;
            InfoFile = new FaxInfoFile();
            InfoFileList = new List<FaxInfoFile>();
            Address = new Address();
            InitializeComponent();
            txtToCompany.Text = toEnterpriseName;
        }

        internal PreferenceSettings FaxPreferences { get; set; }
        internal SecuritySettings Security { get; set; }
        public enumFaxFileType FileType { get; set; }
        public enumFaxType FaxType { get; set; }
        public string PatientRecordID { get; set; }
        public string FromEnterpriseName { get; set; }
        public string FromUserName { get; set; }
        public string EnterpriseID { get; set; }
        public int PerformingEntityID { get; set; }
        public string ToEnterpriseName { get; set; }
        public string EncounterID { get; set; }
        internal Address Address { get; set; }

        /// <summary>The info file of the one recipient chosen.</summary>
        internal FaxInfoFile InfoFile { get; private set; }

        /// <summary>One info file per physician office when the patient's physicians are chosen.</summary>
        internal List<FaxInfoFile> InfoFileList { get; private set; }

        public bool IsPatientPhysiciansSelected
        {
            get { return InfoFileList.Count > 0; }
        }

        private void InitializeComponent()
        {
            this.txtToName = new TextBox();
            this.txtToCompany = new TextBox();
            this.txtToFax = new TextBox();
            this.txtComments = new TextBox();
            this.chkCoverPage = new CheckBox();
            this.chkLongDistance = new CheckBox();
            this.btnSend = new Button();
            this.btnCancel = new Button();
            TableLayoutPanel layout = new TableLayoutPanel();
            layout.Dock = DockStyle.Fill;
            layout.ColumnCount = 2;
            layout.Controls.Add(new Label { Text = "To:", AutoSize = true });
            layout.Controls.Add(this.txtToName);
            layout.Controls.Add(new Label { Text = "Company:", AutoSize = true });
            layout.Controls.Add(this.txtToCompany);
            layout.Controls.Add(new Label { Text = "Fax:", AutoSize = true });
            layout.Controls.Add(this.txtToFax);
            layout.Controls.Add(new Label { Text = "Comments:", AutoSize = true });
            layout.Controls.Add(this.txtComments);
            this.chkCoverPage.Text = "Cover page";
            this.chkLongDistance.Text = "Long distance";
            layout.Controls.Add(this.chkCoverPage);
            layout.Controls.Add(this.chkLongDistance);
            this.btnSend.Text = "Send";
            this.btnSend.Click += new EventHandler(this.btnSend_Click);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.DialogResult = DialogResult.Cancel;
            layout.Controls.Add(this.btnSend);
            layout.Controls.Add(this.btnCancel);
            this.Controls.Add(layout);
            this.Text = "Send Fax";
            this.AcceptButton = this.btnSend;
            this.CancelButton = this.btnCancel;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Load += new EventHandler(this.SendDialog_Load);
        }

        private void SendDialog_Load(object sender, EventArgs e)
        {
            PreferenceSettings preferences = FaxPreferences;
            this.chkCoverPage.Enabled = preferences.EnableFaxCoverPage && !preferences.RequireFaxCoverPage;
            this.chkCoverPage.Checked = preferences.EnableFaxCoverPage && (preferences.SendFaxCoverPagebyDefault || preferences.RequireFaxCoverPage);
        }

        private void btnSend_Click(object sender, EventArgs e)
        {
            if (this.txtToFax.Text.Trim().Length == 0)
            {
                MessageBox.Show(this, "Please enter a fax number.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            PreferenceSettings preferences = FaxPreferences;
            InfoFile.DocumentType = FileType;
            InfoFile.PersonID = m_PersonID;
            InfoFile.UserId = m_UserID;
            InfoFile.PracticeID = m_PracticeID;
            InfoFile.FromEnterpriseName = FromEnterpriseName;
            InfoFile.FromUserName = FromUserName;
            InfoFile.ToName = this.txtToName.Text;
            InfoFile.ToCompany = this.txtToCompany.Text;
            InfoFile.ToFax = this.txtToFax.Text;
            InfoFile.UseCoverPage = this.chkCoverPage.Checked;
            if (InfoFile.UseCoverPage)
            {
                InfoFile.ToComments = this.txtComments.Text;
                InfoFile.CoverPage = preferences.FaxCoverPageFileName;
            }
            InfoFile.DialAreaCode = this.chkLongDistance.Checked;
            InfoFile.UseAreaCode = preferences.UseAreaCodeRules;
            InfoFile.PatientRecordID = PatientRecordID;
            InfoFile.PatientRecordType = FaxType;
            InfoFile.Address = Address;

            this.DialogResult = DialogResult.OK;
            this.Close();
        }
    }
}
