namespace GalraNo.EMR.Dialogs.Popups
{
    partial class MedicationRenewalForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.ToolStrip toolStrip1;
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MedicationRenewalForm));
            this.btnAll = new System.Windows.Forms.ToolStripButton();
            this.btnNone = new System.Windows.Forms.ToolStripButton();
            this.btnApprove = new System.Windows.Forms.ToolStripSplitButton();
            this.btnDeny = new System.Windows.Forms.ToolStripSplitButton();
            this.btnReset = new System.Windows.Forms.ToolStripButton();
            this.btnDetails = new System.Windows.Forms.ToolStripButton();
            this.mnuAll = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuNone = new System.Windows.Forms.ToolStripMenuItem();
            this.grpPatientInfo = new System.Windows.Forms.GroupBox();
            this.lblPatientPhone2 = new System.Windows.Forms.Label();
            this.lblPatientPhone1 = new System.Windows.Forms.Label();
            this.lblPatientDOB = new System.Windows.Forms.Label();
            this.lblPatientAddressLine2 = new System.Windows.Forms.Label();
            this.lblPatientAddressLine1 = new System.Windows.Forms.Label();
            this.lblPatientName = new System.Windows.Forms.Label();
            this.grpPharmacyInfo = new System.Windows.Forms.GroupBox();
            this.lblPharmacyPhone2 = new System.Windows.Forms.Label();
            this.lblPharmacyPhone1 = new System.Windows.Forms.Label();
            this.lblPharmacyAddressLine2 = new System.Windows.Forms.Label();
            this.lblPharmacyAddressLine1 = new System.Windows.Forms.Label();
            this.lblPharmacyName = new System.Windows.Forms.Label();
            this.lvwMedications = new System.Windows.Forms.ListView();
            this.colStatus = new System.Windows.Forms.ColumnHeader();
            this.colStatusDetail = new System.Windows.Forms.ColumnHeader();
            this.colMedication = new System.Windows.Forms.ColumnHeader();
            this.colSig = new System.Windows.Forms.ColumnHeader();
            this.colQuantity = new System.Windows.Forms.ColumnHeader();
            this.colDaysSupply = new System.Windows.Forms.ColumnHeader();
            this.colRefills = new System.Windows.Forms.ColumnHeader();
            this.colSubstitutions = new System.Windows.Forms.ColumnHeader();
            this.colDateWritten = new System.Windows.Forms.ColumnHeader();
            this.colLastFilled = new System.Windows.Forms.ColumnHeader();
            this.colNote = new System.Windows.Forms.ColumnHeader();
            this.colPharmacy = new System.Windows.Forms.ColumnHeader();
            this.mnuRightClickMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuRightClickApprove = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuRightClickDeny = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuRightClickReset = new System.Windows.Forms.ToolStripMenuItem();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.lblMedications = new System.Windows.Forms.Label();
            this.tlbToolbar = new System.Windows.Forms.ToolStrip();
            this.mnuActions = new System.Windows.Forms.ToolStripDropDownButton();
            this.mnuApprove = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDeny = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuReset = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDetails = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuCancel = new System.Windows.Forms.ToolStripMenuItem();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.gbProvider = new System.Windows.Forms.GroupBox();
            this.lblProviderDEA = new System.Windows.Forms.Label();
            this.lblProviderPhone = new System.Windows.Forms.Label();
            this.lblCityStateZip = new System.Windows.Forms.Label();
            this.lblProviderAddress = new System.Windows.Forms.Label();
            this.lblProviderName = new System.Windows.Forms.Label();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.tsslToolStripStatusLabel = new System.Windows.Forms.ToolStripStatusLabel();
            toolStrip1 = new System.Windows.Forms.ToolStrip();
            System.Windows.Forms.ToolStripMenuItem sEECODEToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            System.Windows.Forms.ToolStripMenuItem sEECODEToolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            System.Windows.Forms.ToolStripMenuItem sEECODEToolStripMenuItem4 = new System.Windows.Forms.ToolStripMenuItem();
            System.Windows.Forms.ToolStripMenuItem sEECODEToolStripMenuItem5 = new System.Windows.Forms.ToolStripMenuItem();
            System.Windows.Forms.ToolStripSeparator toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            System.Windows.Forms.ToolStripMenuItem sEECODEToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            System.Windows.Forms.ToolStripMenuItem sEECODEToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            System.Windows.Forms.ToolStripSeparator toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            toolStrip1.SuspendLayout();
            this.grpPatientInfo.SuspendLayout();
            this.grpPharmacyInfo.SuspendLayout();
            this.mnuRightClickMenu.SuspendLayout();
            this.tlbToolbar.SuspendLayout();
            this.gbProvider.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            toolStrip1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            toolStrip1.AutoSize = false;
            toolStrip1.CanOverflow = false;
            toolStrip1.Dock = System.Windows.Forms.DockStyle.None;
            toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnAll,
            this.btnNone,
            this.btnApprove,
            this.btnDeny,
            this.btnReset,
            this.btnDetails});
            toolStrip1.Location = new System.Drawing.Point(12, 518);
            toolStrip1.Name = "toolStrip1";
            toolStrip1.Size = new System.Drawing.Size(662, 25);
            toolStrip1.TabIndex = 13;
            toolStrip1.Text = "toolStrip1";
            // 
            // btnAll
            // 
            this.btnAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btnAll.Image = ((System.Drawing.Image)(resources.GetObject("btnAll.Image")));
            this.btnAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnAll.Name = "btnAll";
            this.btnAll.Size = new System.Drawing.Size(53, 22);
            this.btnAll.Text = "Select all";
            this.btnAll.ToolTipText = "Select all medications";
            this.btnAll.Click += new System.EventHandler(this.btnAll_Click);
            // 
            // btnNone
            // 
            this.btnNone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btnNone.Image = ((System.Drawing.Image)(resources.GetObject("btnNone.Image")));
            this.btnNone.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnNone.Name = "btnNone";
            this.btnNone.Size = new System.Drawing.Size(65, 22);
            this.btnNone.Text = "Unselect all";
            this.btnNone.ToolTipText = "Unselect all medications";
            this.btnNone.Click += new System.EventHandler(this.btnNone_Click);
            // 
            // btnApprove
            // 
            this.btnApprove.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            sEECODEToolStripMenuItem2});
            this.btnApprove.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.Medication_Approve;
            this.btnApprove.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnApprove.Name = "btnApprove";
            this.btnApprove.Size = new System.Drawing.Size(106, 22);
            this.btnApprove.Text = "Approve Refill";
            this.btnApprove.ToolTipText = "Approve selected medications";
            // 
            // sEECODEToolStripMenuItem2
            // 
            sEECODEToolStripMenuItem2.Name = "sEECODEToolStripMenuItem2";
            sEECODEToolStripMenuItem2.Size = new System.Drawing.Size(142, 22);
            sEECODEToolStripMenuItem2.Text = "(SEE CODE)";
            // 
            // btnDeny
            // 
            this.btnDeny.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            sEECODEToolStripMenuItem3});
            this.btnDeny.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.Medication_Deny;
            this.btnDeny.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnDeny.Name = "btnDeny";
            this.btnDeny.Size = new System.Drawing.Size(90, 22);
            this.btnDeny.Text = "Deny Refill";
            this.btnDeny.ToolTipText = "Deny selected medications";
            // 
            // sEECODEToolStripMenuItem3
            // 
            sEECODEToolStripMenuItem3.Name = "sEECODEToolStripMenuItem3";
            sEECODEToolStripMenuItem3.Size = new System.Drawing.Size(142, 22);
            sEECODEToolStripMenuItem3.Text = "(SEE CODE)";
            // 
            // btnReset
            // 
            this.btnReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btnReset.Image = ((System.Drawing.Image)(resources.GetObject("btnReset.Image")));
            this.btnReset.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(39, 22);
            this.btnReset.Text = "Reset";
            this.btnReset.ToolTipText = "Reset selected medications";
            this.btnReset.Click += new System.EventHandler(this.HandleReset);
            // 
            // btnDetails
            // 
            this.btnDetails.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.btnDetails.Image = ((System.Drawing.Image)(resources.GetObject("btnDetails.Image")));
            this.btnDetails.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnDetails.Name = "btnDetails";
            this.btnDetails.Size = new System.Drawing.Size(55, 22);
            this.btnDetails.Text = "Details...";
            this.btnDetails.Click += new System.EventHandler(this.btnDetails_Click);
            // 
            // sEECODEToolStripMenuItem4
            // 
            sEECODEToolStripMenuItem4.Name = "sEECODEToolStripMenuItem4";
            sEECODEToolStripMenuItem4.Size = new System.Drawing.Size(142, 22);
            sEECODEToolStripMenuItem4.Text = "(SEE CODE)";
            // 
            // sEECODEToolStripMenuItem5
            // 
            sEECODEToolStripMenuItem5.Name = "sEECODEToolStripMenuItem5";
            sEECODEToolStripMenuItem5.Size = new System.Drawing.Size(142, 22);
            sEECODEToolStripMenuItem5.Text = "(SEE CODE)";
            // 
            // toolStripMenuItem1
            // 
            toolStripMenuItem1.Name = "toolStripMenuItem1";
            toolStripMenuItem1.Size = new System.Drawing.Size(161, 6);
            // 
            // sEECODEToolStripMenuItem
            // 
            sEECODEToolStripMenuItem.Name = "sEECODEToolStripMenuItem";
            sEECODEToolStripMenuItem.Size = new System.Drawing.Size(142, 22);
            sEECODEToolStripMenuItem.Text = "(SEE CODE)";
            // 
            // sEECODEToolStripMenuItem1
            // 
            sEECODEToolStripMenuItem1.Name = "sEECODEToolStripMenuItem1";
            sEECODEToolStripMenuItem1.Size = new System.Drawing.Size(142, 22);
            sEECODEToolStripMenuItem1.Text = "(SEE CODE)";
            // 
            // toolStripSeparator1
            // 
            toolStripSeparator1.Name = "toolStripSeparator1";
            toolStripSeparator1.Size = new System.Drawing.Size(161, 6);
            // 
            // mnuAll
            // 
            this.mnuAll.Name = "mnuAll";
            this.mnuAll.Size = new System.Drawing.Size(164, 22);
            this.mnuAll.Text = "&Select All";
            this.mnuAll.Click += new System.EventHandler(this.mnuAll_Click);
            // 
            // mnuNone
            // 
            this.mnuNone.Name = "mnuNone";
            this.mnuNone.Size = new System.Drawing.Size(164, 22);
            this.mnuNone.Text = "&Unselect All";
            this.mnuNone.Click += new System.EventHandler(this.mnuNone_Click);
            // 
            // grpPatientInfo
            // 
            this.grpPatientInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpPatientInfo.Controls.Add(this.lblPatientPhone2);
            this.grpPatientInfo.Controls.Add(this.lblPatientPhone1);
            this.grpPatientInfo.Controls.Add(this.lblPatientDOB);
            this.grpPatientInfo.Controls.Add(this.lblPatientAddressLine2);
            this.grpPatientInfo.Controls.Add(this.lblPatientAddressLine1);
            this.grpPatientInfo.Controls.Add(this.lblPatientName);
            this.grpPatientInfo.Location = new System.Drawing.Point(12, 32);
            this.grpPatientInfo.Name = "grpPatientInfo";
            this.grpPatientInfo.Size = new System.Drawing.Size(821, 101);
            this.grpPatientInfo.TabIndex = 1;
            this.grpPatientInfo.TabStop = false;
            this.grpPatientInfo.Text = "Patient";
            // 
            // lblPatientPhone2
            // 
            this.lblPatientPhone2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPatientPhone2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientPhone2.Location = new System.Drawing.Point(296, 56);
            this.lblPatientPhone2.Name = "lblPatientPhone2";
            this.lblPatientPhone2.Size = new System.Drawing.Size(519, 16);
            this.lblPatientPhone2.TabIndex = 5;
            this.lblPatientPhone2.Text = "(123) 456-7890 (W)";
            // 
            // lblPatientPhone1
            // 
            this.lblPatientPhone1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPatientPhone1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientPhone1.Location = new System.Drawing.Point(296, 38);
            this.lblPatientPhone1.Name = "lblPatientPhone1";
            this.lblPatientPhone1.Size = new System.Drawing.Size(519, 16);
            this.lblPatientPhone1.TabIndex = 4;
            this.lblPatientPhone1.Text = "(123) 456-7890 (H)";
            // 
            // lblPatientDOB
            // 
            this.lblPatientDOB.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientDOB.Location = new System.Drawing.Point(13, 75);
            this.lblPatientDOB.Name = "lblPatientDOB";
            this.lblPatientDOB.Size = new System.Drawing.Size(193, 16);
            this.lblPatientDOB.TabIndex = 3;
            this.lblPatientDOB.Text = "MM/DD/YYYY";
            // 
            // lblPatientAddressLine2
            // 
            this.lblPatientAddressLine2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientAddressLine2.Location = new System.Drawing.Point(13, 56);
            this.lblPatientAddressLine2.Name = "lblPatientAddressLine2";
            this.lblPatientAddressLine2.Size = new System.Drawing.Size(193, 16);
            this.lblPatientAddressLine2.TabIndex = 2;
            this.lblPatientAddressLine2.Text = "<City, State Zip>";
            // 
            // lblPatientAddressLine1
            // 
            this.lblPatientAddressLine1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientAddressLine1.Location = new System.Drawing.Point(13, 38);
            this.lblPatientAddressLine1.Name = "lblPatientAddressLine1";
            this.lblPatientAddressLine1.Size = new System.Drawing.Size(193, 16);
            this.lblPatientAddressLine1.TabIndex = 1;
            this.lblPatientAddressLine1.Text = "<Street Address 1>";
            // 
            // lblPatientName
            // 
            this.lblPatientName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPatientName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.lblPatientName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPatientName.Location = new System.Drawing.Point(13, 18);
            this.lblPatientName.Name = "lblPatientName";
            this.lblPatientName.Size = new System.Drawing.Size(760, 23);
            this.lblPatientName.TabIndex = 0;
            this.lblPatientName.Text = "<Last, First>";
            // 
            // grpPharmacyInfo
            // 
            this.grpPharmacyInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpPharmacyInfo.Controls.Add(this.lblPharmacyPhone2);
            this.grpPharmacyInfo.Controls.Add(this.lblPharmacyPhone1);
            this.grpPharmacyInfo.Controls.Add(this.lblPharmacyAddressLine2);
            this.grpPharmacyInfo.Controls.Add(this.lblPharmacyAddressLine1);
            this.grpPharmacyInfo.Controls.Add(this.lblPharmacyName);
            this.grpPharmacyInfo.Location = new System.Drawing.Point(12, 228);
            this.grpPharmacyInfo.Name = "grpPharmacyInfo";
            this.grpPharmacyInfo.Size = new System.Drawing.Size(821, 83);
            this.grpPharmacyInfo.TabIndex = 2;
            this.grpPharmacyInfo.TabStop = false;
            this.grpPharmacyInfo.Text = "Pharmacy";
            // 
            // lblPharmacyPhone2
            // 
            this.lblPharmacyPhone2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPharmacyPhone2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPharmacyPhone2.Location = new System.Drawing.Point(296, 56);
            this.lblPharmacyPhone2.Name = "lblPharmacyPhone2";
            this.lblPharmacyPhone2.Size = new System.Drawing.Size(519, 16);
            this.lblPharmacyPhone2.TabIndex = 8;
            this.lblPharmacyPhone2.Text = "(123) 456-7890";
            // 
            // lblPharmacyPhone1
            // 
            this.lblPharmacyPhone1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPharmacyPhone1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPharmacyPhone1.Location = new System.Drawing.Point(296, 38);
            this.lblPharmacyPhone1.Name = "lblPharmacyPhone1";
            this.lblPharmacyPhone1.Size = new System.Drawing.Size(519, 16);
            this.lblPharmacyPhone1.TabIndex = 7;
            this.lblPharmacyPhone1.Text = "(123) 456-7890";
            // 
            // lblPharmacyAddressLine2
            // 
            this.lblPharmacyAddressLine2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPharmacyAddressLine2.Location = new System.Drawing.Point(13, 56);
            this.lblPharmacyAddressLine2.Name = "lblPharmacyAddressLine2";
            this.lblPharmacyAddressLine2.Size = new System.Drawing.Size(217, 16);
            this.lblPharmacyAddressLine2.TabIndex = 6;
            this.lblPharmacyAddressLine2.Text = "<City, State Zip>";
            // 
            // lblPharmacyAddressLine1
            // 
            this.lblPharmacyAddressLine1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPharmacyAddressLine1.Location = new System.Drawing.Point(13, 38);
            this.lblPharmacyAddressLine1.Name = "lblPharmacyAddressLine1";
            this.lblPharmacyAddressLine1.Size = new System.Drawing.Size(217, 16);
            this.lblPharmacyAddressLine1.TabIndex = 5;
            this.lblPharmacyAddressLine1.Text = "<Street Address 1>";
            // 
            // lblPharmacyName
            // 
            this.lblPharmacyName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPharmacyName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.lblPharmacyName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPharmacyName.Location = new System.Drawing.Point(13, 19);
            this.lblPharmacyName.Name = "lblPharmacyName";
            this.lblPharmacyName.Size = new System.Drawing.Size(672, 19);
            this.lblPharmacyName.TabIndex = 0;
            this.lblPharmacyName.Text = "<Pharmacy>";
            // 
            // lvwMedications
            // 
            this.lvwMedications.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvwMedications.BackColor = System.Drawing.SystemColors.Window;
            this.lvwMedications.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lvwMedications.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colStatus,
            this.colStatusDetail,
            this.colMedication,
            this.colSig,
            this.colQuantity,
            this.colDaysSupply,
            this.colRefills,
            this.colSubstitutions,
            this.colDateWritten,
            this.colLastFilled,
            this.colNote,
            this.colPharmacy});
            this.lvwMedications.ContextMenuStrip = this.mnuRightClickMenu;
            this.lvwMedications.FullRowSelect = true;
            this.lvwMedications.GridLines = true;
            this.lvwMedications.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvwMedications.Location = new System.Drawing.Point(12, 349);
            this.lvwMedications.Name = "lvwMedications";
            this.lvwMedications.Size = new System.Drawing.Size(821, 167);
            this.lvwMedications.SmallImageList = this.imageList1;
            this.lvwMedications.TabIndex = 9;
            this.lvwMedications.UseCompatibleStateImageBehavior = false;
            this.lvwMedications.View = System.Windows.Forms.View.Details;
            this.lvwMedications.SelectedIndexChanged += new System.EventHandler(this.lvwMedications_SelectedIndexChanged);
            // 
            // colStatus
            // 
            this.colStatus.Text = "";
            this.colStatus.Width = 29;
            // 
            // colStatusDetail
            // 
            this.colStatusDetail.Text = "Response Details";
            this.colStatusDetail.Width = 127;
            // 
            // colMedication
            // 
            this.colMedication.Text = "Medication";
            this.colMedication.Width = 152;
            // 
            // colSig
            // 
            this.colSig.Text = "SIG";
            this.colSig.Width = 121;
            // 
            // colQuantity
            // 
            this.colQuantity.Text = "Quantity";
            this.colQuantity.Width = 54;
            // 
            // colDaysSupply
            // 
            this.colDaysSupply.Text = "Days Supply";
            this.colDaysSupply.Width = 77;
            // 
            // colRefills
            // 
            this.colRefills.Text = "Refills";
            // 
            // colSubstitutions
            // 
            this.colSubstitutions.DisplayIndex = 10;
            this.colSubstitutions.Text = "Substitutions";
            // 
            // colDateWritten
            // 
            this.colDateWritten.DisplayIndex = 11;
            this.colDateWritten.Text = "Date Written";
            // 
            // colLastFilled
            // 
            this.colLastFilled.DisplayIndex = 7;
            this.colLastFilled.Text = "Last Filled";
            this.colLastFilled.Width = 74;
            // 
            // colNote
            // 
            this.colNote.DisplayIndex = 8;
            this.colNote.Text = "Note";
            this.colNote.Width = 121;
            // 
            // colPharmacy
            // 
            this.colPharmacy.DisplayIndex = 9;
            this.colPharmacy.Text = "Pharmacy";
            this.colPharmacy.Width = 67;
            // 
            // mnuRightClickMenu
            // 
            this.mnuRightClickMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuRightClickApprove,
            this.mnuRightClickDeny,
            this.mnuRightClickReset});
            this.mnuRightClickMenu.Name = "mnuRightClickMenu";
            this.mnuRightClickMenu.Size = new System.Drawing.Size(165, 70);
            // 
            // mnuRightClickApprove
            // 
            this.mnuRightClickApprove.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            sEECODEToolStripMenuItem4});
            this.mnuRightClickApprove.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.Medication_Approve;
            this.mnuRightClickApprove.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.mnuRightClickApprove.Name = "mnuRightClickApprove";
            this.mnuRightClickApprove.Size = new System.Drawing.Size(164, 22);
            this.mnuRightClickApprove.Text = "Approve Refill...";
            // 
            // mnuRightClickDeny
            // 
            this.mnuRightClickDeny.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            sEECODEToolStripMenuItem5});
            this.mnuRightClickDeny.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.Medication_Deny;
            this.mnuRightClickDeny.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.mnuRightClickDeny.Name = "mnuRightClickDeny";
            this.mnuRightClickDeny.Size = new System.Drawing.Size(164, 22);
            this.mnuRightClickDeny.Text = "Deny Refill...";
            // 
            // mnuRightClickReset
            // 
            this.mnuRightClickReset.Name = "mnuRightClickReset";
            this.mnuRightClickReset.Size = new System.Drawing.Size(164, 22);
            this.mnuRightClickReset.Text = "Reset";
            this.mnuRightClickReset.Click += new System.EventHandler(this.HandleReset);
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Magenta;
            this.imageList1.Images.SetKeyName(0, "Approve");
            this.imageList1.Images.SetKeyName(1, "Deny");
            // 
            // lblMedications
            // 
            this.lblMedications.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblMedications.AutoSize = true;
            this.lblMedications.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.lblMedications.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblMedications.Location = new System.Drawing.Point(12, 326);
            this.lblMedications.Name = "lblMedications";
            this.lblMedications.Size = new System.Drawing.Size(237, 15);
            this.lblMedications.TabIndex = 10;
            this.lblMedications.Text = "Select medications and approve or deny:";
            // 
            // tlbToolbar
            // 
            this.tlbToolbar.AllowMerge = false;
            this.tlbToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tlbToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuActions});
            this.tlbToolbar.Location = new System.Drawing.Point(0, 0);
            this.tlbToolbar.Name = "tlbToolbar";
            this.tlbToolbar.Size = new System.Drawing.Size(845, 25);
            this.tlbToolbar.TabIndex = 12;
            this.tlbToolbar.Text = "toolStrip1";
            // 
            // mnuActions
            // 
            this.mnuActions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.mnuActions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuAll,
            this.mnuNone,
            toolStripMenuItem1,
            this.mnuApprove,
            this.mnuDeny,
            this.mnuReset,
            this.mnuDetails,
            toolStripSeparator1,
            this.mnuCancel});
            this.mnuActions.Image = ((System.Drawing.Image)(resources.GetObject("mnuActions.Image")));
            this.mnuActions.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.mnuActions.Name = "mnuActions";
            this.mnuActions.ShowDropDownArrow = false;
            this.mnuActions.Size = new System.Drawing.Size(46, 22);
            this.mnuActions.Text = "&Actions";
            // 
            // mnuApprove
            // 
            this.mnuApprove.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            sEECODEToolStripMenuItem});
            this.mnuApprove.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.Medication_Approve;
            this.mnuApprove.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.mnuApprove.Name = "mnuApprove";
            this.mnuApprove.Size = new System.Drawing.Size(164, 22);
            this.mnuApprove.Text = "&Approve Refill...";
            // 
            // mnuDeny
            // 
            this.mnuDeny.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            sEECODEToolStripMenuItem1});
            this.mnuDeny.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.Medication_Deny;
            this.mnuDeny.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.mnuDeny.Name = "mnuDeny";
            this.mnuDeny.Size = new System.Drawing.Size(164, 22);
            this.mnuDeny.Text = "&Deny Refill...";
            // 
            // mnuReset
            // 
            this.mnuReset.Name = "mnuReset";
            this.mnuReset.Size = new System.Drawing.Size(164, 22);
            this.mnuReset.Text = "Reset";
            this.mnuReset.Click += new System.EventHandler(this.HandleReset);
            // 
            // mnuDetails
            // 
            this.mnuDetails.Name = "mnuDetails";
            this.mnuDetails.Size = new System.Drawing.Size(164, 22);
            this.mnuDetails.Text = "Details...";
            this.mnuDetails.Click += new System.EventHandler(this.mnuDetails_Click);
            // 
            // mnuCancel
            // 
            this.mnuCancel.Name = "mnuCancel";
            this.mnuCancel.Size = new System.Drawing.Size(164, 22);
            this.mnuCancel.Text = "Cancel";
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(758, 521);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 14;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(677, 521);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 15;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // gbProvider
            // 
            this.gbProvider.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbProvider.Controls.Add(this.lblProviderDEA);
            this.gbProvider.Controls.Add(this.lblProviderPhone);
            this.gbProvider.Controls.Add(this.lblCityStateZip);
            this.gbProvider.Controls.Add(this.lblProviderAddress);
            this.gbProvider.Controls.Add(this.lblProviderName);
            this.gbProvider.Location = new System.Drawing.Point(12, 139);
            this.gbProvider.Name = "gbProvider";
            this.gbProvider.Size = new System.Drawing.Size(821, 83);
            this.gbProvider.TabIndex = 16;
            this.gbProvider.TabStop = false;
            this.gbProvider.Text = "Provider";
            // 
            // lblProviderDEA
            // 
            this.lblProviderDEA.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblProviderDEA.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblProviderDEA.Location = new System.Drawing.Point(296, 56);
            this.lblProviderDEA.Name = "lblProviderDEA";
            this.lblProviderDEA.Size = new System.Drawing.Size(519, 16);
            this.lblProviderDEA.TabIndex = 8;
            this.lblProviderDEA.Text = "DEA Number:";
            // 
            // lblProviderPhone
            // 
            this.lblProviderPhone.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblProviderPhone.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblProviderPhone.Location = new System.Drawing.Point(296, 38);
            this.lblProviderPhone.Name = "lblProviderPhone";
            this.lblProviderPhone.Size = new System.Drawing.Size(519, 16);
            this.lblProviderPhone.TabIndex = 7;
            this.lblProviderPhone.Text = "(123) 456-7890";
            // 
            // lblCityStateZip
            // 
            this.lblCityStateZip.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblCityStateZip.Location = new System.Drawing.Point(13, 56);
            this.lblCityStateZip.Name = "lblCityStateZip";
            this.lblCityStateZip.Size = new System.Drawing.Size(217, 16);
            this.lblCityStateZip.TabIndex = 6;
            this.lblCityStateZip.Text = "<City, State Zip>";
            // 
            // lblProviderAddress
            // 
            this.lblProviderAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblProviderAddress.Location = new System.Drawing.Point(13, 38);
            this.lblProviderAddress.Name = "lblProviderAddress";
            this.lblProviderAddress.Size = new System.Drawing.Size(217, 16);
            this.lblProviderAddress.TabIndex = 5;
            this.lblProviderAddress.Text = "<Street Address 1>";
            // 
            // lblProviderName
            // 
            this.lblProviderName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblProviderName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.lblProviderName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblProviderName.Location = new System.Drawing.Point(13, 19);
            this.lblProviderName.Name = "lblProviderName";
            this.lblProviderName.Size = new System.Drawing.Size(672, 19);
            this.lblProviderName.TabIndex = 0;
            this.lblProviderName.Text = "<Provider Name>";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsslToolStripStatusLabel});
            this.statusStrip1.Location = new System.Drawing.Point(0, 550);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(845, 22);
            this.statusStrip1.TabIndex = 18;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // tsslToolStripStatusLabel
            // 
            this.tsslToolStripStatusLabel.ForeColor = System.Drawing.Color.Red;
            this.tsslToolStripStatusLabel.Name = "tsslToolStripStatusLabel";
            this.tsslToolStripStatusLabel.Size = new System.Drawing.Size(0, 17);
            this.tsslToolStripStatusLabel.ToolTipText = "Rx Issue!";
            // 
            // MedicationRenewalForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(845, 572);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.gbProvider);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(toolStrip1);
            this.Controls.Add(this.tlbToolbar);
            this.Controls.Add(this.lvwMedications);
            this.Controls.Add(this.grpPharmacyInfo);
            this.Controls.Add(this.lblMedications);
            this.Controls.Add(this.grpPatientInfo);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(853, 606);
            this.Name = "MedicationRenewalForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Medication Renewal";
            toolStrip1.ResumeLayout(false);
            toolStrip1.PerformLayout();
            this.grpPatientInfo.ResumeLayout(false);
            this.grpPharmacyInfo.ResumeLayout(false);
            this.mnuRightClickMenu.ResumeLayout(false);
            this.tlbToolbar.ResumeLayout(false);
            this.tlbToolbar.PerformLayout();
            this.gbProvider.ResumeLayout(false);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox grpPatientInfo;
        private System.Windows.Forms.Label lblPatientPhone2;
        private System.Windows.Forms.Label lblPatientPhone1;
        private System.Windows.Forms.Label lblPatientDOB;
        private System.Windows.Forms.Label lblPatientAddressLine2;
        private System.Windows.Forms.Label lblPatientAddressLine1;
        private System.Windows.Forms.Label lblPatientName;
        private System.Windows.Forms.GroupBox grpPharmacyInfo;
        private System.Windows.Forms.Label lblPharmacyPhone2;
        private System.Windows.Forms.Label lblPharmacyPhone1;
        private System.Windows.Forms.Label lblPharmacyAddressLine2;
        private System.Windows.Forms.Label lblPharmacyAddressLine1;
        private System.Windows.Forms.Label lblPharmacyName;
        private System.Windows.Forms.ListView lvwMedications;
        private System.Windows.Forms.ToolStrip tlbToolbar;
        private System.Windows.Forms.ToolStripDropDownButton mnuActions;
        private System.Windows.Forms.ToolStripMenuItem mnuCancel;
        private System.Windows.Forms.Label lblMedications;
        private System.Windows.Forms.ColumnHeader colMedication;
        private System.Windows.Forms.ColumnHeader colSig;
        private System.Windows.Forms.ColumnHeader colQuantity;
        private System.Windows.Forms.ColumnHeader colDaysSupply;
        private System.Windows.Forms.ColumnHeader colRefills;
        private System.Windows.Forms.ColumnHeader colLastFilled;
        private System.Windows.Forms.ColumnHeader colPharmacy;
        private System.Windows.Forms.ColumnHeader colNote;
        private System.Windows.Forms.ToolStripButton btnNone;
        private System.Windows.Forms.ToolStripSplitButton btnApprove;
        private System.Windows.Forms.ToolStripSplitButton btnDeny;
        private System.Windows.Forms.ToolStripButton btnAll;
        private System.Windows.Forms.ColumnHeader colStatus;
        private System.Windows.Forms.ColumnHeader colStatusDetail;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.ContextMenuStrip mnuRightClickMenu;
        private System.Windows.Forms.ToolStripMenuItem mnuApprove;
        private System.Windows.Forms.ToolStripMenuItem mnuDeny;
        private System.Windows.Forms.ToolStripMenuItem mnuRightClickApprove;
        private System.Windows.Forms.ToolStripMenuItem mnuRightClickDeny;
        private System.Windows.Forms.ToolStripButton btnReset;
        private System.Windows.Forms.ToolStripMenuItem mnuReset;
        private System.Windows.Forms.ToolStripMenuItem mnuRightClickReset;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.ToolStripMenuItem mnuAll;
        private System.Windows.Forms.ToolStripMenuItem mnuNone;
        private System.Windows.Forms.ToolStripButton btnDetails;
        private System.Windows.Forms.ToolStripMenuItem mnuDetails;
        private System.Windows.Forms.GroupBox gbProvider;
        private System.Windows.Forms.Label lblProviderPhone;
        private System.Windows.Forms.Label lblCityStateZip;
        private System.Windows.Forms.Label lblProviderAddress;
        private System.Windows.Forms.Label lblProviderName;
        private System.Windows.Forms.Label lblProviderDEA;
        private System.Windows.Forms.ColumnHeader colSubstitutions;
        private System.Windows.Forms.ColumnHeader colDateWritten;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel tsslToolStripStatusLabel;
    }
}
