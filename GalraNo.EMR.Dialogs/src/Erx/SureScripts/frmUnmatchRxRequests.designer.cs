using System.Drawing;
using System.Windows.Forms;
namespace GalraNo.Erx.SureScripts
{
    partial class frmUnmatchRxRequests
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private ListView lvUnmatchedItems;
        private ColumnHeader columnHeader2;
        private GalraNo.Controls.GradientPanel gradientPanel1;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel toolStripStatusLabel1;
        private ColumnHeader columnHeader5;
        private ColumnHeader columnHeader4;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader3;
        private GalraNo.Controls.GradientPanel gradientPanel2;
        private GalraNo.Controls.GradientPanel gradientPanel3;
        private System.Windows.Forms.Label lblPharmacySentFrom;
        private System.Windows.Forms.Label lblProviderSentTo;
        private System.Windows.Forms.Label lblFrom;
        private System.Windows.Forms.Label lbTo;
        private Button btnApproveOther;
        private Button btnApprove;
        private Button btnDenyOther;
        private GalraNo.Controls.GradientPanel panel1;
        private SplitContainer splitContainer2;
        private System.Windows.Forms.Label label23;
        private TableLayoutPanel tableLayoutPanel3;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label RequestMed;
        private System.Windows.Forms.Label RequestID;
        private System.Windows.Forms.Label RequestPhone;
        private System.Windows.Forms.Label RequestDOB;
        private System.Windows.Forms.Label RequestAddress;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label RequestName;
        private SplitContainer splitContainer3;
        private Button btnClear;
        private Button btnUnmatch;
        private Button btnMatch;
        private Button btnLookup;
        private System.Windows.Forms.Label label24;
        private TableLayoutPanel tableLayoutPanel4;
        private System.Windows.Forms.Label GalraNoMed;
        private System.Windows.Forms.Label GalraNoID;
        private System.Windows.Forms.Label GalraNoPhone;
        private System.Windows.Forms.Label GalraNoDOB;
        private System.Windows.Forms.Label GalraNoAddress;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label GalraNoName;
        private System.Windows.Forms.Label label2;
        private Button btnCancel;
        private Button btnCommit;
        private ListView listView1;
        private ColumnHeader columnHeader6;
        private ColumnHeader columnHeader7;
        private ColumnHeader columnHeader8;
        private ColumnHeader columnHeader9;
        private ColumnHeader columnHeader10;
        private Button btnDenyUnknown;
        private Label label3;
        private ComboBox cmbProvider;
        private Button cmdDetails;

        int iChanges = 0;

        string UserId = string.Empty;
        string EnterpriseId = string.Empty;
        string PracticeId = string.Empty;
        string ProviderId = string.Empty;

        Color UnmatchedMedColor;
        Color UnmatchedPatColor;
        Color UnmatchedRxColor;
        Color MatchedPatColor;
        Color MatchedRxColor;
        Color DataItemErrColor;
        Color UnmatchableItemColor;

        string ErrorMessage;


        RefillRequestDataAccess da;
        public string m_tt;
        bool bHasRxPermission;
        public string m_lastText;

