/*
 * Shows a dialog that searches the fax_result table for one practice's faxes, lists them with
 * status icons, and lets a user requeue a failed fax. On Load, InitializeForm fills the filter
 * combos and builds the result columns. LoadSettings then restores the size, date range, column
 * layout and saved auto-search filters from user_pref, and FormClosing writes them back through
 * SaveSettings. LoadStatuses runs the search, gets its SQL filter and parameters from
 * BuildWhereClause, and keeps the rows in sdtResults. Clicking a failed row enables Resend if the
 * user has permission for its fax type, and ResendFax copies the stored files back into the queue,
 * marks the row PENDING through UpdateFaxStatus and writes a fax info file.
 */
namespace GalraNo.Dialogs.Fax
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.IO;
    using System.Drawing;
    using System.Reflection;
    using System.Windows.Forms;
    using GalraNo.Controls.Grids;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Erx;
    using Infragistics.Win.UltraWinTree;
    using Infragistics.Win;
    using GalraNo.Controls;

    /// <summary>
    /// Callers construct the dialog with a search type and the practice, user and enterprise IDs,
    /// may set the public properties, and then show it. All further work runs from the Load,
    /// FormClosing and control event handlers.
    /// </summary>
    internal class StatusDialog : Form
    {
        /// <summary>
        /// These five values are the item_name keys of this dialog's rows in user_pref;
        /// LoadSettings and SaveSettings must use the same keys for a saved setting to be found
        /// again.
        /// </summary>
        private const string FAX_STATUS_DIALOG_SIZE = "FAX_STATUS_DIALOG_SIZE";
        private const string FAX_STATUS_DATE_RANGE = "FAX_STATUS_DATE_RANGE";
        private const string FAX_STATUS_COLUMN_SETTINGS = "FAX_STATUS_COLUMN_SETTINGS";
        private const string FAX_STATUS_AUTO_SEARCH = "FAX_STATUS_AUTO_SEARCH";
        private const string FAX_STATUS_AUTO_SEARCH_PARAMETERS = "FAX_STATUS_AUTO_SEARCH_PARAMS";
        /// <summary>
        /// Fallback values for the day and month spinners, used when no saved date range row
        /// exists.
        /// </summary>
        private const int DEFAULT_SEARCH_DAYS = 7;
        private const int DEFAULT_SEARCH_MONTHS = 1;
        private System.ComponentModel.Container components;
        private Label label1;
        private Label label2;
        private Label label3;
        private Label label4;
        private Label label7;
        private Label label8;
        private Label label9;
        private Label label10;
        private ComboBox cboUser;
        private ComboBox cboLocation;
        private ComboBox cboType;
        private NGListView lvResults;
        private TextBox txtFirst;
        private TextBox txtLast;
        private TextBox txtMiddle;
        private GroupBox grpDateRange;
        private CheckBox chkDateRange;
        private DateTimePicker dtpStart;
        private DateTimePicker dtpEnd;
        private Button cmdClose;
        private Button cmdSearch;
        private Button cmdResend;
        private ComboBox cboStatus;
        private RadioButton rbnDay;
        private RadioButton rbnMonth;
        private RadioButton rbnBetween;
        private NumericUpDown updMonths;
        private NumericUpDown updDays;
        /// <summary>
        /// Rows of the most recent search; kept open between searches so UpdateFaxStatus can look
        /// up and change the row being resent.
        /// </summary>
        private SmartDataTable sdtResults;
        private ListViewColumnSorter lvwColumnSorter;
        /// <summary>
        /// The current user's ID. It fills the &lt;Current User&gt; filter entry, selects user_pref
        /// rows and is written as modified_by when a fax is resent.
        /// </summary>
        private string msUserID;
        private string msPracticeID;
        /// <summary>
        /// Stays false until InitializeForm finishes, so the change events raised while the combos
        /// are filled and restored do not start searches.
        /// </summary>
        private bool mbLoaded;
        /// <summary>
        /// Fax type preselected in the Type combo when the form first loads.
        /// </summary>
        private enumFaxType meSearchType;
        private string msFromEnterpriseName;
        private string msEnterpriseID;
        private Label label5;
        private Label label6;
        /// <summary>
        /// When true, LoadLocations adds a filter that lists only locations flagged as optical.
        /// </summary>
        private bool mbShowOptikLocationsOnly;
        private SecuritySettings mtSecuritySettings;
        private ImageList imglstMain;
        private PreferenceSettings mtPreferences;
        private CheckBox chkAutoSearch;
        /// <summary>
        /// Set to the number of fax_xref rows each time CheckPermissionForMultiDocumentFax runs.
        /// </summary>
        private int documentCount;

        public string FromEnterpriseName
        {
            get { return msFromEnterpriseName; }
            set { msFromEnterpriseName = value; }
        }

        public bool ShowOnlyOpticalLocations
        {
            get { return mbShowOptikLocationsOnly; }
            set { mbShowOptikLocationsOnly = value; }
        }

        /// <summary>
        /// InitializeForm and lvResults_Click read this on Load and on row clicks, so callers must
        /// replace the constructor's default instance before the form is shown.
        /// </summary>
        public SecuritySettings SecuritySettings
        {
            get { return mtSecuritySettings; }
            set { mtSecuritySettings = value; }
        }

        /// <summary>
        /// Supplies FaxQueuePath and the cover page file name used by the resend path; it must be
        /// set before Resend is used.
        /// </summary>
        public PreferenceSettings FaxPreferences
        {
            get { return mtPreferences; }
            set { mtPreferences = value; }
        }

        private readonly string APP_NAME = "Fax Status Dialog";

        /// <summary>
        /// InitializeComponent has to run first because LoadImages and the SmallImageList
        /// assignment work on controls it creates. Security and preference objects start as new
        /// defaults until the caller sets the properties.
        /// </summary>
        public StatusDialog(enumFaxType SearchType, string PracticeID, string UserID, string EnterpriseID, bool ShowOptikLocationsOnly)
        {
            InitializeComponent();

            msUserID = UserID;
            msPracticeID = PracticeID;
            meSearchType = SearchType;
            mbLoaded = false;
            msFromEnterpriseName = string.Empty;
            msEnterpriseID = EnterpriseID;
            mbShowOptikLocationsOnly = ShowOptikLocationsOnly;
            // Assigned before Load so that InitializeForm never reads a null settings object.
            this.SecuritySettings = new SecuritySettings();
            imglstMain = new ImageList();
            LoadImages();
            lvResults.SmallImageList = imglstMain;
            mtPreferences = new PreferenceSettings();
        }

        /// <summary>
        /// Disposes the designer's component container only on an explicit dispose, not during
        /// finalization.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Designer-built layout. The Status, Location and Type combos share
        /// cboUser_SelectedIndexChanged, so after load any filter change reruns the search; the day
        /// spinner starts at 7 and both spinners have a minimum of 1.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StatusDialog));
            this.cboUser = new System.Windows.Forms.ComboBox();
            this.cboStatus = new System.Windows.Forms.ComboBox();
            this.cboLocation = new System.Windows.Forms.ComboBox();
            this.cboType = new System.Windows.Forms.ComboBox();
            this.lvResults = new GalraNo.Controls.Grids.NGListView();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.txtFirst = new System.Windows.Forms.TextBox();
            this.txtLast = new System.Windows.Forms.TextBox();
            this.txtMiddle = new System.Windows.Forms.TextBox();
            this.grpDateRange = new System.Windows.Forms.GroupBox();
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.updMonths = new System.Windows.Forms.NumericUpDown();
            this.updDays = new System.Windows.Forms.NumericUpDown();
            this.dtpEnd = new System.Windows.Forms.DateTimePicker();
            this.dtpStart = new System.Windows.Forms.DateTimePicker();
            this.rbnDay = new System.Windows.Forms.RadioButton();
            this.rbnMonth = new System.Windows.Forms.RadioButton();
            this.rbnBetween = new System.Windows.Forms.RadioButton();
            this.chkDateRange = new System.Windows.Forms.CheckBox();
            this.cmdClose = new System.Windows.Forms.Button();
            this.cmdSearch = new System.Windows.Forms.Button();
            this.cmdResend = new System.Windows.Forms.Button();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.chkAutoSearch = new System.Windows.Forms.CheckBox();
            this.grpDateRange.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.updMonths)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.updDays)).BeginInit();
            this.SuspendLayout();
            // 
            // cboUser
            // 
            this.cboUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboUser.Location = new System.Drawing.Point(10, 23);
            this.cboUser.Name = "cboUser";
            this.cboUser.Size = new System.Drawing.Size(264, 21);
            this.cboUser.TabIndex = 1;
            this.cboUser.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
            this.cboUser.TextChanged += new System.EventHandler(this.cboUser_TextChanged);
            // 
            // cboStatus
            // 
            this.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboStatus.Location = new System.Drawing.Point(166, 101);
            this.cboStatus.Name = "cboStatus";
            this.cboStatus.Size = new System.Drawing.Size(108, 21);
            this.cboStatus.TabIndex = 7;
            this.cboStatus.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
            // 
            // cboLocation
            // 
            this.cboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboLocation.Location = new System.Drawing.Point(10, 62);
            this.cboLocation.Name = "cboLocation";
            this.cboLocation.Size = new System.Drawing.Size(264, 21);
            this.cboLocation.TabIndex = 3;
            this.cboLocation.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
            this.cboLocation.TextChanged += new System.EventHandler(this.cboLocation_TextChanged);
            // 
            // cboType
            // 
            this.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboType.FormattingEnabled = true;
            this.cboType.Location = new System.Drawing.Point(10, 101);
            this.cboType.Name = "cboType";
            this.cboType.Size = new System.Drawing.Size(150, 21);
            this.cboType.TabIndex = 5;
            this.cboType.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
            this.cboType.Format += new System.Windows.Forms.ListControlConvertEventHandler(this.cboType_Format);
            // 
            // lvResults
            // 
            this.lvResults.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvResults.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvResults.FullRowSelect = true;
            this.lvResults.HideSelection = false;
            this.lvResults.Location = new System.Drawing.Point(8, 166);
            this.lvResults.LockColumnSize = false;
            this.lvResults.Name = "lvResults";
            this.lvResults.Size = new System.Drawing.Size(709, 209);
            this.lvResults.SortedColumn = 0;
            this.lvResults.TabIndex = 14;
            this.lvResults.UseCompatibleStateImageBehavior = false;
            this.lvResults.View = System.Windows.Forms.View.Details;
            this.lvResults.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvResults_ColumnClick);
            this.lvResults.ColumnWidthChanging += new System.Windows.Forms.ColumnWidthChangingEventHandler(this.lvResults_ColumnWidthChanging);
            this.lvResults.KeyDown += new System.Windows.Forms.KeyEventHandler(this.lvResults_KeyDown);
            this.lvResults.Click += new System.EventHandler(this.lvResults_Click);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(10, 7);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(56, 15);
            this.label1.TabIndex = 0;
            this.label1.Text = "User:";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(10, 86);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(56, 14);
            this.label2.TabIndex = 4;
            this.label2.Text = "Type:";
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(166, 86);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(56, 14);
            this.label3.TabIndex = 6;
            this.label3.Text = "Status:";
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(10, 47);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(56, 14);
            this.label4.TabIndex = 2;
            this.label4.Text = "Location:";
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(10, 124);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(56, 14);
            this.label7.TabIndex = 8;
            this.label7.Text = "First:";
            // 
            // txtFirst
            // 
            this.txtFirst.Location = new System.Drawing.Point(10, 139);
            this.txtFirst.MaxLength = 25;
            this.txtFirst.Name = "txtFirst";
            this.txtFirst.Size = new System.Drawing.Size(88, 20);
            this.txtFirst.TabIndex = 9;
            // 
            // txtLast
            // 
            this.txtLast.Location = new System.Drawing.Point(188, 139);
            this.txtLast.MaxLength = 25;
            this.txtLast.Name = "txtLast";
            this.txtLast.Size = new System.Drawing.Size(86, 20);
            this.txtLast.TabIndex = 11;
            // 
            // txtMiddle
            // 
            this.txtMiddle.Location = new System.Drawing.Point(104, 139);
            this.txtMiddle.MaxLength = 25;
            this.txtMiddle.Name = "txtMiddle";
            this.txtMiddle.Size = new System.Drawing.Size(78, 20);
            this.txtMiddle.TabIndex = 10;
            // 
            // grpDateRange
            // 
            this.grpDateRange.Controls.Add(this.label10);
            this.grpDateRange.Controls.Add(this.label9);
            this.grpDateRange.Controls.Add(this.label8);
            this.grpDateRange.Controls.Add(this.updMonths);
            this.grpDateRange.Controls.Add(this.updDays);
            this.grpDateRange.Controls.Add(this.dtpEnd);
            this.grpDateRange.Controls.Add(this.dtpStart);
            this.grpDateRange.Controls.Add(this.rbnDay);
            this.grpDateRange.Controls.Add(this.rbnMonth);
            this.grpDateRange.Controls.Add(this.rbnBetween);
            this.grpDateRange.Location = new System.Drawing.Point(293, 7);
            this.grpDateRange.Name = "grpDateRange";
            this.grpDateRange.Size = new System.Drawing.Size(302, 119);
            this.grpDateRange.TabIndex = 12;
            this.grpDateRange.TabStop = false;
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(176, 29);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(64, 16);
            this.label10.TabIndex = 2;
            this.label10.Text = "day(s)";
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(176, 53);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(58, 16);
            this.label9.TabIndex = 5;
            this.label9.Text = "months(s)";
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(166, 81);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(28, 16);
            this.label8.TabIndex = 8;
            this.label8.Text = "and";
            // 
            // updMonths
            // 
            this.updMonths.Location = new System.Drawing.Point(132, 51);
            this.updMonths.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.updMonths.Name = "updMonths";
            this.updMonths.Size = new System.Drawing.Size(38, 20);
            this.updMonths.TabIndex = 4;
            this.updMonths.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // updDays
            // 
            this.updDays.Location = new System.Drawing.Point(132, 27);
            this.updDays.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.updDays.Name = "updDays";
            this.updDays.Size = new System.Drawing.Size(38, 20);
            this.updDays.TabIndex = 1;
            this.updDays.Value = new decimal(new int[] {
            7,
            0,
            0,
            0});
            // 
            // dtpEnd
            // 
            this.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpEnd.Location = new System.Drawing.Point(200, 77);
            this.dtpEnd.Name = "dtpEnd";
            this.dtpEnd.Size = new System.Drawing.Size(82, 20);
            this.dtpEnd.TabIndex = 9;
            // 
            // dtpStart
            // 
            this.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpStart.Location = new System.Drawing.Point(78, 77);
            this.dtpStart.Name = "dtpStart";
            this.dtpStart.Size = new System.Drawing.Size(82, 20);
            this.dtpStart.TabIndex = 7;
            // 
            // rbnDay
            // 
            this.rbnDay.Checked = true;
            this.rbnDay.Location = new System.Drawing.Point(12, 27);
            this.rbnDay.Name = "rbnDay";
            this.rbnDay.Size = new System.Drawing.Size(120, 16);
            this.rbnDay.TabIndex = 0;
            this.rbnDay.TabStop = true;
            this.rbnDay.Text = "During the previous";
            this.rbnDay.CheckedChanged += new System.EventHandler(this.rbnDay_CheckedChanged);
            // 
            // rbnMonth
            // 
            this.rbnMonth.Location = new System.Drawing.Point(12, 53);
            this.rbnMonth.Name = "rbnMonth";
            this.rbnMonth.Size = new System.Drawing.Size(120, 16);
            this.rbnMonth.TabIndex = 3;
            this.rbnMonth.Text = "During the previous";
            this.rbnMonth.CheckedChanged += new System.EventHandler(this.rbnMonth_CheckedChanged);
            // 
            // rbnBetween
            // 
            this.rbnBetween.Location = new System.Drawing.Point(12, 79);
            this.rbnBetween.Name = "rbnBetween";
            this.rbnBetween.Size = new System.Drawing.Size(78, 16);
            this.rbnBetween.TabIndex = 6;
            this.rbnBetween.Text = "Between";
            this.rbnBetween.CheckedChanged += new System.EventHandler(this.rbnBetween_CheckedChanged);
            // 
            // chkDateRange
            // 
            this.chkDateRange.Checked = true;
            this.chkDateRange.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkDateRange.Location = new System.Drawing.Point(300, 5);
            this.chkDateRange.Name = "chkDateRange";
            this.chkDateRange.Size = new System.Drawing.Size(83, 17);
            this.chkDateRange.TabIndex = 0;
            this.chkDateRange.Text = "Date Range";
            this.chkDateRange.CheckedChanged += new System.EventHandler(this.chkDateRange_CheckedChanged);
            // 
            // cmdClose
            // 
            this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdClose.Location = new System.Drawing.Point(641, 384);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new System.Drawing.Size(75, 25);
            this.cmdClose.TabIndex = 17;
            this.cmdClose.Text = "Close";
            this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
            // 
            // cmdSearch
            // 
            this.cmdSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdSearch.Location = new System.Drawing.Point(92, 384);
            this.cmdSearch.Name = "cmdSearch";
            this.cmdSearch.Size = new System.Drawing.Size(75, 25);
            this.cmdSearch.TabIndex = 16;
            this.cmdSearch.Text = "Search";
            this.cmdSearch.Click += new System.EventHandler(this.cmdSearch_Click);
            // 
            // cmdResend
            // 
            this.cmdResend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdResend.Location = new System.Drawing.Point(8, 384);
            this.cmdResend.Name = "cmdResend";
            this.cmdResend.Size = new System.Drawing.Size(75, 25);
            this.cmdResend.TabIndex = 15;
            this.cmdResend.Text = "Resend";
            this.cmdResend.Click += new System.EventHandler(this.cmdResend_Click);
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(104, 124);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(56, 14);
            this.label5.TabIndex = 18;
            this.label5.Text = "Middle:";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(188, 124);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(56, 14);
            this.label6.TabIndex = 19;
            this.label6.Text = "Last:";
            // 
            // chkAutoSearch
            // 
            this.chkAutoSearch.AutoSize = true;
            this.chkAutoSearch.Location = new System.Drawing.Point(293, 141);
            this.chkAutoSearch.Name = "chkAutoSearch";
            this.chkAutoSearch.Size = new System.Drawing.Size(83, 17);
            this.chkAutoSearch.TabIndex = 13;
            this.chkAutoSearch.Text = "Auto search";
            this.chkAutoSearch.UseVisualStyleBackColor = true;
            // 
            // StatusDialog
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(724, 421);
            this.Controls.Add(this.chkAutoSearch);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.chkDateRange);
            this.Controls.Add(this.cmdResend);
            this.Controls.Add(this.cmdSearch);
            this.Controls.Add(this.cmdClose);
            this.Controls.Add(this.grpDateRange);
            this.Controls.Add(this.txtMiddle);
            this.Controls.Add(this.txtLast);
            this.Controls.Add(this.txtFirst);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lvResults);
            this.Controls.Add(this.cboType);
            this.Controls.Add(this.cboLocation);
            this.Controls.Add(this.cboStatus);
            this.Controls.Add(this.cboUser);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(610, 390);
            this.Name = "StatusDialog";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Fax Status";
            this.Load += new System.EventHandler(this.StatusDialog_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.StatusDialog_FormClosing);
            this.grpDateRange.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.updMonths)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.updDays)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        /// <summary>
        /// Positions of the list columns and sub-items. The order must match both the column
        /// headers added in ConfigureListView and the sub-items added in LoadStatuses, because
        /// every lookup by column reads SubItems[(int)member]. The Failure Reason column at index
        /// 18 has no member here.
        /// </summary>
        private enum enumListColumns : int
		{
			Status, 
            UniqueID,
            FirstName,
            MiddleName,
			LastName,
			ToCompany,
			ToName,
			ToFax,
			Date,
			Time,
			Type,
			Location,
			Comments,
			User,
			DocID,
            TollInd,
            AreaCodeRules,
            CoverpageInd
        }

		/// <summary>
		/// Runs once from Load. The order matters: the combos get their base entries first, then
		/// users and locations, then the columns, so that LoadSettings can find saved combo IDs and
		/// column indexes. An auto search runs only after the settings are restored.
		/// </summary>
		private void InitializeForm()
		{
			// Brings enabled states into line with the designer defaults, because the
			// CheckedChanged handlers fire only on later changes.
			grpDateRange.Enabled = chkDateRange.Checked;
			dtpEnd.Enabled = rbnBetween.Checked;
			dtpStart.Enabled = rbnBetween.Checked;
			updMonths.Enabled = rbnMonth.Checked;
			updDays.Enabled = rbnDay.Checked;

			// Both combos are bound to the enum values. BuildWhereClause and SaveSettings
			// therefore read enum members back from SelectedItem and SelectedValue.
			cboStatus.DataSource = Enum.GetValues(typeof(enumFaxStatus));
			cboType.DataSource = Enum.GetValues(typeof(enumFaxType));
			cboType.SelectedItem = meSearchType;

			// Entry 0 filters on the current user's ID; the "%" entry is the marker
			// BuildWhereClause treats as no user filter.
			cboUser.Items.Add(new ComboItem(msUserID, "<Current User>"));
			cboUser.Items.Add(new ComboItem("%", "<All Users>"));
			cboUser.ValueMember = "ID";
			cboUser.DisplayMember = "Item";
			// Selecting here raises SelectedIndexChanged and TextChanged, but mbLoaded is still
			// false, so no search starts.
			cboUser.SelectedIndex = 0;

			cboLocation.Items.Add(new ComboItem("%", "<All Locations>"));
			cboLocation.ValueMember = "ID";
			cboLocation.DisplayMember = "Item";
			cboLocation.SelectedIndex = 0;

			cmdResend.Enabled = false;

			// Without multi-user rights the combo stays locked on <Current User> and no other
			// users are loaded.
			cboUser.Enabled = mtSecuritySettings.MultiUserSearch;

			if (mtSecuritySettings.MultiUserSearch)
				LoadUsers();

			LoadLocations();

			ConfigureListView();

			// Runs after ConfigureListView because the saved column layout refers to columns by
			// index, and after LoadLocations so a saved location ID can be matched.
			LoadSettings();

			// chkAutoSearch can only be checked by LoadSettings at this point, so a search starts
			// on open only when the user saved auto search as on.
			if (chkAutoSearch.Checked)
				LoadStatuses();

			// From here on, filter changes, the Search button and typing in the user combo all
			// trigger LoadStatuses.
			mbLoaded = true;
		}

		/// <summary>
		/// Appends to cboUser every undeleted user who belongs to a security group of this
		/// practice, excluding the current user, who already has the &lt;Current User&gt; entry.
		/// Each entry holds the user ID with a "Last First" display text.
		/// </summary>
		private void LoadUsers()
		{
			SmartDataTable sdt = null;
			DatabaseClient database = null;

			try
			{
				database = new DatabaseClient(InstanceMgr.ProcessInstance);

				if (database != null)
				{
					// DISTINCT is needed because a user in several of the practice's groups would
					// otherwise appear once per group.
					string szSQL = "SELECT DISTINCT u.user_id, u.first_name, u.last_name FROM user_mstr u, user_group_xref x, security_groups s " +
					               "WHERE u.delete_ind = 'N' AND u.user_id = x.user_id AND  s.group_id = x.group_id AND s.practice_id = @practice_id " +
									" AND u.user_id <> @user_id ORDER BY u.last_name, u.first_name";

					sdt = new SmartDataTable(szSQL, database, Concurrency.Current, new SmartParam[] { new SmartParam("@practice_id", msPracticeID), new SmartParam("@user_id", msUserID) });

					foreach (DataRow dr in sdt.DataTable.Rows)
					{
						cboUser.Items.Add(new ComboItem(dr["user_id"].ToString(), dr["last_name"].ToString() + " " + dr["first_name"].ToString()));
					}
				}
			}
			catch (Exception ex)
			{
				// On failure the combo keeps only the entries added before this call, so the
				// current-user and all-users choices still work.
				MessageBox.Show(ex.Message, "Unable to load Users.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				// The database client and the table are released on every path, including after an
				// error.
				if (database != null)
					database.Dispose();

				if (sdt != null)
					sdt.Dispose();
			}
		}

		private void LoadLocations()
		{
			SmartDataTable sdt = null;
			DatabaseClient database = null;

			try
			{
				database = new DatabaseClient(InstanceMgr.ProcessInstance);

				if (database != null)
				{
					string szSQL = "SELECT l.location_id, l.location_name FROM location_mstr l, practice_location_xref x " + 
                        "WHERE l.delete_ind = 'N' AND x.location_id = l.location_id AND x.practice_id = @practice_id ";

					// The optional filter goes in before ORDER BY, which is why the ORDER BY
					// clause is appended last.
					if (mbShowOptikLocationsOnly)
						szSQL += " AND optical_location_ind = 'Y' ";

					szSQL += "ORDER BY l.location_name";

					sdt = new SmartDataTable(szSQL, database, Concurrency.Current, new SmartParam[] { new SmartParam("@practice_id", msPracticeID) });

					foreach (DataRow dr in sdt.DataTable.Rows)
					{
						cboLocation.Items.Add(new ComboItem(dr["location_id"].ToString(), dr["location_name"].ToString()));
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load Locations.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (database != null)
					database.Dispose();

				if (sdt != null)
					sdt.Dispose();
			}
		}

		/// <summary>
		/// Builds the 19 result columns from scratch and attaches a fresh sorter. Clearing Items as
		/// well means running this through the reset shortcut empties the list until the next
		/// search.
		/// </summary>
		private void ConfigureListView()
        {
            try
            {
                // BeginUpdate stops repainting while columns change; EndUpdate in finally restores
                // painting even after an error.
                lvResults.BeginUpdate();

                // The sorter is told which column indexes hold the date and the time.
                lvwColumnSorter = new ListViewColumnSorter();
                lvwColumnSorter.TimeColumn = (int)enumListColumns.Time;
                lvwColumnSorter.DateColumn = (int)enumListColumns.Date;
                lvResults.ListViewItemSorter = lvwColumnSorter;

                lvResults.FullRowSelect = true;
                lvResults.MultiSelect = false;
                lvResults.View = View.Details;
                lvResults.HideSelection = false;
                lvResults.AllowColumnReorder = true;
                lvResults.Items.Clear();
                lvResults.Columns.Clear();

                lvResults.Columns.Add("Status", 90, HorizontalAlignment.Left);
                // Width 0 hides a column that must still hold data. Unique ID, Doc ID, Toll Ind,
                // Area Code Rules and Coverpage Ind are read back by index when a fax is resent.
                lvResults.Columns.Add("Unique ID", 0, HorizontalAlignment.Left);
                lvResults.Columns.Add("First Name", 90, HorizontalAlignment.Left);
                lvResults.Columns.Add("Middle Name", 75, HorizontalAlignment.Left);
                lvResults.Columns.Add("Last Name", 90, HorizontalAlignment.Left);
                lvResults.Columns.Add("To: Company", 120, HorizontalAlignment.Left);
                lvResults.Columns.Add("To: Name", 105, HorizontalAlignment.Left);
                lvResults.Columns.Add("To: Fax #", 90, HorizontalAlignment.Left);
                lvResults.Columns.Add("Date", 70, HorizontalAlignment.Left);
                lvResults.Columns.Add("Time", 90, HorizontalAlignment.Left);
                lvResults.Columns.Add("Type", 70, HorizontalAlignment.Left);
                lvResults.Columns.Add("Location", 200, HorizontalAlignment.Left);
                lvResults.Columns.Add("Comments", 250, HorizontalAlignment.Left);
                lvResults.Columns.Add("User", 150, HorizontalAlignment.Left);
                lvResults.Columns.Add("Doc ID", 0, HorizontalAlignment.Left);
                lvResults.Columns.Add("Toll Ind", 0, HorizontalAlignment.Left);
                lvResults.Columns.Add("Area Code Rules", 0, HorizontalAlignment.Left);
                lvResults.Columns.Add("Coverpage Ind", 0, HorizontalAlignment.Left);
                lvResults.Columns.Add("Failure Reason", 90, HorizontalAlignment.Left);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Unable to configure list.", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // EndUpdate sits in finally so the list resumes painting even when adding columns
                // throws.
                lvResults.EndUpdate();
            }
		}

		/// <summary>
		/// Replaces the list with a new search. The date parameters are built from the range
		/// choice, BuildWhereClause adds the filter parameters and returns the WHERE text, the
		/// query fills sdtResults, and each row becomes a list item whose sub-items follow
		/// enumListColumns. When no date range is chosen the user must first confirm the possibly
		/// slow search.
		/// </summary>
		private void LoadStatuses()
		{
            int offset = 0;

            // Answering No leaves the current results untouched, because the clear happens further
            // down.
            if (chkDateRange.Checked == false && MessageBox.Show("Searching without a date range could take a long time to finish. Would you like to continue?", "No date range selected", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
            {
                return;
            }

			DatabaseClient database = null;

			try
			{
				SmartParam spStart = null,
						   spEnd = null;
				// Day and month ranges are measured back from the server's clock rather than the
				// workstation's.
				ServerDateTime stdt = new ServerDateTime();
				List<SmartParam> parameters = new List<SmartParam>();
				
				lvResults.Items.Clear();
				lvResults.BeginUpdate();

				// The previous result table is disposed before it is replaced.
				if (sdtResults != null)
					sdtResults.Dispose();

				// The {0} slot takes the WHERE text from BuildWhereClause. Both person and user
				// names appear as first_name and last_name, and the user's names are later read
				// under the names first_name1 and last_name1.
				string szSQL = "SELECT f.fax_result_id, " +
                    "p.first_name, " +
                    "p.middle_name, " +
                    "p.last_name, " +
                    "f.fax_status, " +
                    "f.to_name, " +
                    "f.to_company, " +
                    "f.to_fax, " +
                    "f.doc_type, " +
                    "l.location_name, " +
                    "f.to_comments, " +
                    "f.doc_id, " +
                    "u.first_name, " +
                    "u.last_name, " +
                    "f.modify_timestamp, " +
                    "f.modified_by, " +
                    "f.toll_ind, " +
                    "f.area_code_rules_ind, " +
                    "f.coverpage_ind, " +
                    "f.modify_timestamp_tz, " +
                    "f.failure_reason " +
                    "FROM fax_result f " +
                    "LEFT OUTER JOIN person p ON f.person_id = p.person_id " +
                    "LEFT OUTER JOIN location_mstr l ON f.location_id = l.location_id " +
                    "LEFT OUTER JOIN user_mstr u ON f.user_id = u.user_id {0} " +
                    "ORDER BY f.modify_timestamp DESC, fax_status ASC";

				database = new DatabaseClient(InstanceMgr.ProcessInstance);

				if (database != null)
				{
					// Only one radio button can be checked, so exactly one branch sets spStart and
					// spEnd. Example: the day choice with 7 days gives start = server time minus 7
					// days and end = server time.
					if (chkDateRange.Checked)
					{
						if (chkDateRange.Checked && rbnBetween.Checked)
						{
							// Between spans whole days. The start picker date is taken from
							// midnight, and the end picker date runs through 11:59:59 PM.
							spStart = new SmartParam("@StartDate", DateTime.Parse(dtpStart.Text + " 12:00:00 AM"));
							spEnd = new SmartParam("@EndDate", DateTime.Parse(dtpEnd.Text + " 11:59:59 PM"));
						}

						if (chkDateRange.Checked && rbnMonth.Checked)
						{
							// Example: with 2 months the window runs from server time minus two
							// calendar months up to server time.
							spStart = new SmartParam("@StartDate", stdt.ServerTime.AddMonths(-(int)updMonths.Value));
							spEnd = new SmartParam("@EndDate", stdt.ServerTime);
						}

						if (chkDateRange.Checked && rbnDay.Checked)
						{
							spStart = new SmartParam("@StartDate", stdt.ServerTime.AddDays(-(int)updDays.Value));
							spEnd = new SmartParam("@EndDate", stdt.ServerTime);
						}

						// The date parameters are added before BuildWhereClause appends its own,
						// and that method adds the matching date condition only while chkDateRange
						// is checked.
						parameters.Add(spStart);
						parameters.Add(spEnd);

						sdtResults = new SmartDataTable(string.Format(szSQL, BuildWhereClause(parameters)), database, parameters.ToArray());
                    }
					else
					{
						// Without a date range the list starts empty, and BuildWhereClause
						// supplies every parameter.
						sdtResults = new SmartDataTable(string.Format(szSQL, BuildWhereClause(parameters)), database, parameters.ToArray());
					}

					// Setting fax_result_id as primary key lets UpdateFaxStatus look up a row by
					// the hidden Unique ID through sdtResults.Find.
					sdtResults.DataTable.PrimaryKey = new DataColumn[] { sdtResults.DataTable.Columns["fax_result_id"] };

					foreach (DataRow dr in sdtResults.DataTable.Rows)
					{
						int iImage = 0;

						// The icon index follows the order in LoadImages: SENT gives 2, FAILED
						// gives 1, and any other status gives 0, the pending image.
						switch (dr["fax_status"].ToString().ToUpper())
						{
							case "SENT":
								iImage = 2;
								break;
							case "FAILED":
								iImage = 1;
								break;
							default:
								iImage = 0;
								break;
						}

						// The status text is the item's own text (column 0); every following
						// sub-item must be added in enumListColumns order.
						ListViewItem lvi = new ListViewItem(dr["fax_status"].ToString().Trim(), iImage);

						// A missing or non-numeric zone value falls back to 0 before the timestamp
						// is wrapped in ServerDateTime.
						if (int.TryParse(dr["modify_timestamp_tz"].ToString(), out offset) == false)
                            offset = 0;

                        ServerDateTime localTime = new ServerDateTime(DateTime.Parse(dr["modify_timestamp"].ToString()), offset);

                        lvi.SubItems.Add(dr["fax_result_id"].ToString());
                        lvi.SubItems.Add(dr["first_name"].ToString().Trim());
                        lvi.SubItems.Add(dr["middle_name"].ToString().Trim());
                        lvi.SubItems.Add(dr["last_name"].ToString().Trim());
                        lvi.SubItems.Add(dr["to_company"].ToString().Trim());
                        lvi.SubItems.Add(dr["to_name"].ToString().Trim());
                        lvi.SubItems.Add(dr["to_fax"].ToString().Trim());
                        // Date and time are shown from the ServerDateTime built with the row's
                        // zone value, and the time carries that zone's abbreviation.
                        lvi.SubItems.Add(localTime.ToString("d"));
                        lvi.SubItems.Add(String.Format("{0} {1}", localTime.ToString("t"), localTime.Abbreviation));
                        // Underscores in doc_type become spaces for display. ResendFax reverses
                        // this before parsing the type, and lvResults_Click matches both
                        // spellings.
                        lvi.SubItems.Add(dr["doc_type"].ToString().Trim().Replace('_', ' '));
                        lvi.SubItems.Add(dr["location_name"].ToString().Trim());
                        lvi.SubItems.Add(dr["to_comments"].ToString().Trim());
                        // The user column joins the second first_name and last_name columns of the
                        // query, those of the fax's user rather than the patient's.
                        lvi.SubItems.Add(dr["first_name1"].ToString().Trim() + " " + dr["last_name1"].ToString().Trim());
                        lvi.SubItems.Add(dr["doc_id"].ToString().Trim());
                        lvi.SubItems.Add(dr["toll_ind"].ToString().Trim());
                        lvi.SubItems.Add(dr["area_code_rules_ind"].ToString().Trim());
                        lvi.SubItems.Add(dr["coverpage_ind"].ToString().Trim());
                        lvi.SubItems.Add(dr["failure_reason"].ToString().Trim());

                        // The Tag holds the time without the zone abbreviation, separate from the
                        // displayed text.
                        lvi.SubItems[(int)enumListColumns.Time].Tag = localTime.ToString("t");

                        lvResults.Items.Add(lvi);
						lvi = null;
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load results.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (database != null)
					database.Dispose();

				lvResults.EndUpdate();
				// The list was cleared, so no row is selected any more; Resend stays off until a
				// row is clicked again.
				cmdResend.Enabled = false;
			}
		}

		/// <summary>
		/// Adds the filter parameters to the list passed in and returns the matching WHERE text;
		/// the two are built from the same conditions so every placeholder has a value. The
		/// practice filter is always present, and the other conditions appear only when a filter is
		/// set. Name filters are prefix LIKE matches.
		/// </summary>
		private string BuildWhereClause(List<SmartParam> parameters)
		{
			// Nine slots, one per possible condition; an unused slot is filled with an empty
			// string.
			string szClause = "WHERE {0}{1}{2}{3}{4}{5}{6}{7}{8}";

			try
			{
				// The practice condition is always present, so the clause never consists of WHERE
				// alone with this code.
				parameters.Add(new SmartParam("@practice_id", msPracticeID));

				// "%" is the ID of the <All Users> and <All Locations> entries and means no filter
				// on that field.
				if (((ComboItem)cboUser.SelectedItem).ID != "%")
					parameters.Add(new SmartParam("@user_id", ((ComboItem)cboUser.SelectedItem).ID));

				if (((ComboItem)cboLocation.SelectedItem).ID != "%")
					parameters.Add(new SmartParam("@location_id", ((ComboItem)cboLocation.SelectedItem).ID));

				if (cboType.SelectedItem.ToString() != "All")
					parameters.Add(new SmartParam("@doc_type", cboType.SelectedItem.ToString()));

				if (cboStatus.SelectedItem.ToString() != "All")
					parameters.Add(new SmartParam("@fax_status", cboStatus.SelectedItem.ToString()));

				// Example: typing Sm*th gives the parameter Sm%th%, which matches last names that
				// start with Sm and later contain th.
				if (txtFirst.Text != string.Empty)
					parameters.Add(new SmartParam("@first_name", SafeString(txtFirst.Text) + "%"));

				if (txtMiddle.Text != string.Empty)
					parameters.Add(new SmartParam("@middle_name", SafeString(txtMiddle.Text) + "%"));

				if (txtLast.Text != string.Empty)
					parameters.Add(new SmartParam("@last_name", SafeString(txtLast.Text) + "%"));

				// Example: all users, one location, type All, a chosen status and the date range
				// on give: WHERE f.practice_id = @practice_id AND l.location_id = @location_id AND
				// f.fax_status = @fax_status AND (f.modify_timestamp > @StartDate AND
				// f.modify_timestamp < @EndDate ).
				szClause = string.Format(szClause
										 , "f.practice_id = @practice_id AND "
										 , ((ComboItem)cboUser.SelectedItem).ID == "%" ? "" : "f.user_id = @user_id AND "
										 , ((ComboItem)cboLocation.SelectedItem).ID == "%" ? "" : "l.location_id = @location_id AND "
										 , cboType.SelectedItem.ToString() == "All" ? "" : "f.doc_type = @doc_type AND "
										 , cboStatus.SelectedItem.ToString() == "All" ? "" : "f.fax_status = @fax_status AND "
										 , txtFirst.Text == string.Empty ? "" : "p.first_name like @first_name AND "
										 , txtMiddle.Text == string.Empty ? "" : "p.middle_name like @middle_name AND "
										 , txtLast.Text == string.Empty ? "" : "p.last_name like @last_name AND "
										 , chkDateRange.Checked ? "(f.modify_timestamp > @StartDate AND f.modify_timestamp < @EndDate )" : "");

				// Each condition except the date one ends in "AND ", so when the date range is off
				// the last condition leaves a trailing AND that has to be removed.
				if (szClause.EndsWith("AND "))
					szClause = szClause.TrimEnd("AND ".ToCharArray());

				if (szClause.EndsWith("WHERE "))
					szClause = szClause.TrimEnd("WHERE ".ToCharArray());
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to build where clause.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

			return szClause;
		}

		/// <summary>
		/// Returns a date condition with the dates written as text into the SQL, spanning the whole
		/// first and last day and ending in "AND ". For StartDate S and EndDate E it yields
		/// "(f.modify_timestamp &gt; 'S 00:00:00.000' AND f.modify_timestamp &lt; 'E 23:59:59.000')
		/// AND ".
		/// </summary>
		private string DateBetween(string StartDate, string EndDate)
		{
			return string.Format("(f.modify_timestamp > '{0} 00:00:00.000' AND f.modify_timestamp < '{1} 23:59:59.000') AND ", StartDate, EndDate);
		}

		/// <summary>
		/// Requeues the selected failed fax in four steps, each of which stops on error with a
		/// message: copy the stored files back into the queue folder, delete the queued .fmf file,
		/// mark the fax PENDING, and write a new .fmi file if none was copied. The button that
		/// calls this is enabled only after lvResults_Click approves a selected row.
		/// </summary>
		private void ResendFax()
		{
			// All values come from the selected list item, including its hidden columns, so the
			// item's sub-items must still be in enumListColumns order.
			string szUniqueID = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.UniqueID].Text;
			string szDocID = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.DocID].Text;
			// The displayed type had underscores turned into spaces, so they are put back before
			// parsing. Example: ICS Image becomes ICS_Image.
			string szType = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Type].Text.Replace(' ', '_');
			bool bFoundFile = true;
			int  fileCount = 0;

			enumFaxFileType eFileType = enumFaxFileType.RPT;

			try
			{
				// FaxQueuePath is joined to file names by plain concatenation below, so it must
				// end with a path separator.
				if (Directory.Exists(mtPreferences.FaxQueuePath) == false)
				{
					MessageBox.Show(string.Format("Unable to find the Fax Queue Path: {0}\n Please check to make sure it exists.", mtPreferences.FaxQueuePath), "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Error);
					return;
				}

				// The fax type decides which file extension to look for, first in the Sent
				// subfolder and then in Failed. It also sets the document type written into the
				// info file.
				switch ((enumFaxType)Enum.Parse(typeof(enumFaxType), szType, true))
				{

                    case enumFaxType.Medication:
                    case enumFaxType.Accessory:
                    case enumFaxType.Eyeglass:
                    case enumFaxType.Contact:
                        if ((bFoundFile = FindFile(szUniqueID + ".rpt", "Sent", out fileCount)) == false)
						    bFoundFile = FindFile(szUniqueID + ".rpt", "Failed", out fileCount);

                        eFileType = enumFaxFileType.RPT;
                        break;
                    case enumFaxType.Report:
                        // A Report is looked up first as an .rpt file. If none is found, it jumps
                        // to the Document case and is looked up as a .pdf, which also sets the PDF
                        // file type.
                        if ((bFoundFile = FindFile(szUniqueID + ".rpt", "Sent", out fileCount)) == false)
                            bFoundFile = FindFile(szUniqueID + ".rpt", "Failed", out fileCount);

                        if (bFoundFile == false)
                            goto case enumFaxType.Document;

                        eFileType = enumFaxFileType.RPT;
                        break;

					case enumFaxType.Note:
						if ((bFoundFile = FindFile(szUniqueID + ".rtf", "Sent", out fileCount)) == false)
							bFoundFile = FindFile(szUniqueID + ".rtf", "Failed", out fileCount);

						eFileType = enumFaxFileType.RTF;
						break;
                    case enumFaxType.Document:
					case enumFaxType.Image:
                    case enumFaxType.ICS_Image:
                    case enumFaxType.External_Doc:
						if ((bFoundFile = FindFile(szUniqueID + ".pdf", "Sent", out fileCount)) == false)
							bFoundFile = FindFile(szUniqueID + ".pdf", "Failed", out fileCount);

						eFileType = enumFaxFileType.PDF;
						break;

					case enumFaxType.PatEducation:
						if ((bFoundFile = FindFile(szUniqueID + ".html", "Sent", out fileCount)) == false)
							bFoundFile = FindFile(szUniqueID + ".html", "Failed", out fileCount);

						eFileType = enumFaxFileType.HTML;
						break;

					case enumFaxType.MultiDocument:
						// A multi-document fax is stored as several files named with the ID
						// followed by anything. fileCount gives the number of non-.fmi files
						// copied and later becomes FaxDocumentCount.
						if ((bFoundFile = FindFile(szUniqueID + "*.*", "Sent", out fileCount)) == false)
							bFoundFile = FindFile(szUniqueID + "*.*", "Failed", out fileCount);

						eFileType = enumFaxFileType.MULTI;
						break;
					case enumFaxType.Lab_Results:
						if ((bFoundFile = FindFile(szUniqueID + ".rpt", "Sent", out fileCount)) == false)
							bFoundFile = FindFile(szUniqueID + ".rpt", "Failed", out fileCount);

						eFileType = enumFaxFileType.RPT;
						break; 
                    case enumFaxType.Order_Req:
                    case enumFaxType.Imm_Summary:
						if ((bFoundFile = FindFile(szUniqueID + ".pdf", "Sent", out fileCount)) == false)
							bFoundFile = FindFile(szUniqueID + ".pdf", "Failed", out fileCount);

						eFileType = enumFaxFileType.PDF;
						break;

					default:
						MessageBox.Show("Unable to determine file type.", "Unable to resend fax.", MessageBoxButtons.OK, MessageBoxIcon.Error);
						bFoundFile = false;
						break;
				}
			}
			catch // Something happened and we probably don't have permission to look around
			{
				MessageBox.Show("Unable to access the Fax Queue folder. \n Contact your system administrator to ensure that you have permission to accees it.", "Unable to resend fax.", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			if (bFoundFile == false)
			{
				MessageBox.Show("Unable to find a faxable file. This item cannot be resent.", "Unable to find file", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			try
			{
				// A leftover .fmf for this fax is deleted before the requeue; failing to delete it
				// stops the resend.
				if (File.Exists(mtPreferences.FaxQueuePath + szUniqueID + ".fmf") == true)
					File.Delete(mtPreferences.FaxQueuePath + szUniqueID + ".fmf");
			}
			catch
			{
				MessageBox.Show(string.Format("Unable to delete file file: \n {0} \n Contact your system administrator to ensure that you have permission to access and delete files in the Fax Queue folder.", mtPreferences.FaxQueuePath + szUniqueID + ".fmf"), "Unable to resend fax.", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			try
			{
				// The info file is written only when the database update succeeded. An .fmi
				// already copied back by FindFile is reused and not overwritten.
				if (UpdateFaxStatus(szUniqueID) == true)
				{
					if (File.Exists(mtPreferences.FaxQueuePath + szUniqueID + ".fmi") == false)
					{
						FaxInfoFile fif = new FaxInfoFile();

						fif.FaxId = szUniqueID;
						fif.CoverPage = mtPreferences.FaxCoverPageFileName;
						fif.DocumentType = eFileType;
                        // Toll, area code and cover page flags come from hidden columns holding Y
                        // or N; any other value counts as false.
                        fif.UseCoverPage = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.CoverpageInd].Text.ToUpper() == "Y" ? true : false;

						if ((enumFaxType)Enum.Parse(typeof(enumFaxType), szType, true) == enumFaxType.MultiDocument)
						{
							// Only multi-document faxes record how many document files were
							// copied.
							fif.FaxDocumentCount = fileCount;
						}

                        fif.UserId = msUserID;
						fif.FromEnterpriseName = msFromEnterpriseName;
						fif.FromUserName = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.User].Text;
						fif.ToCompany= lvResults.SelectedItems[0].SubItems[(int)enumListColumns.ToCompany].Text;
						fif.ToName = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.ToName].Text;
						fif.ToFax = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.ToFax].Text;
						fif.ToComments = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Comments].Text;
						fif.DialAreaCode = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.TollInd].Text.ToUpper() == "Y" ? true : false;
						fif.UseAreaCode = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.AreaCodeRules].Text.ToUpper() == "Y" ? true : false;
						fif.PatientRecordID = szDocID;
                        fif.PatientRecordType = (enumFaxType)Enum.Parse(typeof(enumFaxType), szType, true);
						fif.Write(mtPreferences.FaxQueuePath);
					}
				}
			}
			catch
			{
				MessageBox.Show(string.Format("Unable to create fmi file file: \n {0} \n Contact your system administrator to ensure that you have permission to access and delete files in the Fax Queue folder.", mtPreferences.FaxQueuePath + szUniqueID + ".fmi"), "Unable to resend fax.", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}
		}

		/// <summary>
		/// Marks one fax PENDING in three places: the cached row in sdtResults, the selected list
		/// item, and the fax_result table inside a transaction. A failure in the update block rolls
		/// back and returns false, so ResendFax skips writing the info file.
		/// </summary>
		private bool UpdateFaxStatus(string UniqueID)
		{
			DatabaseClient database = null;

			try
			{
				database = new DatabaseClient(InstanceMgr.ProcessInstance);

				if (database != null)
				{
					try
					{
                        ServerDateTime stdtLocal = new ServerDateTime();

                        // Find works by fax_result_id because LoadStatuses set that column as the
                        // primary key.
                        sdtResults.Find(UniqueID)["fax_status"] = "PENDING";
                        sdtResults.Find(UniqueID)["modified_by"] = msUserID;
                        sdtResults.Find(UniqueID)["modify_timestamp"] = SmartValue.GetDate();
                        sdtResults.Find(UniqueID)["modify_timestamp_tz"] = stdtLocal.ReferenceId;

						// The selected item must be the fax being updated, since the display is
						// changed through SelectedItems[0].
						lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Status].Text = "PENDING";
                        lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Date].Text = stdtLocal.ToString("d");
                        lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Time].Text = String.Format("{0} {1}", stdtLocal.ToString("t"), stdtLocal.Abbreviation);
                        // Index 0 is the pending image loaded first in LoadImages.
                        lvResults.SelectedItems[0].ImageIndex = 0;
                        
                        // The cached row and the list item are changed before the transaction
                        // begins. A rollback undoes only the database statement, not what is shown
                        // on screen.
                        database.BeginSmartTransaction();
                        
                        // Update and save
						database.ExecuteNonQuery("UPDATE fax_result SET fax_status = 'PENDING', modified_by = p01, modify_timestamp = getdate(), modify_timestamp_tz = p02 WHERE fax_result_id = p03", new SmartParam("p01", msUserID), new SmartParam("p02", new ServerDateTime().ReferenceId), new SmartParam("p03", UniqueID));
						database.CommitSmartTransaction();
					}
					catch
					{
						database.RollbackSmartTransaction();
						MessageBox.Show("Unable to update database", "Unable to resend fax.", MessageBoxButtons.OK, MessageBoxIcon.Error);
						return false;
					}
				}
			}
			catch (Exception ex)
			{
                Utility.CatchHandler(ex, string.Empty);
			}
			finally
			{
				if (database != null)
					database.Dispose();
			}

			return true;
		}

		/// <summary>
		/// Prepares one name filter for LIKE by turning each * into the % wildcard.
		/// BuildWhereClause then appends a % to make it a prefix match.
		/// </summary>
		private string SafeString(string criteria)
		{
			try
			{
				string szCriteria = criteria.Trim();

				if (szCriteria != string.Empty)
				{
					// An input that is blank after trimming is returned as an empty string.
					szCriteria = criteria.Replace("*", "%");
				}

				return szCriteria;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// Reads this user's dialog rows from user_pref and applies each one it finds: size as
		/// "width|height", date range as "days|months|kind", columns as "index:display:width;"
		/// entries, the auto-search flag, and the auto-search filters as
		/// "user|location|type|status". Missing rows leave the defaults set below.
		/// </summary>
		private void LoadSettings()
		{
			string		szValue = string.Empty,
                        szRangeValue = string.Empty;
			SmartDataTable sdt = null;
			SmartParam sp1 = null,
					   sp2 = null,
					   sp3 = null,
					   sp4 = null,
					   sp5 = null,
					   sp6 = null,
					   sp7 = null,
					   sp8 = null;
			// Defaults are used when a value is not saved: the form's minimum size, 7 days and 1
			// month.
			int  iWidth = MinimumSize.Width,
				 iHeight = MinimumSize.Height,
				 iDays = DEFAULT_SEARCH_DAYS,
				 iMonths = DEFAULT_SEARCH_MONTHS;
			SmartRow srDimensions = null,
					 srRange = null,
					 srOrders = null,
					 srAutoSearch = null,
					 srAutoParams = null;
			string[] sColumns = null;
			string[] sControls = null;

			DatabaseClient database = null;

			#region Initializations

			try
			{
				database = new DatabaseClient(InstanceMgr.ProcessInstance);

				if (database != null)
				{
					sp1 = new SmartParam("@user_id", msUserID);
					sp2 = new SmartParam("@enterprise_id", msEnterpriseID);
					sp3 = new SmartParam("@practice_id", msPracticeID);
					sp4 = new SmartParam("@Size", FAX_STATUS_DIALOG_SIZE);
					sp5 = new SmartParam("@Range", FAX_STATUS_DATE_RANGE);
					sp6 = new SmartParam("@corder", FAX_STATUS_COLUMN_SETTINGS);
					sp7 = new SmartParam("@autosearch", FAX_STATUS_AUTO_SEARCH);
					sp8 = new SmartParam("@asp", FAX_STATUS_AUTO_SEARCH_PARAMETERS);

					// Five named parameters fill the five item_name placeholders so that one query
					// fetches every setting.
					string szSQL = "SELECT enterprise_id, practice_id, user_id, item_name, item_value FROM user_pref WHERE user_id = @user_id AND practice_id = @practice_id AND enterprise_id = @enterprise_id AND item_name = @Size OR item_name = @Range OR item_name = @corder OR item_name = @autosearch OR item_name = @asp";

					sdt = new SmartDataTable(szSQL, database, sp1, sp3, sp2, sp4, sp5, sp6, sp7, sp8);

					// Each setting is looked up by enterprise, practice, user and item name; a
					// null result means that setting was never saved.
					srDimensions = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_DIALOG_SIZE);
					srRange = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_DATE_RANGE);
					srOrders = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_COLUMN_SETTINGS);
					srAutoSearch = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_AUTO_SEARCH);
					srAutoParams = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_AUTO_SEARCH_PARAMETERS);

					// Example: a saved "800|500" gives a width of 800 and a height of 500; an
					// empty part keeps the default.
					if (srDimensions != null)
					{
						szValue = ((NGValue)srDimensions["item_value"]).Value.ToString();
						string[] x = szValue.Split('|');

						if (x.Length > 0)
						{
							if (x[0] != string.Empty)
								iWidth = int.Parse(x[0]);

							if (x[1] != string.Empty)
								iHeight = int.Parse(x[1]);
						}
					}

					// Example: "14|2|MONTH" sets the day spinner to 14, the month spinner to 2 and
					// selects the month option. Older values with only two parts leave the kind
					// empty, which selects the day option.
					if (srRange != null)
					{
						szValue = ((NGValue)srRange["item_value"]).Value.ToString();
						string[] x = szValue.Split('|');

						if (x.Length > 0)
						{
							if (x[0] != string.Empty)
								iDays = int.Parse(x[0]);

							if (x[1] != string.Empty)
								iMonths = int.Parse(x[1]);

							if (x.Length > 2 && x[2] != string.Empty)
								szRangeValue = x[2].ToString();
						}
					}

					// The size is applied even with no saved row, which sets the form to its
					// minimum size.
					Size = new System.Drawing.Size(iWidth, iHeight);

					updDays.Value = iDays;
					updMonths.Value = iMonths;
					
					// Checking a radio button here fires its CheckedChanged handler, so the
					// matching spinner or date pickers become enabled.
					switch (szRangeValue.ToUpper())
					{
						case "DATE":
							rbnBetween.Checked = true;
							break;
						case "MONTH":
							rbnMonth.Checked = true;
							break;
                        case "DAY":
						default:
							rbnDay.Checked = true;
							break;
					}

					// Example: the entry 3:5:120 shows column 3 at display position 5 with a width
					// of 120. The indexes refer to the columns ConfigureListView just created.
					if (srOrders != null)
					{
						sColumns = ((NGValue)srOrders["item_value"]).Value.ToString().Split(';');

						foreach (string s in sColumns)
						{
							if (!string.IsNullOrEmpty(s))
							{
								int iCol = Convert.ToInt32(s.Split(':')[0]);
								int iIndex = Convert.ToInt32(s.Split(':')[1]);
								int iWidthCol = Convert.ToInt32(s.Split(':')[2]);

								lvResults.Columns[iCol].DisplayIndex = iIndex;
								lvResults.Columns[iCol].Width = iWidthCol;
							}
						}
					}

					// The flag is stored as the text of a bool, so it must read True or False for
					// Convert.ToBoolean.
					if (srAutoSearch != null &&
						!string.IsNullOrEmpty(((NGValue)srAutoSearch["item_value"]).Value.ToString()))
					{
						chkAutoSearch.Checked = Convert.ToBoolean(((NGValue)srAutoSearch["item_value"]).Value.ToString());
					}

					// Saved filters are restored only with auto search on, so a plain open keeps
					// the default filters.
					if (srAutoParams != null &&
						chkAutoSearch.Checked == true)
					{
						sControls = ((NGValue)srAutoParams["item_value"]).Value.ToString().Split('|');

						string szUser = sControls[0];
						string szLocation = sControls[1];
						string szType = sControls[2];
						string szStatus = sControls[3];

						// IDs not found in the combo are skipped and leave the current selection;
						// the type and status names must parse as members of their enums.
						FindComboItem(ref cboLocation, szLocation);
						FindComboItem(ref cboUser, szUser);
						cboType.SelectedItem = (enumFaxType)Enum.Parse(typeof(enumFaxType), szType);
						cboStatus.SelectedItem = (enumFaxStatus)Enum.Parse(typeof(enumFaxStatus), szStatus);
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to get settings from database.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (database != null)
					database.Dispose();

				if (sdt != null)
					sdt.Dispose();
			}

			#endregion
		}

		/// <summary>
		/// Runs on FormClosing. It writes the current size, date range, column layout, auto-search
		/// flag and filters into this user's five user_pref rows. A missing row is created and
		/// added, an existing one is changed in place, and a single Update saves all of them.
		/// </summary>
		private void SaveSettings()
		{
			SmartDataTable sdt = null;
			SmartParam sp1 = null,
					   sp2 = null,
					   sp3 = null,
					   sp4 = null,
					   sp5 = null,
					   sp6 = null,
					   sp7 = null,
					   sp8 = null;
			SmartRow srDimensions = null,
					 srRange = null,
					 srOrders = null,
					 srAutoSearch = null,
					 srAutoParams = null;
			bool		bNew1 = false,
						bNew2 = false,
						bNew3 = false,
						bNew4 = false,
						bNew5 = false;
			string		szRange = string.Empty,
				        szOrders = string.Empty;

			DatabaseClient database = null;

			try
			{
				database = new DatabaseClient(InstanceMgr.ProcessInstance);

				if (database != null)
				{
					// The radio choice is stored as DAY, MONTH or DATE, the words LoadSettings
					// switches on.
					if (rbnMonth.Checked) szRange = "MONTH";
					if (rbnDay.Checked) szRange = "DAY";
					if (rbnBetween.Checked) szRange = "DATE";

					// Example: a column at index 2, shown third and 90 wide, adds "2:2:90;". Index
					// is the creation order and DisplayIndex the order on screen after dragging.
					foreach (ColumnHeader ch in lvResults.Columns)
					{
						szOrders += string.Format("{0}:{1}:{2};", ch.Index, ch.DisplayIndex, ch.Width);
					}

					sp1 = new SmartParam("@user_id", msUserID);
					sp2 = new SmartParam("@enterprise_id", msEnterpriseID);
					sp3 = new SmartParam("@practice_id", msPracticeID);
					sp4 = new SmartParam("@Size", FAX_STATUS_DIALOG_SIZE);
					sp5 = new SmartParam("@Range", FAX_STATUS_DATE_RANGE);
					sp6 = new SmartParam("@corder", FAX_STATUS_COLUMN_SETTINGS);
					sp7 = new SmartParam("@autosearch", FAX_STATUS_AUTO_SEARCH);
					sp8 = new SmartParam("@asp", FAX_STATUS_AUTO_SEARCH_PARAMETERS);
					
					#region SmartDataTable Initialization

					string szSQL = "SELECT enterprise_id, practice_id, user_id, item_name, item_value, created_by, modified_by, create_timestamp, modify_timestamp FROM user_pref WHERE user_id = @user_id AND practice_id = @practice_id AND enterprise_id = @enterprise_id AND item_name = @Size OR item_name = @Range OR item_name = @corder OR item_name = @autosearch OR item_name = @asp";

					sdt = new SmartDataTable(szSQL, database, sp1, sp3, sp2, sp4, sp5, sp6, sp7, sp8);

					srDimensions = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_DIALOG_SIZE);
					srRange = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_DATE_RANGE);
					srOrders = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_COLUMN_SETTINGS);
					srAutoSearch = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_AUTO_SEARCH);
					srAutoParams = sdt.Find(msEnterpriseID, msPracticeID, msUserID, FAX_STATUS_AUTO_SEARCH_PARAMETERS);

					// New rows get their key columns and creation audit fields once; the value and
					// modification fields below are set for new and existing rows alike.
					if (srDimensions == null)
					{
						bNew1 = true;
						srDimensions = sdt.NewRow();

						srDimensions["enterprise_id"] = msEnterpriseID;
						srDimensions["practice_id"] = msPracticeID;
						srDimensions["user_id"] = msUserID;
						srDimensions["item_name"] = FAX_STATUS_DIALOG_SIZE;
						srDimensions["created_by"] = msUserID;
						srDimensions["create_timestamp"] = SmartValue.GetDate();
					}

					// The outer Width and Height are stored, which LoadSettings later applies
					// through Size.
					srDimensions["item_value"] = this.Width.ToString() + "|" + this.Height.ToString();
					srDimensions["modify_timestamp"] = SmartValue.GetDate();
					srDimensions["modified_by"] = msUserID;

					if (srRange == null)
					{
						bNew2 = true;
						srRange = sdt.NewRow();

						srRange["enterprise_id"] = msEnterpriseID;
						srRange["practice_id"] = msPracticeID;
						srRange["user_id"] = msUserID;
						srRange["item_name"] = FAX_STATUS_DATE_RANGE;
						srRange["created_by"] = msUserID;
						srRange["create_timestamp"] = SmartValue.GetDate();
					}

					// Example: 7 days, 1 month and the day option are saved as 7|1|DAY.
					srRange["item_value"] = updDays.Value + "|" + updMonths.Value+ "|" + szRange;
					srRange["modify_timestamp"] = SmartValue.GetDate();
					srRange["modified_by"] = msUserID;

					if (srOrders == null)
					{
						bNew3 = true;
						srOrders = sdt.NewRow();

						srOrders["enterprise_id"] = msEnterpriseID;
						srOrders["practice_id"] = msPracticeID;
						srOrders["user_id"] = msUserID;
						srOrders["item_name"] = FAX_STATUS_COLUMN_SETTINGS;
						srOrders["created_by"] = msUserID;
						srOrders["create_timestamp"] = SmartValue.GetDate();
					}

					srOrders["item_value"] = szOrders;
					srOrders["modify_timestamp"] = SmartValue.GetDate();
					srOrders["modified_by"] = msUserID;

					if (srAutoSearch == null)
					{
						bNew4 = true;
						srAutoSearch = sdt.NewRow();

						srAutoSearch["enterprise_id"] = msEnterpriseID;
						srAutoSearch["practice_id"] = msPracticeID;
						srAutoSearch["user_id"] = msUserID;
						srAutoSearch["item_name"] = FAX_STATUS_AUTO_SEARCH;
						srAutoSearch["created_by"] = msUserID;
						srAutoSearch["create_timestamp"] = SmartValue.GetDate();
					}

					srAutoSearch["item_value"] = chkAutoSearch.Checked.ToString();
					srAutoSearch["modify_timestamp"] = SmartValue.GetDate();
					srAutoSearch["modified_by"] = msUserID;

					if (srAutoParams == null)
					{
						bNew5 = true;
						srAutoParams = sdt.NewRow();

						srAutoParams["enterprise_id"] = msEnterpriseID;
						srAutoParams["practice_id"] = msPracticeID;
						srAutoParams["user_id"] = msUserID;
						srAutoParams["item_name"] = FAX_STATUS_AUTO_SEARCH_PARAMETERS;
						srAutoParams["created_by"] = msUserID;
						srAutoParams["create_timestamp"] = SmartValue.GetDate();
					}

					// szRange is reused for the auto-search filters. The combo IDs and the enum
					// names are written in the order LoadSettings splits them back.
					szRange = string.Format("{0}|{1}|{2}|{3}", 
						((ComboItem)cboUser.SelectedItem).ID, 
						((ComboItem)cboLocation.SelectedItem).ID, 
						cboType.SelectedValue.ToString(), 
						cboStatus.SelectedValue.ToString());

					srAutoParams["item_value"] = szRange;
					srAutoParams["modify_timestamp"] = SmartValue.GetDate();
					srAutoParams["modified_by"] = msUserID;

					#endregion

					// Only new rows are added to the table; rows found earlier are already in it
					// and are saved by Update as changed rows.
					if (bNew1) sdt.Add(srDimensions);
					if (bNew2) sdt.Add(srRange);
					if (bNew3) sdt.Add(srOrders);
					if (bNew4) sdt.Add(srAutoSearch);
					if (bNew5) sdt.Add(srAutoParams);

					sdt.Update();
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to save settings to database.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (database != null)
					database.Dispose();

				if (sdt != null)
					sdt.Dispose();
			}
		}

		/// <summary>
		/// Fills the status image list in a fixed order: pending at 0, failed at 1, sent at 2.
		/// LoadStatuses and UpdateFaxStatus pick icons by these indexes.
		/// </summary>
		private void LoadImages()
		{
			Assembly assm = null;

			try
			{
				assm = Assembly.GetExecutingAssembly();
				// Magenta is passed as the transparent color, so those pixels do not show in the
				// list.
				imglstMain.Images.Add(new Bitmap(assm.GetManifestResourceStream("GalraNo.Dialogs.Res.Pending.bmp")), Color.Magenta);
				imglstMain.Images.Add(new Bitmap(assm.GetManifestResourceStream("GalraNo.Dialogs.Res.Failed.bmp")), Color.Magenta);
				imglstMain.Images.Add(new Bitmap(assm.GetManifestResourceStream("GalraNo.Dialogs.Res.Sent.bmp")), Color.Magenta);
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load images.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (assm != null)
					assm = null;
			}
		}

        /// <summary>
        /// Searches the given sub-folder of the fax queue folder set in the preferences for matching files
        /// and copies any matches to the fax queue folder.
        /// </summary>
		private bool FindFile(string FileName, string subQueue, out int fileCount)
		{
            // fileCount is reset first so callers see 0 whenever no file is copied or an error is
            // caught.
            fileCount = 0;

			bool bSuccess = false;

			try
			{
				// Example: a queue path ending in a separator, with subQueue Sent, searches the
				// Sent subfolder for FileName, which may hold wildcards.
				if (Directory.Exists(mtPreferences.FaxQueuePath + subQueue + "\\") == true)
				{
					string[] sFiles = Directory.GetFiles(mtPreferences.FaxQueuePath + subQueue + "\\", FileName);

					if (sFiles.Length > 0)
					{
						string szFMI = string.Empty;

						foreach (string f in sFiles)
						{
							FileInfo fi = new FileInfo(f);

							// An .fmi match is held back and copied only after at least one
							// document was copied. With several .fmi matches, the last one is
							// kept.
							if (fi.Extension.ToLower() == ".fmi") // Don't copy this now!
							{
								szFMI = f;
							}
							else
							{
								// Existing files of the same name in the queue folder are
								// overwritten.
								File.Copy(f, mtPreferences.FaxQueuePath + new FileInfo(f).Name, true);
                                fileCount++;
							}
						}

                        // The .fmi is copied only along with real documents, so a folder holding
                        // just an .fmi counts as not found.
                        if (string.IsNullOrEmpty(szFMI) == false && fileCount > 0)
						{
							File.Copy(szFMI, mtPreferences.FaxQueuePath + new FileInfo(szFMI).Name, true);	
						}

                        // Success means at least one non-.fmi file reached the queue folder.
                        if (fileCount > 0)
						{
							bSuccess = true;
						}
					}
				}
			}
			catch (Exception ex)
			{
				Utility.ShowMessageBox(ex.Message, string.Format("Unable to find {0}.", FileName), MessageBoxIcon.Error);
			}

			return bSuccess;
		}

		/// <summary>
		/// Selects the first item whose ComboItem ID equals Value and leaves the selection
		/// unchanged when none match. Every item in the combo must be a ComboItem, or the cast
		/// throws.
		/// </summary>
		private void FindComboItem(ref ComboBox Combo, string Value)
		{
			for (int i = 0; i < Combo.Items.Count; i++)
			{
				if (((ComboItem)Combo.Items[i]).ID == Value)
				{
					// found the person or control they were looking for
					Combo.SelectedItem = (ComboItem)Combo.Items[i];
					return;
				}
			}
		}

		#region Event Handlers

		#region Form Events

		/// <summary>
		/// Settings are saved on every close, whether through the Close button or the window frame.
		/// </summary>
		private void StatusDialog_FormClosing(object sender,
			System.Windows.Forms.FormClosingEventArgs e)
		{
			SaveSettings();
		}

		/// <summary>
		/// Setup waits until Load so callers can set the public properties after construction.
		/// </summary>
		private void StatusDialog_Load(object sender, System.EventArgs e)
		{
			InitializeForm();
		}

		#endregion

		#region Controls

		private void cmdClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Also wired to the user combo, so after load a change of user text reruns the search.
		/// </summary>
		private void cboUser_TextChanged(object sender, System.EventArgs e)
		{
			if (mbLoaded == true)
				LoadStatuses();
		}

		private void cboLocation_TextChanged(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Disabling the group disables every range control inside it, and LoadStatuses then
		/// ignores the dates.
		/// </summary>
		private void chkDateRange_CheckedChanged(object sender, System.EventArgs e)
		{
			grpDateRange.Enabled = chkDateRange.Checked;
		}

		/// <summary>
		/// The pickers are editable only while Between is chosen; the other options take their
		/// dates from the spinners and the server clock.
		/// </summary>
		private void rbnBetween_CheckedChanged(object sender, System.EventArgs e)
		{
			dtpEnd.Enabled = rbnBetween.Checked;
			dtpStart.Enabled = rbnBetween.Checked;
		}

		private void rbnMonth_CheckedChanged(object sender, System.EventArgs e)
		{
			updMonths.Enabled = rbnMonth.Checked;
		}

		private void rbnDay_CheckedChanged(object sender, System.EventArgs e)
		{
			updDays.Enabled = rbnDay.Checked;
		}

		/// <summary>
		/// The mbLoaded check keeps a click before setup finishes from searching.
		/// </summary>
		private void cmdSearch_Click(object sender, System.EventArgs e)
		{
			if (mbLoaded == true)
				LoadStatuses();
		}

		/// <summary>
		/// A click on the sorted column flips its order. A click on any other column sorts that
		/// column ascending.
		/// </summary>
		private void lvResults_ColumnClick(object sender, ColumnClickEventArgs e)
		{
			if (e.Column == lvwColumnSorter.SortColumn)
			{
				if (lvwColumnSorter.Order == SortOrder.Ascending)
				{
					lvwColumnSorter.Order = SortOrder.Descending;
				}
				else
				{
					lvwColumnSorter.Order = SortOrder.Ascending;
				}
			}
			else
			{
				lvwColumnSorter.SortColumn = e.Column;
				lvwColumnSorter.Order = SortOrder.Ascending;
			}

			lvResults.Sort();
		}

		/// <summary>
		/// Shared by the user, status, location and type combos, so any filter change after load
		/// starts a new search.
		/// </summary>
		private void cboUser_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (mbLoaded == true)
				this.LoadStatuses();
		}

		/// <summary>
		/// Enables Resend only for a FAILED row when a queue path is set and the user has the
		/// permission for that row's fax type. Any other row turns it off.
		/// </summary>
		private void lvResults_Click(object sender, System.EventArgs e)
		{
            if (lvResults.SelectedItems[0].Text.ToUpper() == "FAILED" && mtPreferences.FaxQueuePath != string.Empty)
			{
				// Type text is shown with spaces instead of underscores, so some cases list both
				// spellings.
				switch (lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Type].Text.ToUpper())
				{
					case "ACCESSORY":
						cmdResend.Enabled = this.mtSecuritySettings.FaxAccessory;
						break;
					case "CONTACT":
						cmdResend.Enabled = this.mtSecuritySettings.FaxContact;
						break;
					case "DOCUMENT":
						cmdResend.Enabled = this.mtSecuritySettings.FaxDocument;
						break;
					case "EYEGLASS":
						cmdResend.Enabled = this.mtSecuritySettings.FaxEyeglass;
						break;
					case "MEDICATION":
						cmdResend.Enabled = this.mtSecuritySettings.FaxMedication;
						break;
					case "NOTE":
						cmdResend.Enabled = this.mtSecuritySettings.FaxNote;
						break;
					case "PATEDUCATION":
						cmdResend.Enabled = this.mtSecuritySettings.FaxPatientEducation;
						break;
					// Reports share the image permission, as they do in CheckFaxPermission.
					case "IMAGE": case "ICS_IMAGE": case "REPORT": case "ICS IMAGE":
						cmdResend.Enabled = this.mtSecuritySettings.FaxImage;
						break;
					case "MULTIDOCUMENT":
						// A multi-document fax needs permission for every document type it
						// contains.
						cmdResend.Enabled = CheckPermissionForMultiDocumentFax();

						break;
					case "ORDER_REQ": case "LAB_RESULTS": case "IMM_SUMMARY": case "ORDER REQ": case "LAB RESULTS": case "IMM SUMMARY":
						cmdResend.Enabled = this.mtSecuritySettings.FaxLabOrders;
						break;
                    case "EXTERNAL_DOC": case "EXTERNAL DOC":
                        cmdResend.Enabled = this.mtSecuritySettings.FaxExternalDoc;
                        break;
					default:
						cmdResend.Enabled = false;
						break;
				}
			}
			else
			{
				cmdResend.Enabled = false;
			}
		}

		/// <summary>
		/// Maps a fax type to the permission flag that allows faxing it. Types without a listed
		/// flag, MultiDocument included, are refused.
		/// </summary>
		private bool CheckFaxPermission(enumFaxType faxType)
		{
			bool canRead = false;

			switch (faxType)
			{
				case enumFaxType.Accessory:
					canRead = this.mtSecuritySettings.FaxAccessory;
					break;
				case enumFaxType.Contact:
					canRead = this.mtSecuritySettings.FaxContact;
					break;
				case enumFaxType.Document:
					canRead = this.mtSecuritySettings.FaxDocument;
					break;
				case enumFaxType.Eyeglass:
					canRead = this.mtSecuritySettings.FaxEyeglass;
					break;
				case enumFaxType.Medication:
					canRead = this.mtSecuritySettings.FaxMedication;
					break;
				case enumFaxType.Note:
					canRead = this.mtSecuritySettings.FaxNote;
					break;
				case enumFaxType.PatEducation:
					canRead = this.mtSecuritySettings.FaxPatientEducation;
					break;
                case enumFaxType.Image:
                case enumFaxType.ICS_Image:
                case enumFaxType.Report:
					canRead = this.mtSecuritySettings.FaxImage;
					break;
                case enumFaxType.External_Doc:
                    canRead = this.mtSecuritySettings.FaxExternalDoc;
                    break;
                case enumFaxType.Order_Req:
                case enumFaxType.Lab_Results:
                case enumFaxType.Imm_Summary:
					canRead = this.mtSecuritySettings.FaxLabOrders;
					break;
				default:
					canRead = false;
					break;
			}

			return canRead;
		}

        /// <summary>
        /// gets the documents in the multidocument fax from the fax_xref table, first sets 'canRead' to true, then loops through the documents,
        /// calling CheckFaxPermission for each.  CheckFaxPermisisons looks at this.mtSecuritySettings to see if the user can access the
        /// settings for that particular document
        /// </summary>
		private bool CheckPermissionForMultiDocumentFax()
		{
			bool canRead = false;
			string szID = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.UniqueID].Text;
            // Starts at 1 and is replaced by the real row count once the query runs.
            documentCount = 1;

            string szSQL = "SELECT fax_result_id, fax_id, doc_id, doc_type, enc_id FROM fax_xref WHERE fax_result_id = @fax_result_id ORDER BY fax_id";
            using (DatabaseClient database = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
				if (database != null)
				{
					// canRead starts true, so a fax with no fax_xref rows is allowed.
					canRead = true;
					SmartParam sp1 = new SmartParam("@fax_result_id", szID);
					SmartDataTable sdt = new SmartDataTable(szSQL, database, sp1);
                    documentCount = sdt.Count;


					foreach (SmartRow sr in sdt)
					{
                        // The loop stops at the first document type the user may not fax, leaving
                        // canRead false.
                        if ((canRead = CheckFaxPermission((enumFaxType)Enum.Parse(typeof(enumFaxType), sr["doc_type"].ToString()))) == false)
							break;
					}

					sdt.Dispose();
				}
            }

            return canRead;
		}

		private void cmdResend_Click(object sender, System.EventArgs e)
		{
			ResendFax();
		}

		/// <summary>
		/// Ctrl+Shift+C copies the hidden Unique ID of the selected fax. Ctrl+Shift+R, after
		/// confirmation, rebuilds the default columns; because that also clears the items, the
		/// results disappear until the next search.
		/// </summary>
		private void lvResults_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Shift && e.Control && e.KeyCode == Keys.C)
			{
				if (lvResults.SelectedItems.Count > 0)
				{
					Clipboard.Clear();
					Clipboard.SetText(lvResults.SelectedItems[0].SubItems[(int)enumListColumns.UniqueID].Text);
				}
			}
			else if (e.Shift && e.Control && e.KeyCode == Keys.R) // Reset columns
			{
				if (MessageBox.Show("Are you sure you want to reset your columns?", "Reset Fax Status Columns", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
				{
					this.ConfigureListView();
				}
			}
		}

		/// <summary>
		/// Blocks resizing of the fixed-width columns, hidden ones included, so a zero-width column
		/// cannot be dragged open. Name, recipient, location, comments, user and failure reason
		/// columns stay resizable.
		/// </summary>
		private void lvResults_ColumnWidthChanging(Object sender, ColumnWidthChangingEventArgs e)
		{
			switch (e.ColumnIndex)
			{
				case (int)enumListColumns.Status: // Status
				case (int)enumListColumns.UniqueID: // ID
				case (int)enumListColumns.Date: // Date
				case (int)enumListColumns.Time: // Time
				case (int)enumListColumns.Type: // Type
				case (int)enumListColumns.DocID: // DocID
				case (int)enumListColumns.TollInd: // TollInd
				case (int)enumListColumns.AreaCodeRules: // AreaCodeRules
				case (int)enumListColumns.CoverpageInd: // CoverpageInd
					// Along with cancelling, the width is reset to the current one so the column
					// keeps its size.
					e.Cancel = true;
					e.NewWidth = lvResults.Columns[e.ColumnIndex].Width;
					break;
				case (int)enumListColumns.Location: // Location
					break;
				case (int)enumListColumns.Comments: // Comments
					break;
				case (int)enumListColumns.User: // User
					break;
				default:
					break;
			}

		}

		/// <summary>
		/// Changes only the displayed text of two enum members to spaced names, while SelectedItem
		/// still holds the enum value.
		/// </summary>
		private void cboType_Format(object sender, ListControlConvertEventArgs e)
		{
			if (e.Value is enumFaxType && (enumFaxType)e.Value == enumFaxType.ICS_Image)
			{
				e.Value = "ICS Image";
			}
            else if (e.Value is enumFaxType && (enumFaxType)e.Value == enumFaxType.External_Doc)
            {
                e.Value = "External Doc";
            }
		}

		#endregion
	
		#endregion
	}
}
