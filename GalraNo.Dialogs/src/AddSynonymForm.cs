using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// The synonyms of a diagnosis (ICD code) that the practice and the user gave it
    /// (icd_synonym), the counterpart of AddSnomedSynonymForm. The user adds (as the rights allow)
    /// and deletes synonyms; OK saves them. Select closes the dialog with the chosen synonym
    /// (SelectOnClose, SelectedSynonym) for the search form to use.
    /// </summary>
    public class AddSynonymForm : MacFormBase
    {
        private const int ICD_CODE_CELL = 10;
        private const int DESCRIPTION_CELL = 11;

        private readonly int m_UserId;
        private readonly string m_PracticeId;
        private readonly string m_IcdCode;
        private readonly IUserAccessToken m_UserAccessToken;
        private readonly List<string> m_Deleted = new List<string>();

        private Label lblDiagnosis;
        private ListBox lstSynonyms;
        private TextBox txtSynonym;
        private Button btnAddUser;
        private Button btnAddPractice;
        private Button btnDelete;
        private Button btnSelectSynonym;
        private Button btnOk;
        private Button btnCancel;
        private bool m_AllowedToAddUserSynonym;
        private bool m_AllowedToAddPracticeSynonym;

        public AddSynonymForm(int userId, string practiceId, DataGridViewRow diagnosisRow, IUserAccessToken userAccessToken)
        {
            m_UserId = userId;
            m_PracticeId = practiceId;
            m_IcdCode = Convert.ToString(diagnosisRow.Cells[ICD_CODE_CELL].Value);
            m_UserAccessToken = userAccessToken;
            InitializeComponent();
            lblDiagnosis.Text = m_IcdCode + "  " + Convert.ToString(diagnosisRow.Cells[DESCRIPTION_CELL].Value);
        }

        /// <summary>True when the dialog was closed with Select.</summary>
        public bool SelectOnClose { get; private set; }

        /// <summary>The synonym chosen with Select.</summary>
        public string SelectedSynonym { get; private set; }

        /// <summary>Loads the practice's and the user's synonyms and shows the add buttons the rights allow.</summary>
        public void LoadTree()
        {
            m_AllowedToAddUserSynonym = m_UserAccessToken != null && m_UserAccessToken.OperationAllowed(SecurityHelper.IDDMR_ADD_USER_SYNONYM);
            m_AllowedToAddPracticeSynonym = m_UserAccessToken != null && m_UserAccessToken.OperationAllowed(SecurityHelper.IDDMR_ADD_PRACTICE_SYNONYM);
            btnAddUser.Visible = m_AllowedToAddUserSynonym;
            btnAddPractice.Visible = m_AllowedToAddPracticeSynonym;
            btnDelete.Visible = m_AllowedToAddUserSynonym || m_AllowedToAddPracticeSynonym;
            txtSynonym.Visible = btnDelete.Visible;
            if (!btnDelete.Visible)
                this.Text = "View Synonyms";

            lstSynonyms.Items.Clear();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT synonym_id, practice_id, synonym_user_id, description FROM icd_synonym "
                + "WHERE icd_code = @icd_code AND ((practice_id = @practice_id AND synonym_user_id = 0) OR (practice_id = '0000' AND synonym_user_id = @user_id)) "
                + "ORDER BY description", client,
                new SmartParam("@icd_code", m_IcdCode), new SmartParam("@practice_id", m_PracticeId), new SmartParam("@user_id", m_UserId)))
            {
                foreach (SmartRow row in table)
                {
                    lstSynonyms.Items.Add(new Synonym
                    {
                        SynonymId = row["synonym_id"].GetString(),
                        PracticeId = row["practice_id"].GetString(),
                        SynonymUserId = row["synonym_user_id"].GetInt32Safe(),
                        Description = row["description"].GetString()
                    });
                }
            }
        }

        private void AddSynonym(bool practice)
        {
            string text = txtSynonym.Text.Trim();
            if (text.Length == 0)
                return;
            lstSynonyms.Items.Add(new Synonym
            {
                PracticeId = practice ? m_PracticeId : "0000",
                SynonymUserId = practice ? 0 : m_UserId,
                Description = text
            });
            txtSynonym.Clear();
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            Synonym synonym = lstSynonyms.SelectedItem as Synonym;
            if (synonym == null)
                return;
            if (!string.IsNullOrEmpty(synonym.SynonymId))
                m_Deleted.Add(synonym.SynonymId);
            lstSynonyms.Items.Remove(synonym);
        }

        private void btnSelectSynonym_Click(object sender, EventArgs e)
        {
            Synonym synonym = lstSynonyms.SelectedItem as Synonym;
            if (synonym == null)
                return;
            Save();
            SelectOnClose = true;
            SelectedSynonym = synonym.Description;
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            Save();
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>Deletes the removed synonyms and adds the new ones.</summary>
        private void Save()
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (string synonymId in m_Deleted)
                    client.ExecuteNonQuery("DELETE FROM icd_synonym WHERE synonym_id = @synonym_id", new SmartParam("@synonym_id", synonymId));
                m_Deleted.Clear();
                foreach (Synonym synonym in lstSynonyms.Items)
                {
                    if (!string.IsNullOrEmpty(synonym.SynonymId))
                        continue;
                    synonym.SynonymId = Guid.NewGuid().ToString().ToUpper();
                    client.ExecuteNonQuery("INSERT INTO icd_synonym (synonym_id, icd_code, practice_id, synonym_user_id, description, created_by, create_timestamp) "
                        + "VALUES (@synonym_id, @icd_code, @practice_id, @synonym_user_id, @description, @user_id, CURRENT_TIMESTAMP)",
                        new SmartParam("@synonym_id", synonym.SynonymId), new SmartParam("@icd_code", m_IcdCode),
                        new SmartParam("@practice_id", synonym.PracticeId), new SmartParam("@synonym_user_id", synonym.SynonymUserId),
                        new SmartParam("@description", synonym.Description), new SmartParam("@user_id", m_UserId));
                }
            }
        }

        private void InitializeComponent()
        {
            lblDiagnosis = new Label { AutoSize = true, Dock = DockStyle.Top };
            lstSynonyms = new ListBox { Dock = DockStyle.Fill };
            txtSynonym = new TextBox { Width = 250 };
            btnAddUser = new Button { Text = "Add User Synonym", AutoSize = true };
            btnAddPractice = new Button { Text = "Add Practice Synonym", AutoSize = true };
            btnDelete = new Button { Text = "Delete", AutoSize = true };
            btnSelectSynonym = new Button { Text = "Select", AutoSize = true };
            btnOk = new Button { Text = "OK", AutoSize = true };
            btnCancel = new Button { Text = "Cancel", AutoSize = true, DialogResult = DialogResult.Cancel };
            btnAddUser.Click += (sender, e) => AddSynonym(false);
            btnAddPractice.Click += (sender, e) => AddSynonym(true);
            btnDelete.Click += new EventHandler(btnDelete_Click);
            btnSelectSynonym.Click += new EventHandler(btnSelectSynonym_Click);
            btnOk.Click += new EventHandler(btnOk_Click);
            btnClose.Click += (sender, e) => { DialogResult = DialogResult.Cancel; Close(); };

            FlowLayoutPanel edit = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true };
            edit.Controls.AddRange(new Control[] { txtSynonym, btnAddUser, btnAddPractice, btnDelete });
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true, FlowDirection = FlowDirection.RightToLeft };
            buttons.Controls.AddRange(new Control[] { btnCancel, btnOk, btnSelectSynonym });
            Panel body = new Panel { Dock = DockStyle.Fill, Padding = new Padding(12, 40, 12, 12) };
            body.Controls.Add(lstSynonyms);
            body.Controls.Add(lblDiagnosis);
            body.Controls.Add(edit);
            body.Controls.Add(buttons);
            Controls.Add(body);
            body.SendToBack();
            CancelButton = btnCancel;
            Text = "View/Add Synonyms";
            TitleBarHeight = 35;
            CornerRadius = 15;
            ClientSize = new System.Drawing.Size(560, 380);
            btnClose.Location = new System.Drawing.Point(532, 8);
            labelResize.Location = new System.Drawing.Point(545, 365);
            StartPosition = FormStartPosition.CenterParent;
        }

        private sealed class Synonym
        {
            public string SynonymId;
            public string PracticeId;
            public int SynonymUserId;
            public string Description;

            public override string ToString()
            {
                return SynonymUserId == 0 ? Description + " (practice)" : Description;
            }
        }
    }
}
