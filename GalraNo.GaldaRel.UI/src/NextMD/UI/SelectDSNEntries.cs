/*
 * Lists the machine's ODBC data sources in a checked list box and lets the user edit the
 * connection settings of whichever entry is selected. PopulateControlWithData fills the list once
 * and selects the first item. Selecting or checking an item makes it m_CurrentODBCSource and
 * refreshes the property group box. The user id, password and the two check boxes write straight
 * back to that current OdbcDataSource object. Help text from the custom child controls is relayed
 * through evtPublishHelpText, checking an item raises evtDataChanged, and the Test button calls
 * the static TestDataConnection and reports the result in a message box.
 */
namespace GalraNo.NextMD.UI
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using GalraNo.NextMD.Data;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.Data.Connections;
    using GalraNo.Core.UI;
    using GalraNo.NextMD.Contracts;
    using System.IO;

    /// <summary>
    /// A user control to select from a list of ODBC entries and configure user id and password to connect to the 
    /// NextMD database
    /// </summary>
    public class SelectDSNEntries : System.Windows.Forms.UserControl
    {
 
        /// <summary>
        /// Raised by ShowHelpText, with this control as sender, whenever txtUID, txtPWD or lstDSN
        /// publishes help text; stays null if nothing subscribes.
        /// </summary>
        public GalraNo.Core.UI.PublishHelpText evtPublishHelpText;

        /// <summary>
        /// A hashtable of odbc data source entries existing on the machine
        /// </summary>
        public OdbcDataSourceDictionary DataSources;

        /// <summary>
        /// A delegate that would invoke event handlers when data is changed in this control
        /// i.e. check box changed or data in a edit control
        /// </summary>
        public DataChangedEvent evtDataChanged;

        /// <summary>
        /// The entry whose properties the group box shows and edits; null until an item is selected
        /// or checked, and each edit handler returns early while it is null.
        /// </summary>
        private OdbcDataSource m_CurrentODBCSource;
        private ColorCheckListBox lstDSN;
        private GroupBox grpDSNProperties;
        private Label lblUID;
        private ColorTextBox txtUID;
        private ColorTextBox txtPWD;
        private Label lblPassword;
        private Button btnTestConnection;
        private Label lblUseWindowsAuth;
        private Label lblDescription;
        private CheckBox chkIsProduction;
        private CheckBox chkIsNextMDServer;
        private System.ComponentModel.Container components;

        public SelectDSNEntries()
        {
            InitializeComponent();
            SetFormLables();
            // No entry is current yet, and PopulateControlWithCurrentODBCEntryValues is not called
            // here, so the group box keeps its designer text until an item is selected.
            this.m_CurrentODBCSource = null;
            // Must follow InitializeComponent, because the subscriptions need the child controls
            // to exist.
            this.SetCustomTextBoxEventHandlers();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.grpDSNProperties = new System.Windows.Forms.GroupBox();
            this.chkIsProduction = new System.Windows.Forms.CheckBox();
            this.lblDescription = new System.Windows.Forms.Label();
            this.lblUseWindowsAuth = new System.Windows.Forms.Label();
            this.btnTestConnection = new System.Windows.Forms.Button();
            this.txtPWD = new GalraNo.Core.UI.ColorTextBox();
            this.lblPassword = new System.Windows.Forms.Label();
            this.txtUID = new GalraNo.Core.UI.ColorTextBox();
            this.lblUID = new System.Windows.Forms.Label();
            this.lstDSN = new GalraNo.Core.UI.ColorCheckListBox();
            this.chkIsNextMDServer = new System.Windows.Forms.CheckBox();
            this.grpDSNProperties.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpDSNProperties
            // 
            this.grpDSNProperties.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpDSNProperties.Controls.Add(this.chkIsNextMDServer);
            this.grpDSNProperties.Controls.Add(this.chkIsProduction);
            this.grpDSNProperties.Controls.Add(this.lblDescription);
            this.grpDSNProperties.Controls.Add(this.lblUseWindowsAuth);
            this.grpDSNProperties.Controls.Add(this.btnTestConnection);
            this.grpDSNProperties.Controls.Add(this.txtPWD);
            this.grpDSNProperties.Controls.Add(this.lblPassword);
            this.grpDSNProperties.Controls.Add(this.txtUID);
            this.grpDSNProperties.Controls.Add(this.lblUID);
            this.grpDSNProperties.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.grpDSNProperties.Location = new System.Drawing.Point(191, 6);
            this.grpDSNProperties.Name = "grpDSNProperties";
            this.grpDSNProperties.Size = new System.Drawing.Size(441, 524);
            this.grpDSNProperties.TabIndex = 1;
            this.grpDSNProperties.TabStop = false;
            this.grpDSNProperties.Text = "groupBox1";
            this.grpDSNProperties.Enter += new System.EventHandler(this.grpDSNProperties_Enter);
            // 
            // chkIsProduction
            // 
            this.chkIsProduction.Location = new System.Drawing.Point(25, 51);
            this.chkIsProduction.Name = "chkIsProduction";
            this.chkIsProduction.Size = new System.Drawing.Size(329, 16);
            this.chkIsProduction.TabIndex = 4;
            this.chkIsProduction.Text = "checkBox1";
            this.chkIsProduction.CheckedChanged += new System.EventHandler(this.chkIsProduction_CheckedChanged);
            // 
            // lblDescription
            // 
            this.lblDescription.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(192)));
            this.lblDescription.Location = new System.Drawing.Point(22, 16);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(366, 22);
            this.lblDescription.TabIndex = 4;
            this.lblDescription.Text = "label1";
            this.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblUseWindowsAuth
            // 
            this.lblUseWindowsAuth.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.lblUseWindowsAuth.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(0)), ((System.Byte)(0)), ((System.Byte)(192)));
            this.lblUseWindowsAuth.Location = new System.Drawing.Point(31, 145);
            this.lblUseWindowsAuth.Name = "lblUseWindowsAuth";
            this.lblUseWindowsAuth.Size = new System.Drawing.Size(353, 22);
            this.lblUseWindowsAuth.TabIndex = 3;
            this.lblUseWindowsAuth.Text = "label1";
            this.lblUseWindowsAuth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnTestConnection
            // 
            this.btnTestConnection.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(192)), ((System.Byte)(192)), ((System.Byte)(255)));
            this.btnTestConnection.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnTestConnection.Location = new System.Drawing.Point(169, 203);
            this.btnTestConnection.Name = "btnTestConnection";
            this.btnTestConnection.Size = new System.Drawing.Size(97, 28);
            this.btnTestConnection.TabIndex = 2;
            this.btnTestConnection.Text = "button1";
            this.btnTestConnection.UseVisualStyleBackColor = false;
            this.btnTestConnection.Click += new System.EventHandler(this.btnTestConnection_Click);
            // 
            // txtPWD
            // 
            this.txtPWD.Location = new System.Drawing.Point(169, 161);
            this.txtPWD.Name = "txtPWD";
            this.txtPWD.PasswordChar = '*';
            this.txtPWD.Size = new System.Drawing.Size(193, 20);
            this.txtPWD.TabIndex = 1;
            this.txtPWD.TextChanged += new System.EventHandler(this.txtPWD_TextChanged);
            // 
            // lblPassword
            // 
            this.lblPassword.Location = new System.Drawing.Point(25, 159);
            this.lblPassword.Name = "lblPassword";
            this.lblPassword.Size = new System.Drawing.Size(135, 22);
            this.lblPassword.TabIndex = 2;
            this.lblPassword.Text = "label1";
            // 
            // txtUID
            // 
            this.txtUID.Location = new System.Drawing.Point(169, 133);
            this.txtUID.Name = "txtUID";
            this.txtUID.Size = new System.Drawing.Size(193, 20);
            this.txtUID.TabIndex = 0;
            this.txtUID.TextChanged += new System.EventHandler(this.txtUID_TextChanged);
            // 
            // lblUID
            // 
            this.lblUID.Location = new System.Drawing.Point(25, 131);
            this.lblUID.Name = "lblUID";
            this.lblUID.Size = new System.Drawing.Size(135, 22);
            this.lblUID.TabIndex = 0;
            this.lblUID.Text = "label1";
            // 
            // lstDSN
            // 
            this.lstDSN.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lstDSN.IntegralHeight = false;
            this.lstDSN.Location = new System.Drawing.Point(3, 6);
            this.lstDSN.Name = "lstDSN";
            this.lstDSN.Size = new System.Drawing.Size(182, 524);
            this.lstDSN.Sorted = true;
            this.lstDSN.TabIndex = 0;
            this.lstDSN.SelectedIndexChanged += new System.EventHandler(this.lstDSN_SelectedIndexChanged);
            this.lstDSN.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.lstDSN_ItemCheck);
            // 
            // chkIsNextMDServer
            // 
            this.chkIsNextMDServer.Location = new System.Drawing.Point(25, 83);
            this.chkIsNextMDServer.Name = "chkIsNextMDServer";
            this.chkIsNextMDServer.Size = new System.Drawing.Size(329, 16);
            this.chkIsNextMDServer.TabIndex = 5;
            this.chkIsNextMDServer.Text = "checkBox1";
            this.chkIsNextMDServer.CheckedChanged += new System.EventHandler(this.chkIsNextMDServer_CheckedChanged);
            // 
            // SelectDSNEntries
            // 
            this.Controls.Add(this.lstDSN);
            this.Controls.Add(this.grpDSNProperties);
            this.Name = "SelectDSNEntries";
            this.Size = new System.Drawing.Size(638, 533);
            this.Load += new System.EventHandler(this.SelectDSNEntries_Load);
            this.grpDSNProperties.ResumeLayout(false);
            this.grpDSNProperties.PerformLayout();
            this.ResumeLayout(false);
        }
        #endregion

        private void SelectDSNEntries_Load(object sender, System.EventArgs e)
        {
            SetFormLables();
        }

        private void SetFormLables()
        {
            this.lblUID.Text = "Database User ID";
            this.lblPassword.Text = "Database Password";
            this.lblUseWindowsAuth.Text = "Using Integrated Windows Security";
            this.btnTestConnection.Text = "Test";
            this.chkIsProduction.Text = "This is a 'Production' Database";
            this.chkIsNextMDServer.Text = "This is a Patient Portal Server Database";

            this.txtUID.HelpText = "User ID To User when connecting the practice database";
            this.txtPWD.HelpText = "Password to user when connecting to the practice database";
            this.lstDSN.HelpText = "Please select the client databases you wish to configure for use with Next MD";
        }

        /// <summary>
        /// Routes each custom control's evtPublishHelpText into ShowHelpText, so a parent only has
        /// to subscribe to this control's evtPublishHelpText.
        /// </summary>
        private void SetCustomTextBoxEventHandlers()
        {
            this.txtPWD.evtPublishHelpText += new PublishHelpText(this.ShowHelpText);
            this.txtUID.evtPublishHelpText += new PublishHelpText(this.ShowHelpText);
            this.lstDSN.evtPublishHelpText += new PublishHelpText(this.ShowHelpText);
        }
        /// <summary>
        /// Populates Listbox with a list of ODBC data sources (DSN entries).
        /// Also populates the IsSelect flag and sets the checkbox state for each item
        /// </summary>
        public void PopulateControlWithData()
        {
            try
            {
                // DataSources is reassigned on every call, before the check below, while items are
                // only added to the list on the first call.
                this.DataSources = new OdbcDataSourceDictionary();
                if (this.lstDSN.Items.Count > 0) return; //only intended as a initial fill
                foreach (OdbcDataSource dsn in this.DataSources.Values)
                {
                    // The dictionary value itself becomes the list item, so the list and
                    // DataSources share instances and edits through m_CurrentODBCSource land in
                    // the dictionary; the check state comes from IsSelected, and because
                    // lstDSN.Sorted is true the items are ordered by their display text.
                    this.lstDSN.Items.Add(dsn, dsn.IsSelected ? CheckState.Checked : CheckState.Unchecked);
                }

                if(lstDSN.Items.Count > 0)
                {
                    // Setting SelectedIndex raises SelectedIndexChanged, which makes the first
                    // entry in sorted order current and fills the group box.
                    this.lstDSN.SelectedIndex = 0;
                }
            }
            catch(Exception ex)
            {
                // Failures while building or enumerating the dictionary go to ExceptionHandler
                // instead of the caller, and the list may be left partly filled.
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Populates Listbox with a list of ODBC data sources (DSN entries).
        /// Also populates the IsSelect flag and sets the checkbox state for each item
        /// </summary>
        public void PopulateControlWithData(OdbcDataSourceDictionary dsns)
        {
            try
            {
                // Same flow as the parameterless overload, but it uses the caller's dictionary
                // instead of building a new one.
                this.DataSources = dsns;
                if (this.lstDSN.Items.Count > 0) return; //only intended as a initial fill
                foreach (OdbcDataSource dsn in this.DataSources.Values)
                {
                    this.lstDSN.Items.Add(dsn, dsn.IsSelected ? CheckState.Checked : CheckState.Unchecked);
                }

                if (lstDSN.Items.Count > 0)
                {
                    this.lstDSN.SelectedIndex = 0;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Populates the form fields with the current entry selected.
        /// Also changes caption and indicates that the group box is modified
        /// </summary>
        private void PopulateControlWithCurrentODBCEntryValues()
        {
            try
            {
                // With no current entry, the header says so and every editing control is hidden;
                // btnTestConnection stays visible, and its handler ignores clicks in this state.
                if (this.m_CurrentODBCSource == null)
                {
                    this.grpDSNProperties.Text = "No Database Connection Profile Has Been Selected";
                    this.lblPassword.Visible = false;
                    this.lblUID.Visible = false;
                    this.lblUseWindowsAuth.Visible = false;
                    this.lblDescription.Visible = false;
                    this.txtPWD.Visible = false;
                    this.txtUID.Visible = false;
                    this.chkIsProduction.Visible = false;
                    this.chkIsNextMDServer.Visible = false;
                    return;
                }
                
                this.grpDSNProperties.Text = "Connection properties for ODBC Entry : " + this.m_CurrentODBCSource.Dsn + ",   " + this.m_CurrentODBCSource.DatabaseType;
                // m_CurrentODBCSource is already the new entry here, so the TextChanged handlers
                // these assignments trigger write the same values back to it rather than to the
                // previous entry.
                this.txtPWD.Text = this.m_CurrentODBCSource.Password;
                this.txtUID.Text = this.m_CurrentODBCSource.Uid;
                this.lblDescription.Text = this.m_CurrentODBCSource.Description;
                this.lblDescription.Visible = true;
                // With Windows authentication only the notice is shown; otherwise only the user id
                // and password labels and boxes are shown.
                this.lblUseWindowsAuth.Visible = this.m_CurrentODBCSource.UseWindowsAuthentication;
                this.lblPassword.Visible = !this.m_CurrentODBCSource.UseWindowsAuthentication;
                this.lblUID.Visible = !this.m_CurrentODBCSource.UseWindowsAuthentication;
                this.txtPWD.Visible = !this.m_CurrentODBCSource.UseWindowsAuthentication;
                this.txtUID.Visible = !this.m_CurrentODBCSource.UseWindowsAuthentication;
                this.chkIsProduction.Checked = this.m_CurrentODBCSource.IsProductionDatabase;
                this.chkIsProduction.Visible = true;

                this.chkIsNextMDServer.Checked = this.m_CurrentODBCSource.IsPortalServerDB;
                // The portal-server check box appears only when that assembly file exists in the
                // executable folder, but its Checked value is set from the entry either way.
                this.chkIsNextMDServer.Visible = File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), "NextMD.QueueProcessors.Server.dll"));
                
            }
            catch(Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        private void ShowHelpText(object sender, string txt)
        {
            if (this.evtPublishHelpText != null) this.evtPublishHelpText(this, txt);
        }

        private void lstDSN_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // SelectedIndex is -1 when nothing is selected, so there is no entry to load.
            if (this.lstDSN.SelectedIndex < 0) return;
            if (this.lstDSN.SelectedItem == null) return;
            this.m_CurrentODBCSource = (OdbcDataSource)this.lstDSN.SelectedItem;
            PopulateControlWithCurrentODBCEntryValues();
        }

        private void btnTestConnection_Click(object sender, System.EventArgs e)
        {
            if (this.m_CurrentODBCSource == null) return;
            // The wait cursor is always restored, because TestDataConnection catches every
            // exception itself.
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
            string s = SelectDSNEntries.TestDataConnection(this.m_CurrentODBCSource);
            this.Cursor = System.Windows.Forms.Cursors.Default;
            // TestDataConnection returns the literal "OK" on success; any other string is an
            // exception message, shown after the data source name.
            if(s == "OK")
                MessageBox.Show("Successfully Connected to database : " + this.m_CurrentODBCSource.Dsn, "Database Connection Test", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            else
                MessageBox.Show("Failed to connect to database : " + this.m_CurrentODBCSource.Dsn + "\n" + s, "Database Connection Test", MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void txtUID_TextChanged(object sender, System.EventArgs e)
        {
            if (this.m_CurrentODBCSource == null) return;
            // Written through on every keystroke, so the entry always holds the box's current
            // text.
            this.m_CurrentODBCSource.Uid = this.txtUID.Text;
        }

        private void txtPWD_TextChanged(object sender, System.EventArgs e)
        {
            if (this.m_CurrentODBCSource == null) return;
            this.m_CurrentODBCSource.Password = this.txtPWD.Text;

        }

        private void grpDSNProperties_Enter(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Tests the odbc connection string passes in with user id and password. 
        /// </summary>
        /// <param name="dsn"></param>
        public static string TestDataConnection(OdbcDataSource dsn)
        {
            string retVal = string.Empty;
            try
            {
                // Success means only that constructing ClientDatabaseConnection did not throw; the
                // connection is disposed at once by the using block.
                using (ClientDatabaseConnection cnDB = new ClientDatabaseConnection(dsn))
                {
                    retVal = "OK";
                }
            }
            catch (Exception e)
            {
                // The exception is logged through ExceptionHandler and its message is returned, so
                // callers get a string and never an exception.
                ExceptionHandler.HandleException(e);
                retVal = e.Message;
            }
            return retVal;
        }

        private void chkIsProduction_CheckedChanged(object sender, System.EventArgs e)
        {
            if (this.m_CurrentODBCSource == null) return;
            this.m_CurrentODBCSource.IsProductionDatabase = this.chkIsProduction.Checked;
        }

        /// <summary>
        /// ItemCheck fires before the check state changes, so the new IsSelected value is the
        /// negation of the current GetItemChecked result, for example unchecked (false) becomes
        /// IsSelected true.
        /// </summary>
        private void lstDSN_ItemCheck(object sender, System.Windows.Forms.ItemCheckEventArgs e)
        {
            if (this.lstDSN.SelectedIndex < 0) return;
            if (this.lstDSN.SelectedItem == null) return;
            // The entry updated is the selected item, not the one at e.Index.
            this.m_CurrentODBCSource = (OdbcDataSource)this.lstDSN.SelectedItem;
            this.m_CurrentODBCSource.IsSelected = !this.lstDSN.GetItemChecked(this.lstDSN.SelectedIndex);
            PopulateControlWithCurrentODBCEntryValues();
            // Only check changes raise evtDataChanged; edits to the text boxes and the two check
            // boxes do not.
            if (this.evtDataChanged != null) this.evtDataChanged(this);
        }

        private void chkIsNextMDServer_CheckedChanged(object sender, EventArgs e)
        {
            if (this.m_CurrentODBCSource == null) return;
            // Also runs when PopulateControlWithCurrentODBCEntryValues sets Checked while loading
            // an entry, and then it writes back the same value.
            this.m_CurrentODBCSource.IsPortalServerDB = this.chkIsNextMDServer.Checked;
        }
    }
}