        ShortProvider _CurrentlySelectedProvider;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem(new System.Windows.Forms.ListViewItem.ListViewSubItem[] {
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "", System.Drawing.Color.Red, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)))),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Doe, Jane A.", System.Drawing.Color.DarkRed, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)))),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Viagra 40mg Tablet", System.Drawing.Color.DarkRed, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0))))}, -1);
            System.Windows.Forms.ListViewItem listViewItem6 = new System.Windows.Forms.ListViewItem(new string[] {
            "",
            "Public, John Q",
            "A drug ",
            "Take 1 whenever you remember it"}, -1);
            System.Windows.Forms.ListViewItem listViewItem7 = new System.Windows.Forms.ListViewItem(new System.Windows.Forms.ListViewItem.ListViewSubItem[] {
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "", System.Drawing.Color.Red, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)))),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Doe, Jane A.", System.Drawing.Color.DarkRed, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)))),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Viagra 40mg Tablet", System.Drawing.Color.DarkRed, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0))))}, -1);
            System.Windows.Forms.ListViewItem listViewItem8 = new System.Windows.Forms.ListViewItem(new string[] {
            "",
            "Public, John Q",
            "A drug ",
            "Take 1 whenever you remember it"}, -1);
            this.lvUnmatchedItems = new System.Windows.Forms.ListView();
            this.columnHeader2 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this.gradientPanel2 = new GalraNo.Controls.GradientPanel();
            this.cmdDetails = new System.Windows.Forms.Button();
            this.gradientPanel3 = new GalraNo.Controls.GradientPanel();
            this.label3 = new System.Windows.Forms.Label();
            this.cmbProvider = new System.Windows.Forms.ComboBox();
            this.lblPharmacySentFrom = new System.Windows.Forms.Label();
            this.lblProviderSentTo = new System.Windows.Forms.Label();
            this.lblFrom = new System.Windows.Forms.Label();
            this.lbTo = new System.Windows.Forms.Label();
            this.btnApproveOther = new System.Windows.Forms.Button();
            this.btnApprove = new System.Windows.Forms.Button();
            this.btnDenyOther = new System.Windows.Forms.Button();
            this.panel1 = new GalraNo.Controls.GradientPanel();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.label23 = new System.Windows.Forms.Label();
            this.tableLayoutPanel3 = new System.Windows.Forms.TableLayoutPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.RequestMed = new System.Windows.Forms.Label();
            this.RequestID = new System.Windows.Forms.Label();
            this.RequestPhone = new System.Windows.Forms.Label();
            this.RequestDOB = new System.Windows.Forms.Label();
            this.RequestAddress = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.label15 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.RequestName = new System.Windows.Forms.Label();
            this.splitContainer3 = new System.Windows.Forms.SplitContainer();
            this.btnClear = new System.Windows.Forms.Button();
            this.btnUnmatch = new System.Windows.Forms.Button();
            this.btnMatch = new System.Windows.Forms.Button();
            this.btnLookup = new System.Windows.Forms.Button();
            this.label24 = new System.Windows.Forms.Label();
            this.tableLayoutPanel4 = new System.Windows.Forms.TableLayoutPanel();
            this.GalraNoMed = new System.Windows.Forms.Label();
            this.GalraNoID = new System.Windows.Forms.Label();
            this.GalraNoPhone = new System.Windows.Forms.Label();
            this.GalraNoDOB = new System.Windows.Forms.Label();
            this.GalraNoAddress = new System.Windows.Forms.Label();
            this.label18 = new System.Windows.Forms.Label();
            this.label19 = new System.Windows.Forms.Label();
            this.label20 = new System.Windows.Forms.Label();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.GalraNoName = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnCommit = new System.Windows.Forms.Button();
            this.listView1 = new System.Windows.Forms.ListView();
            this.columnHeader6 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader7 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader8 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader9 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader10 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.btnDenyUnknown = new System.Windows.Forms.Button();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.columnHeader5 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader4 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader1 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.columnHeader3 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.gradientPanel1.SuspendLayout();
            this.gradientPanel2.SuspendLayout();
            this.gradientPanel3.SuspendLayout();
            this.panel1.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.tableLayoutPanel3.SuspendLayout();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            this.tableLayoutPanel4.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lvUnmatchedItems
            // 
            this.lvUnmatchedItems.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvUnmatchedItems.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader2});
            this.lvUnmatchedItems.FullRowSelect = true;
            this.lvUnmatchedItems.HideSelection = false;
            listViewItem5.StateImageIndex = 0;
            listViewItem5.ToolTipText = "This is tool tip text";
            listViewItem6.UseItemStyleForSubItems = false;
            this.lvUnmatchedItems.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem5,
            listViewItem6});
            this.lvUnmatchedItems.Location = new System.Drawing.Point(0, 0);
            this.lvUnmatchedItems.Name = "lvUnmatchedItems";
            this.lvUnmatchedItems.Size = new System.Drawing.Size(917, 256);
            this.lvUnmatchedItems.TabIndex = 3;
            this.lvUnmatchedItems.UseCompatibleStateImageBehavior = false;
            this.lvUnmatchedItems.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Requesting Patient PatientName";
            this.columnHeader2.Width = 140;
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.DarkRed;
            this.gradientPanel1.Controls.Add(this.gradientPanel2);
            this.gradientPanel1.Controls.Add(this.statusStrip1);
            this.gradientPanel1.Controls.Add(this.lvUnmatchedItems);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(783, 522);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 0;
            // 
            // gradientPanel2
            // 
            this.gradientPanel2.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel2.ColorEnd = System.Drawing.Color.LightSteelBlue;
            this.gradientPanel2.Controls.Add(this.cmdDetails);
            this.gradientPanel2.Controls.Add(this.gradientPanel3);
            this.gradientPanel2.Controls.Add(this.btnApproveOther);
            this.gradientPanel2.Controls.Add(this.btnApprove);
            this.gradientPanel2.Controls.Add(this.btnDenyOther);
            this.gradientPanel2.Controls.Add(this.panel1);
            this.gradientPanel2.Controls.Add(this.btnCancel);
            this.gradientPanel2.Controls.Add(this.btnCommit);
            this.gradientPanel2.Controls.Add(this.listView1);
            this.gradientPanel2.Controls.Add(this.btnDenyUnknown);
            this.gradientPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal;
            this.gradientPanel2.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel2.MatchParentSize = false;
            this.gradientPanel2.Name = "gradientPanel2";
            this.gradientPanel2.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel2.NGBorderWidth = 1;
            this.gradientPanel2.RoundedEdgeRadius = 0;
            this.gradientPanel2.Size = new System.Drawing.Size(783, 500);
            this.gradientPanel2.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel2.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel2.TabIndex = 16;
            // 
            // cmdDetails
            // 
            this.cmdDetails.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdDetails.Location = new System.Drawing.Point(506, 468);
            this.cmdDetails.Name = "cmdDetails";
            this.cmdDetails.Size = new System.Drawing.Size(75, 23);
            this.cmdDetails.TabIndex = 14;
            this.cmdDetails.Text = "Details...";
            this.cmdDetails.UseVisualStyleBackColor = true;
            this.cmdDetails.Click += new System.EventHandler(this.cmdDetails_Click);
            // 
            // gradientPanel3
            // 
            this.gradientPanel3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gradientPanel3.BackColor = System.Drawing.Color.Transparent;
            this.gradientPanel3.ColorBegin = System.Drawing.Color.Transparent;
            this.gradientPanel3.ColorEnd = System.Drawing.Color.Transparent;
            this.gradientPanel3.Controls.Add(this.label3);
            this.gradientPanel3.Controls.Add(this.cmbProvider);
            this.gradientPanel3.Controls.Add(this.lblPharmacySentFrom);
            this.gradientPanel3.Controls.Add(this.lblProviderSentTo);
            this.gradientPanel3.Controls.Add(this.lblFrom);
            this.gradientPanel3.Controls.Add(this.lbTo);
            this.gradientPanel3.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientPanel3.Location = new System.Drawing.Point(3, 223);
            this.gradientPanel3.MatchParentSize = false;
            this.gradientPanel3.Name = "gradientPanel3";
            this.gradientPanel3.NGBorder = GalraNo.Controls.Drawing.NGBorderStyles.None;
            this.gradientPanel3.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel3.NGBorderWidth = 1;
            this.gradientPanel3.RoundedEdgeRadius = 0;
            this.gradientPanel3.Size = new System.Drawing.Size(770, 43);
            this.gradientPanel3.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel3.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel3.TabIndex = 13;
            this.gradientPanel3.Resize += new System.EventHandler(this.gradientPanel3_Resize);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(502, 6);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(46, 13);
            this.label3.TabIndex = 5;
            this.label3.Text = "Filter by:";
            // 
            // cmbProvider
            // 
            this.cmbProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbProvider.FormattingEnabled = true;
            this.cmbProvider.Location = new System.Drawing.Point(552, 3);
            this.cmbProvider.Name = "cmbProvider";
            this.cmbProvider.Size = new System.Drawing.Size(151, 21);
            this.cmbProvider.TabIndex = 4;
            this.cmbProvider.SelectionChangeCommitted += new System.EventHandler(this.cmbProvider_SelectionChangeCommitted);
            // 
            // lblPharmacySentFrom
            // 
            this.lblPharmacySentFrom.Location = new System.Drawing.Point(40, 27);
            this.lblPharmacySentFrom.Name = "lblPharmacySentFrom";
            this.lblPharmacySentFrom.Size = new System.Drawing.Size(649, 13);
            this.lblPharmacySentFrom.TabIndex = 3;
            // 
            // lblProviderSentTo
            // 
            this.lblProviderSentTo.Location = new System.Drawing.Point(40, 5);
            this.lblProviderSentTo.Name = "lblProviderSentTo";
            this.lblProviderSentTo.Size = new System.Drawing.Size(457, 13);
            this.lblProviderSentTo.TabIndex = 2;
            // 
            // lblFrom
            // 
            this.lblFrom.AutoSize = true;
            this.lblFrom.Location = new System.Drawing.Point(0, 26);
            this.lblFrom.Name = "lblFrom";
            this.lblFrom.Size = new System.Drawing.Size(33, 13);
            this.lblFrom.TabIndex = 1;
            this.lblFrom.Text = "From:";
            // 
            // lbTo
            // 
            this.lbTo.AutoSize = true;
            this.lbTo.Location = new System.Drawing.Point(10, 5);
            this.lbTo.Name = "lbTo";
            this.lbTo.Size = new System.Drawing.Size(23, 13);
            this.lbTo.TabIndex = 0;
            this.lbTo.Text = "To:";
            // 
            // btnApproveOther
            // 
            this.btnApproveOther.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnApproveOther.Location = new System.Drawing.Point(389, 468);
            this.btnApproveOther.Name = "btnApproveOther";
            this.btnApproveOther.Size = new System.Drawing.Size(111, 23);
            this.btnApproveOther.TabIndex = 10;
            this.btnApproveOther.Text = "Approve, Other...";
            this.btnApproveOther.UseVisualStyleBackColor = true;
            this.btnApproveOther.Click += new System.EventHandler(this.btnApproveOther_Click);
            // 
            // btnApprove
            // 
            this.btnApprove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnApprove.Location = new System.Drawing.Point(268, 468);
            this.btnApprove.Name = "btnApprove";
            this.btnApprove.Size = new System.Drawing.Size(111, 23);
            this.btnApprove.TabIndex = 9;
            this.btnApprove.Text = "Approve Request";
            this.btnApprove.UseVisualStyleBackColor = true;
            this.btnApprove.Click += new System.EventHandler(this.btnApprove_Click);
            // 
            // btnDenyOther
            // 
            this.btnDenyOther.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnDenyOther.Location = new System.Drawing.Point(146, 468);
            this.btnDenyOther.Name = "btnDenyOther";
            this.btnDenyOther.Size = new System.Drawing.Size(112, 23);
            this.btnDenyOther.TabIndex = 8;
            this.btnDenyOther.Text = "Deny, Other...";
            this.btnDenyOther.UseVisualStyleBackColor = true;
            this.btnDenyOther.Click += new System.EventHandler(this.btnDenyOther_Click);
            // 
            // panel1
            // 
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.ColorBegin = System.Drawing.Color.Transparent;
            this.panel1.ColorEnd = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.splitContainer2);
            this.panel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.panel1.Location = new System.Drawing.Point(3, 272);
            this.panel1.MatchParentSize = false;
            this.panel1.Name = "panel1";
            this.panel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.panel1.NGBorderWidth = 1;
            this.panel1.RoundedEdgeRadius = 0;
            this.panel1.Size = new System.Drawing.Size(770, 190);
            this.panel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.panel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.panel1.TabIndex = 6;
            // 
            // splitContainer2
            // 
            this.splitContainer2.BackColor = System.Drawing.Color.Transparent;
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.label23);
            this.splitContainer2.Panel1.Controls.Add(this.tableLayoutPanel3);
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.splitContainer3);
            this.splitContainer2.Size = new System.Drawing.Size(768, 188);
            this.splitContainer2.SplitterDistance = 311;
            this.splitContainer2.TabIndex = 0;
            // 
            // label23
            // 
            this.label23.BackColor = System.Drawing.Color.LightSteelBlue;
            this.label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label23.Dock = System.Windows.Forms.DockStyle.Top;
            this.label23.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label23.Location = new System.Drawing.Point(0, 0);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(311, 25);
            this.label23.TabIndex = 4;
            this.label23.Text = "Request Data";
            this.label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tableLayoutPanel3
            // 
            this.tableLayoutPanel3.BackColor = System.Drawing.Color.Gainsboro;
            this.tableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanel3.ColumnCount = 2;
            this.tableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel3.Controls.Add(this.label1, 0, 5);
            this.tableLayoutPanel3.Controls.Add(this.RequestMed, 1, 5);
            this.tableLayoutPanel3.Controls.Add(this.RequestID, 1, 4);
            this.tableLayoutPanel3.Controls.Add(this.RequestPhone, 1, 3);
            this.tableLayoutPanel3.Controls.Add(this.RequestDOB, 1, 2);
            this.tableLayoutPanel3.Controls.Add(this.RequestAddress, 1, 1);
            this.tableLayoutPanel3.Controls.Add(this.label13, 0, 0);
            this.tableLayoutPanel3.Controls.Add(this.label14, 0, 1);
            this.tableLayoutPanel3.Controls.Add(this.label15, 0, 2);
            this.tableLayoutPanel3.Controls.Add(this.label16, 0, 3);
            this.tableLayoutPanel3.Controls.Add(this.label17, 0, 4);
            this.tableLayoutPanel3.Controls.Add(this.RequestName, 1, 0);
            this.tableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tableLayoutPanel3.Location = new System.Drawing.Point(0, 25);
            this.tableLayoutPanel3.Margin = new System.Windows.Forms.Padding(3, 0, 3, 3);
            this.tableLayoutPanel3.Name = "tableLayoutPanel3";
            this.tableLayoutPanel3.RowCount = 6;
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10F));
            this.tableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel3.Size = new System.Drawing.Size(311, 163);
            this.tableLayoutPanel3.TabIndex = 3;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Gainsboro;
            this.label1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label1.Location = new System.Drawing.Point(4, 135);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(68, 27);
            this.label1.TabIndex = 12;
            this.label1.Text = "Medication";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // RequestMed
            // 
            this.RequestMed.AutoSize = true;
            this.RequestMed.BackColor = System.Drawing.Color.White;
            this.RequestMed.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RequestMed.Location = new System.Drawing.Point(76, 135);
            this.RequestMed.Margin = new System.Windows.Forms.Padding(0);
            this.RequestMed.Name = "RequestMed";
            this.RequestMed.Size = new System.Drawing.Size(234, 27);
            this.RequestMed.TabIndex = 11;
            this.RequestMed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RequestID
            // 
            this.RequestID.AutoSize = true;
            this.RequestID.BackColor = System.Drawing.Color.White;
            this.RequestID.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RequestID.Location = new System.Drawing.Point(76, 110);
            this.RequestID.Margin = new System.Windows.Forms.Padding(0);
            this.RequestID.Name = "RequestID";
            this.RequestID.Size = new System.Drawing.Size(234, 24);
            this.RequestID.TabIndex = 9;
            this.RequestID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RequestPhone
            // 
            this.RequestPhone.AutoSize = true;
            this.RequestPhone.BackColor = System.Drawing.Color.White;
            this.RequestPhone.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RequestPhone.Location = new System.Drawing.Point(76, 84);
            this.RequestPhone.Margin = new System.Windows.Forms.Padding(0);
            this.RequestPhone.Name = "RequestPhone";
            this.RequestPhone.Size = new System.Drawing.Size(234, 25);
            this.RequestPhone.TabIndex = 8;
            this.RequestPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RequestDOB
            // 
            this.RequestDOB.AutoSize = true;
            this.RequestDOB.BackColor = System.Drawing.Color.White;
            this.RequestDOB.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RequestDOB.Location = new System.Drawing.Point(76, 58);
            this.RequestDOB.Margin = new System.Windows.Forms.Padding(0);
            this.RequestDOB.Name = "RequestDOB";
            this.RequestDOB.Size = new System.Drawing.Size(234, 25);
            this.RequestDOB.TabIndex = 7;
            this.RequestDOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // RequestAddress
            // 
            this.RequestAddress.AutoSize = true;
            this.RequestAddress.BackColor = System.Drawing.Color.White;
            this.RequestAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RequestAddress.Location = new System.Drawing.Point(76, 27);
            this.RequestAddress.Margin = new System.Windows.Forms.Padding(0);
            this.RequestAddress.Name = "RequestAddress";
            this.RequestAddress.Size = new System.Drawing.Size(234, 30);
            this.RequestAddress.TabIndex = 6;
            this.RequestAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.BackColor = System.Drawing.Color.Gainsboro;
            this.label13.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label13.Location = new System.Drawing.Point(4, 1);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(68, 25);
            this.label13.TabIndex = 0;
            this.label13.Text = "PatientName";
            this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.BackColor = System.Drawing.Color.Gainsboro;
            this.label14.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label14.Location = new System.Drawing.Point(4, 27);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(68, 30);
            this.label14.TabIndex = 1;
            this.label14.Text = "Address";
            this.label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.BackColor = System.Drawing.Color.Gainsboro;
            this.label15.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label15.Location = new System.Drawing.Point(4, 58);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(68, 25);
            this.label15.TabIndex = 2;
            this.label15.Text = "D.O.B";
            this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.BackColor = System.Drawing.Color.Gainsboro;
            this.label16.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label16.Location = new System.Drawing.Point(4, 84);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(68, 25);
            this.label16.TabIndex = 3;
            this.label16.Text = "Phone";
            this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.BackColor = System.Drawing.Color.Gainsboro;
            this.label17.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label17.Location = new System.Drawing.Point(4, 110);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(68, 24);
            this.label17.TabIndex = 4;
            this.label17.Text = "ID";
            this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // RequestName
            // 
            this.RequestName.AutoSize = true;
            this.RequestName.BackColor = System.Drawing.Color.White;
            this.RequestName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RequestName.Location = new System.Drawing.Point(76, 1);
            this.RequestName.Margin = new System.Windows.Forms.Padding(0);
            this.RequestName.Name = "RequestName";
            this.RequestName.Size = new System.Drawing.Size(234, 25);
            this.RequestName.TabIndex = 5;
            this.RequestName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // splitContainer3
            // 
            this.splitContainer3.BackColor = System.Drawing.Color.Transparent;
            this.splitContainer3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer3.Location = new System.Drawing.Point(0, 0);
            this.splitContainer3.Name = "splitContainer3";
            // 
            // splitContainer3.Panel1
            // 
            this.splitContainer3.Panel1.Controls.Add(this.btnClear);
            this.splitContainer3.Panel1.Controls.Add(this.btnUnmatch);
            this.splitContainer3.Panel1.Controls.Add(this.btnMatch);
            this.splitContainer3.Panel1.Controls.Add(this.btnLookup);
            this.splitContainer3.Panel1.Resize += new System.EventHandler(this.splitContainer3_Panel1_Resize);
            // 
            // splitContainer3.Panel2
            // 
            this.splitContainer3.Panel2.Controls.Add(this.label24);
            this.splitContainer3.Panel2.Controls.Add(this.tableLayoutPanel4);
            this.splitContainer3.Size = new System.Drawing.Size(453, 188);
            this.splitContainer3.SplitterDistance = 94;
            this.splitContainer3.TabIndex = 0;

            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(7, 127);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(75, 23);
            this.btnClear.TabIndex = 3;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // btnUnmatch
            // 
            this.btnUnmatch.Location = new System.Drawing.Point(7, 95);
            this.btnUnmatch.Name = "btnUnmatch";
            this.btnUnmatch.Size = new System.Drawing.Size(75, 23);
            this.btnUnmatch.TabIndex = 2;
            this.btnUnmatch.Text = "Unmatch";
            this.btnUnmatch.UseVisualStyleBackColor = true;
            this.btnUnmatch.Click += new System.EventHandler(this.btnUnmatch_Click);
            // 
            // btnMatch
            // 
            this.btnMatch.Location = new System.Drawing.Point(7, 63);
            this.btnMatch.Name = "btnMatch";
            this.btnMatch.Size = new System.Drawing.Size(75, 23);
            this.btnMatch.TabIndex = 1;
            this.btnMatch.Text = "Match";
            this.btnMatch.UseVisualStyleBackColor = true;
            this.btnMatch.Click += new System.EventHandler(this.btnMatch_Click);
            // 
            // btnLookup
            // 
            this.btnLookup.Location = new System.Drawing.Point(5, 31);
            this.btnLookup.Name = "btnLookup";
            this.btnLookup.Size = new System.Drawing.Size(75, 23);
            this.btnLookup.TabIndex = 0;
            this.btnLookup.Text = "Lookup";
            this.btnLookup.UseVisualStyleBackColor = true;
            this.btnLookup.Click += new System.EventHandler(this.btnLookup_Click);
            // 
            // label24
            // 
            this.label24.BackColor = System.Drawing.Color.LightSteelBlue;
            this.label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.label24.Dock = System.Windows.Forms.DockStyle.Top;
            this.label24.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label24.Location = new System.Drawing.Point(0, 0);
            this.label24.Name = "label24";
            this.label24.Size = new System.Drawing.Size(355, 25);
            this.label24.TabIndex = 5;
            this.label24.Text = "GalraNo Data";
            this.label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tableLayoutPanel4
            // 
            this.tableLayoutPanel4.BackColor = System.Drawing.Color.Gainsboro;
            this.tableLayoutPanel4.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanel4.ColumnCount = 2;
            this.tableLayoutPanel4.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel4.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel4.Controls.Add(this.GalraNoMed, 1, 5);
            this.tableLayoutPanel4.Controls.Add(this.GalraNoID, 1, 4);
            this.tableLayoutPanel4.Controls.Add(this.GalraNoPhone, 1, 3);
            this.tableLayoutPanel4.Controls.Add(this.GalraNoDOB, 1, 2);
            this.tableLayoutPanel4.Controls.Add(this.GalraNoAddress, 1, 1);
            this.tableLayoutPanel4.Controls.Add(this.label18, 0, 0);
            this.tableLayoutPanel4.Controls.Add(this.label19, 0, 1);
            this.tableLayoutPanel4.Controls.Add(this.label20, 0, 2);
            this.tableLayoutPanel4.Controls.Add(this.label21, 0, 3);
            this.tableLayoutPanel4.Controls.Add(this.label22, 0, 4);
            this.tableLayoutPanel4.Controls.Add(this.GalraNoName, 1, 0);
            this.tableLayoutPanel4.Controls.Add(this.label2, 0, 5);
            this.tableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tableLayoutPanel4.Location = new System.Drawing.Point(0, 25);
            this.tableLayoutPanel4.Name = "tableLayoutPanel4";
            this.tableLayoutPanel4.RowCount = 6;
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25F));
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24F));
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel4.Size = new System.Drawing.Size(355, 163);
            this.tableLayoutPanel4.TabIndex = 4;
            // 
            // GalraNoMed
            // 
            this.GalraNoMed.AutoSize = true;
            this.GalraNoMed.BackColor = System.Drawing.Color.White;
            this.GalraNoMed.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GalraNoMed.Location = new System.Drawing.Point(76, 133);
            this.GalraNoMed.Margin = new System.Windows.Forms.Padding(0);
            this.GalraNoMed.Name = "GalraNoMed";
            this.GalraNoMed.Size = new System.Drawing.Size(278, 29);
            this.GalraNoMed.TabIndex = 11;
            this.GalraNoMed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // GalraNoID
            // 
            this.GalraNoID.AutoSize = true;
            this.GalraNoID.BackColor = System.Drawing.Color.White;
            this.GalraNoID.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GalraNoID.Location = new System.Drawing.Point(76, 108);
            this.GalraNoID.Margin = new System.Windows.Forms.Padding(0);
            this.GalraNoID.Name = "GalraNoID";
            this.GalraNoID.Size = new System.Drawing.Size(278, 24);
            this.GalraNoID.TabIndex = 9;
            this.GalraNoID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // GalraNoPhone
            // 
            this.GalraNoPhone.AutoSize = true;
            this.GalraNoPhone.BackColor = System.Drawing.Color.White;
            this.GalraNoPhone.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GalraNoPhone.Location = new System.Drawing.Point(76, 83);
            this.GalraNoPhone.Margin = new System.Windows.Forms.Padding(0);
            this.GalraNoPhone.Name = "GalraNoPhone";
            this.GalraNoPhone.Size = new System.Drawing.Size(278, 24);
            this.GalraNoPhone.TabIndex = 8;
            this.GalraNoPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // GalraNoDOB
            // 
            this.GalraNoDOB.AutoSize = true;
            this.GalraNoDOB.BackColor = System.Drawing.Color.White;
            this.GalraNoDOB.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GalraNoDOB.Location = new System.Drawing.Point(76, 58);
            this.GalraNoDOB.Margin = new System.Windows.Forms.Padding(0);
            this.GalraNoDOB.Name = "GalraNoDOB";
            this.GalraNoDOB.Size = new System.Drawing.Size(278, 24);
            this.GalraNoDOB.TabIndex = 7;
            this.GalraNoDOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // GalraNoAddress
            // 
            this.GalraNoAddress.AutoSize = true;
            this.GalraNoAddress.BackColor = System.Drawing.Color.White;
            this.GalraNoAddress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GalraNoAddress.Location = new System.Drawing.Point(76, 27);
            this.GalraNoAddress.Margin = new System.Windows.Forms.Padding(0);
            this.GalraNoAddress.Name = "GalraNoAddress";
            this.GalraNoAddress.Size = new System.Drawing.Size(278, 30);
            this.GalraNoAddress.TabIndex = 6;
            this.GalraNoAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.BackColor = System.Drawing.Color.Gainsboro;
            this.label18.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label18.Location = new System.Drawing.Point(4, 1);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(68, 25);
            this.label18.TabIndex = 0;
            this.label18.Text = "PatientName";
            this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.BackColor = System.Drawing.Color.Gainsboro;
            this.label19.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label19.Location = new System.Drawing.Point(4, 27);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(68, 30);
            this.label19.TabIndex = 1;
            this.label19.Text = "Address";
            this.label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.BackColor = System.Drawing.Color.Gainsboro;
            this.label20.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label20.Location = new System.Drawing.Point(4, 58);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(68, 24);
            this.label20.TabIndex = 2;
            this.label20.Text = "D.O.B";
            this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.BackColor = System.Drawing.Color.Gainsboro;
            this.label21.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label21.Location = new System.Drawing.Point(4, 83);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(68, 24);
            this.label21.TabIndex = 3;
            this.label21.Text = "Phone";
            this.label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label22
            // 
            this.label22.AutoSize = true;
            this.label22.BackColor = System.Drawing.Color.Gainsboro;
            this.label22.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label22.Location = new System.Drawing.Point(4, 108);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(68, 24);
            this.label22.TabIndex = 4;
            this.label22.Text = "ID";
            this.label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // GalraNoName
            // 
            this.GalraNoName.AutoSize = true;
            this.GalraNoName.BackColor = System.Drawing.Color.White;
            this.GalraNoName.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GalraNoName.Location = new System.Drawing.Point(76, 1);
            this.GalraNoName.Margin = new System.Windows.Forms.Padding(0);
            this.GalraNoName.Name = "GalraNoName";
            this.GalraNoName.Size = new System.Drawing.Size(278, 25);
            this.GalraNoName.TabIndex = 5;
            this.GalraNoName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label2.Location = new System.Drawing.Point(4, 133);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(68, 29);
            this.label2.TabIndex = 12;
            this.label2.Text = "Medication";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(696, 468);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnCommit
            // 
            this.btnCommit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCommit.Location = new System.Drawing.Point(615, 468);
            this.btnCommit.Name = "btnCommit";
            this.btnCommit.Size = new System.Drawing.Size(75, 23);
            this.btnCommit.TabIndex = 3;
            this.btnCommit.Text = "Commit";
            this.btnCommit.UseVisualStyleBackColor = true;
            this.btnCommit.Click += new System.EventHandler(this.btnCommit_Click);
            // 
            // listView1
            // 
            this.listView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.listView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader6,
            this.columnHeader7,
            this.columnHeader8,
            this.columnHeader9,
            this.columnHeader10});
            this.listView1.FullRowSelect = true;
            this.listView1.HideSelection = false;
            listViewItem7.StateImageIndex = 0;
            listViewItem7.ToolTipText = "This is tool tip text";
            listViewItem8.UseItemStyleForSubItems = false;
            this.listView1.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem7,
            listViewItem8});
            this.listView1.Location = new System.Drawing.Point(0, 0);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(783, 217);
            this.listView1.TabIndex = 2;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;
            this.listView1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.listView1_MouseDoubleClick);
            this.listView1.SelectedIndexChanged += new System.EventHandler(this.listView1_SelectedIndexChanged);
            this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
            // 
            // columnHeader6
            // 
            this.columnHeader6.Text = "";
            this.columnHeader6.Width = 19;
            // 
            // columnHeader7
            // 
            this.columnHeader7.Text = "Requesting Patient PatientName";
            this.columnHeader7.Width = 140;
            // 
            // columnHeader8
            // 
            this.columnHeader8.Text = "Medication Requested";
            this.columnHeader8.Width = 128;
            // 
            // columnHeader9
            // 
            this.columnHeader9.Text = "Sig";
            this.columnHeader9.Width = 70;
            // 
            // btnDenyUnknown
            // 
            this.btnDenyUnknown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnDenyUnknown.Location = new System.Drawing.Point(3, 468);
            this.btnDenyUnknown.Name = "btnDenyUnknown";
            this.btnDenyUnknown.Size = new System.Drawing.Size(136, 23);
            this.btnDenyUnknown.TabIndex = 1;
            this.btnDenyUnknown.Text = "Deny - Unknown Patient";
            this.btnDenyUnknown.UseVisualStyleBackColor = true;
            this.btnDenyUnknown.Click += new System.EventHandler(this.btnDenyUnknown_Click);
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripStatusLabel1});
            this.statusStrip1.Location = new System.Drawing.Point(0, 500);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(783, 22);
            this.statusStrip1.TabIndex = 15;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // toolStripStatusLabel1
            // 
            this.toolStripStatusLabel1.ForeColor = System.Drawing.Color.Red;
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            this.toolStripStatusLabel1.Size = new System.Drawing.Size(109, 17);
            this.toolStripStatusLabel1.Text = "toolStripStatusLabel1";
            this.toolStripStatusLabel1.ToolTipText = "Rx Issue!";
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Sig";
            this.columnHeader4.Width = 70;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "";
            this.columnHeader1.Width = 19;

            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Medication Requested";
            this.columnHeader3.Width = 128;

            // 
            // frmUnmatchRxRequests
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(783, 522);
            this.Controls.Add(this.gradientPanel1);
            this.Name = "frmUnmatchRxRequests";
            this.Text = "Refill Request Patient Matching";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnFormClosing);
            this.gradientPanel1.ResumeLayout(false);
            this.gradientPanel1.PerformLayout();
            this.gradientPanel2.ResumeLayout(false);
            this.gradientPanel3.ResumeLayout(false);
            this.gradientPanel3.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.ResumeLayout(false);
            this.tableLayoutPanel3.ResumeLayout(false);
            this.tableLayoutPanel3.PerformLayout();
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel2.ResumeLayout(false);
            this.splitContainer3.ResumeLayout(false);
            this.tableLayoutPanel4.ResumeLayout(false);
            this.tableLayoutPanel4.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
