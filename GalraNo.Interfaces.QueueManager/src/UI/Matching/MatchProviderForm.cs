/*
 * Shows a modal dialog that lists providers for the current user's enterprise and practice, lets
 * the user narrow the list by name, and exposes the chosen provider's id and name parts. The
 * constructor fills the list through the show-all path. Typing in the name box or clicking Search
 * splits the text on spaces and rebuilds the query with one name clause per token. Each result row
 * becomes a list item, and activating an item enables OK. OK or a double-click copies the active
 * item's values into fields that the caller reads through the Selected properties after the dialog
 * closes.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinListView;

using GalraNo.Data;
using GalraNo.Core.Logging;
using GalraNo.Core;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    public class MatchProviderForm : Form
    {
        private System.ComponentModel.IContainer components;
        private UltraPictureBox ultraPictureBox1;
        private UltraLabel messageLabel;
        private UltraTextEditor nameTextBox;
        private UltraLabel ultraLabel1;
        
        private UltraButton cancelButton;
        private UltraButton okButton;
        private UltraButton searchButton;
        private UltraButton showAllButton;
        private UltraListView providerListView;

        /// <summary>
        /// Keeps rows whose practice link has attending_ind 'Y' and whose delete_ind is 'N' in both
        /// tables. QueryDatabase appends filters and ordering to a copy, so this constant is never
        /// altered. The "\r" + "\n" pieces join into CRLF breaks, which SQL treats as whitespace.
        /// </summary>
        const string providerSQL = "SELECT provider_mstr.* \r" +
            "\n            FROM provider_practice_mstr INNER JOIN provider_mstr\r" +
            "\n            ON provider_practice_mstr.provider_id = provider_mstr.provider_id\r" +
            "\n            WHERE provider_practice_mstr.enterprise_id = @enterpriseId AND\r" +
            "\n            provider_practice_mstr.practice_id = @practiceId AND\r" +
            "\n            provider_practice_mstr.attending_ind = 'Y' AND\r" +
            "\n            provider_practice_mstr.delete_ind = 'N' AND\r" +
            "\n            provider_mstr.delete_ind = 'N'";

        /// <summary>
        /// These fields stay empty strings until okButton_Click fills them from the active item, so
        /// a cancelled dialog leaves all four empty.
        /// </summary>
        private string selectedProviderId = string.Empty;
        private string selectedProviderFirstName = string.Empty;
        private string selectedProviderLastName = string.Empty;
        private string selectedProviderMiddleName = string.Empty;

        private FormSetting formSettings = new FormSetting();
        
        public MatchProviderForm()
        {
            this.InitializeComponent();
            // The sender and args are passed as null because the handler ignores them. A query
            // failure here is not caught and propagates out of the constructor.
            showAllButton_Click(null, null);
        }

        public FormSetting FormSettings
        {
            // Reading the property first captures the form's current state into the stored object
            // with Load, so the caller gets the live values.
            get
            {
                formSettings.Load(this);
                return formSettings;
            }
            set
            {
                // Setting the property replaces the stored object and applies it to the form at
                // once; ProviderFormInput does this before calling ShowDialog.
                formSettings = value;
                formSettings.Apply(this);
            }
        }

        public string SelectedProviderID
        {
            get { return this.selectedProviderId; }
        }

        public string SelectedProviderFirstName
        {
            get { return this.selectedProviderFirstName; }
        }

        public string SelectedProviderMiddleName
        {
            get { return this.selectedProviderMiddleName; }
        }

        public string SelectedProviderLastName
        {
            get { return this.selectedProviderLastName; }
        }

        private void searchButton_Click(object sender, EventArgs e)
        {
            string[] searchTokens = GetTokenListFromTextBox();

            SmartDataTable dataTable = QueryDatabase(searchTokens);

            FillListFromDataTable(dataTable);
        }

        private void showAllButton_Click(object sender, EventArgs e)
        {
            SmartDataTable dataTable = QueryDatabase(new string[]{});

            FillListFromDataTable(dataTable);
        }

        private SmartDataTable QueryDatabase(string[] searchTokens)
        {
            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@enterpriseId", UserSession.Instance.User.EnterpriseId));
            parameters.Add(new SmartParam("@practiceId", UserSession.Instance.User.PracticeId));
            String providerSql2 = providerSQL;

            for (int i = 0; i < searchTokens.Length; ++i)
            {
                // An empty token, produced by an empty box or by doubled spaces, becomes "%%".
                // That pattern matches any non-null name, so it does not narrow the results.
                string token = "%" + searchTokens[i] + "%";
                // Each token gets two distinct parameter names (2i and 2i+1) that carry the same
                // value, so names never collide across tokens.
                string tokenParam = "@token" + (i * 2);
                string nextTokenParam = "@token" + ((i * 2) + 1);

                providerSql2 += " AND (first_name like " + tokenParam + " OR last_name like " + nextTokenParam + ")";
                parameters.Add(new SmartParam(tokenParam, token));
                parameters.Add(new SmartParam(nextTokenParam, token));
            }
            
            // The ordering must be appended after all AND clauses, because nothing may follow
            // ORDER BY.
            providerSql2 += " order by last_name asc";

            // The table is built while the client is open. The using block disposes the client on
            // exit, including when construction throws.
            using (GalraNo.Data.DatabaseClient client = new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                return new SmartDataTable(providerSql2, client, parameters.ToArray());
            }
        }

        /// <summary>
        /// Clearing the list also disables OK, since any previously activated item is gone; only
        /// ItemActivated re-enables it.
        /// </summary>
        private void FillListFromDataTable(GalraNo.Data.SmartDataTable dataTable)
        {
            this.providerListView.Items.Clear();
            okButton.Enabled = false;

            for (int i = 0; i < dataTable.Count; ++i)
            {
                GalraNo.Data.SmartRow row = dataTable[i];
                AddListViewItemFromSmartRow(row);
            }
        }

        /// <summary>
        /// If reading a row or adding its item throws, the exception is logged and only that row is
        /// skipped; FillListFromDataTable continues with the rest.
        /// </summary>
        private void AddListViewItemFromSmartRow(GalraNo.Data.SmartRow row)
        {
            try
            {            	
                string provider_id = row["provider_id"].GetString();
                string last_name   = row["last_name"].GetString();
                string first_name  = row["first_name"].GetString();
                string middle_name = row["middle_name"].GetString();
                string addr_line_1 = row["address_line_1"].GetString();
                string addr_line_2 = row["address_line_2"].GetString();
                string city        = row["city"].GetString();
                string state       = row["state"].GetString();
                string zip         = row["zip"].GetString();
            
                // The sub-item values are positional and must follow the SubItemColumns order set
                // in InitializeComponent. okButton_Click reads them back by key, so a reordering
                // here would return the wrong fields. The last name is the item's main value,
                // under the "last_name" main column.
                this.providerListView.Items.Add(new UltraListViewItem(last_name,
                            new object[] {	first_name, 
                            				middle_name, 
                            				provider_id, 
                                            addr_line_1,
                                            addr_line_2,
                                            city,
                                            state,
                                            zip} ));
            }
            catch (Exception ex)
            {
                Logger.Error ("MatchProviderForm.AddListViewItemFromSmartRow threw exception: " + ex);
            }
        }



        /// <summary>
        /// Runs before the form closes with OK, which the button's DialogResult supplies. The last
        /// name comes from the item's Value and the other fields from sub-items by key. With no
        /// selection, the fields keep their earlier values.
        /// </summary>
        private void okButton_Click(object sender, EventArgs e)
        {
            if (providerListView.SelectedItems.Count > 0)
            {
                 selectedProviderId =
                    providerListView.ActiveItem.SubItems["provider_id"].Value.ToString();
                 selectedProviderFirstName =
                    providerListView.ActiveItem.SubItems["first_name"].Value.ToString();
                 selectedProviderMiddleName =
                    providerListView.ActiveItem.SubItems["middle_name"].Value.ToString();
                 selectedProviderLastName =
                    providerListView.ActiveItem.Value.ToString();
                
            }
        }

        /// <summary>
        /// Activation is the only place OK becomes enabled, so OK stays unavailable until the user
        /// activates a row.
        /// </summary>
        private void providerListView_ItemActivated(object sender, ItemActivatedEventArgs e)
        {
            this.okButton.Enabled = true;
        }
        
        /// <summary>
        /// Handles nameTextBox.ValueChanged and performs the same steps as searchButton_Click, so
        /// every edit runs a new database query.
        /// </summary>
        private void firstNameTextBox_ValueChanged(object sender, EventArgs e)
        {
            string[] searchTokens = GetTokenListFromTextBox();

            SmartDataTable dataTable = QueryDatabase(searchTokens);

            FillListFromDataTable(dataTable);
        }

        /// <summary>
        /// Splits on single spaces without removing empty entries, so "Ann  Lee" gives ["Ann", "",
        /// "Lee"].
        /// </summary>
        private string[] GetTokenListFromTextBox()
        {
            string orderedProviderNames = nameTextBox.Text;

            return orderedProviderNames.Split(' ');
        }
        
        /// <summary>
        /// A double-click reuses the OK copy logic, then sets DialogResult and closes explicitly,
        /// because no button click is involved.
        /// </summary>
        private void providerListView_ItemDoubleClick(object sender, ItemDoubleClickEventArgs e)
        {
            okButton_Click(null, null);
            
            this.DialogResult = DialogResult.OK;
            this.Close();
        }
        
        /// <summary>
        /// Captures the final window state into the stored settings object when the dialog closes.
        /// </summary>
        private void MatchProviderForm_FormClosed(object sender, FormClosedEventArgs e)
        {
            formSettings.Load(this);
        }

        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }
        
        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MatchProviderForm));
            UltraListViewSubItemColumn ultraListViewSubItemColumn1 = new UltraListViewSubItemColumn("first_name");
            UltraListViewSubItemColumn ultraListViewSubItemColumn2 = new UltraListViewSubItemColumn("middle_name");
            UltraListViewSubItemColumn ultraListViewSubItemColumn3 = new UltraListViewSubItemColumn("provider_id");
            UltraListViewSubItemColumn ultraListViewSubItemColumn4 = new UltraListViewSubItemColumn("address_line_1");
            UltraListViewSubItemColumn ultraListViewSubItemColumn5 = new UltraListViewSubItemColumn("address_line_2");
            UltraListViewSubItemColumn ultraListViewSubItemColumn6 = new UltraListViewSubItemColumn("city");
            UltraListViewSubItemColumn ultraListViewSubItemColumn7 = new UltraListViewSubItemColumn("state");
            UltraListViewSubItemColumn ultraListViewSubItemColumn8 = new UltraListViewSubItemColumn("zip");
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.messageLabel = new Infragistics.Win.Misc.UltraLabel();
            this.nameTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.cancelButton = new Infragistics.Win.Misc.UltraButton();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.searchButton = new Infragistics.Win.Misc.UltraButton();
            this.showAllButton = new Infragistics.Win.Misc.UltraButton();
            this.providerListView = new Infragistics.Win.UltraWinListView.UltraListView();
            ((System.ComponentModel.ISupportInitialize)(this.nameTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.providerListView)).BeginInit();
            this.SuspendLayout();
            // 
            // ultraPictureBox1
            // 
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(19, 13);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(62, 62);
            this.ultraPictureBox1.TabIndex = 6;
            // 
            // messageLabel
            // 
            this.messageLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.messageLabel.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.messageLabel.Location = new System.Drawing.Point(89, 33);
            this.messageLabel.Margin = new System.Windows.Forms.Padding(4);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(395, 41);
            this.messageLabel.TabIndex = 7;
            this.messageLabel.Text = "Match Provider";
            // 
            // nameTextBox
            // 
            this.nameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.nameTextBox.Location = new System.Drawing.Point(74, 86);
            this.nameTextBox.Name = "nameTextBox";
            this.nameTextBox.Size = new System.Drawing.Size(245, 24);
            this.nameTextBox.TabIndex = 0;
            this.nameTextBox.ValueChanged += new System.EventHandler(this.firstNameTextBox_ValueChanged);
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Location = new System.Drawing.Point(13, 90);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(55, 20);
            this.ultraLabel1.TabIndex = 9;
            this.ultraLabel1.Text = "Name:";
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cancelButton.Location = new System.Drawing.Point(408, 366);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(77, 28);
            this.cancelButton.TabIndex = 5;
            this.cancelButton.Text = "Cancel";
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.okButton.Enabled = false;
            this.okButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.Location = new System.Drawing.Point(325, 366);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(77, 28);
            this.okButton.TabIndex = 4;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // searchButton
            // 
            this.searchButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.searchButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            this.searchButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.searchButton.Location = new System.Drawing.Point(325, 86);
            this.searchButton.Name = "searchButton";
            this.searchButton.Size = new System.Drawing.Size(77, 24);
            this.searchButton.TabIndex = 1;
            this.searchButton.Text = "Search";
            this.searchButton.Click += new System.EventHandler(this.searchButton_Click);
            // 
            // showAllButton
            // 
            this.showAllButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.showAllButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            this.showAllButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.showAllButton.Location = new System.Drawing.Point(407, 86);
            this.showAllButton.Name = "showAllButton";
            this.showAllButton.Size = new System.Drawing.Size(77, 24);
            this.showAllButton.TabIndex = 2;
            this.showAllButton.Text = "Show All";
            this.showAllButton.Click += new System.EventHandler(this.showAllButton_Click);
            // 
            // providerListView
            // 
            this.providerListView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.providerListView.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.providerListView.ItemSettings.HideSelection = false;
            this.providerListView.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single;
            this.providerListView.Location = new System.Drawing.Point(15, 128);
            this.providerListView.MainColumn.DataType = typeof(string);
            this.providerListView.MainColumn.Key = "last_name";
            this.providerListView.MainColumn.ShowSortIndicators = Infragistics.Win.DefaultableBoolean.True;
            this.providerListView.MainColumn.Text = "Last Name";
            this.providerListView.Name = "providerListView";
            this.providerListView.Size = new System.Drawing.Size(470, 232);
            ultraListViewSubItemColumn1.DataType = typeof(string);
            ultraListViewSubItemColumn1.Key = "first_name";
            ultraListViewSubItemColumn1.Text = "First Name";
            ultraListViewSubItemColumn2.DataType = typeof(string);
            ultraListViewSubItemColumn2.Key = "middle_name";
            ultraListViewSubItemColumn2.Text = "Middle Name";
            ultraListViewSubItemColumn3.DataType = typeof(string);
            ultraListViewSubItemColumn3.Key = "provider_id";
            ultraListViewSubItemColumn3.Text = "provider_id";
            ultraListViewSubItemColumn3.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.False;
            ultraListViewSubItemColumn4.DataType = typeof(string);
            ultraListViewSubItemColumn4.Key = "address_line_1";
            ultraListViewSubItemColumn4.Text = "Addr Line 1";
            ultraListViewSubItemColumn5.DataType = typeof(string);
            ultraListViewSubItemColumn5.Key = "address_line_2";
            ultraListViewSubItemColumn5.Text = "Addr Line 2";
            ultraListViewSubItemColumn6.DataType = typeof(string);
            ultraListViewSubItemColumn6.Key = "city";
            ultraListViewSubItemColumn6.Text = "City";
            ultraListViewSubItemColumn7.DataType = typeof(string);
            ultraListViewSubItemColumn7.Key = "state";
            ultraListViewSubItemColumn7.Text = "State";
            ultraListViewSubItemColumn8.DataType = typeof(string);
            ultraListViewSubItemColumn8.Key = "zip";
            ultraListViewSubItemColumn8.Text = "Zip";
            this.providerListView.SubItemColumns.AddRange(new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn[] {
            ultraListViewSubItemColumn1,
            ultraListViewSubItemColumn2,
            ultraListViewSubItemColumn3,
            ultraListViewSubItemColumn4,
            ultraListViewSubItemColumn5,
            ultraListViewSubItemColumn6,
            ultraListViewSubItemColumn7,
            ultraListViewSubItemColumn8});
            this.providerListView.TabIndex = 3;
            this.providerListView.Text = "ultraListView1";
            this.providerListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.providerListView.ViewSettingsDetails.FullRowSelect = true;
            this.providerListView.ViewSettingsDetails.ImageSize = new System.Drawing.Size(0, 0);
            this.providerListView.ViewSettingsList.ImageSize = new System.Drawing.Size(0, 0);
            this.providerListView.ViewSettingsList.MultiColumn = false;
            this.providerListView.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.providerListView_ItemDoubleClick);
            this.providerListView.ItemActivated += new Infragistics.Win.UltraWinListView.ItemActivatedEventHandler(this.providerListView_ItemActivated);
            // 
            // MatchProviderForm
            // 
            this.AcceptButton = this.okButton;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new System.Drawing.Size(497, 406);
            this.Controls.Add(this.providerListView);
            this.Controls.Add(this.showAllButton);
            this.Controls.Add(this.searchButton);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.ultraLabel1);
            this.Controls.Add(this.nameTextBox);
            this.Controls.Add(this.messageLabel);
            this.Controls.Add(this.ultraPictureBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(415, 278);
            this.Name = "MatchProviderForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Match Provider";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.MatchProviderForm_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.nameTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.providerListView)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
