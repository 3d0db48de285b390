namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
    partial class ProviderForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProviderForm));
            System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem(new string[] {
            "",
            ""}, -1);
            this.ilsImages = new System.Windows.Forms.ImageList(this.components);
            this.rbnOutOffice = new System.Windows.Forms.RadioButton();
            this.rbnInOffice = new System.Windows.Forms.RadioButton();
            this.btnRemoveDelegateAlways = new System.Windows.Forms.Button();
            this.btnClearDelegatesAlways = new System.Windows.Forms.Button();
            this.btnAddDelegateAlways = new System.Windows.Forms.Button();
            this.grpOfficeStatus = new System.Windows.Forms.GroupBox();
            this.lblVerboseStatus = new GalraNo.Controls.NoteBookLabel();
            this.rbnScheduled = new System.Windows.Forms.RadioButton();
            this.btnSchedule = new System.Windows.Forms.Button();
            this.lblProviders = new System.Windows.Forms.Label();
            this.cboProviders = new System.Windows.Forms.ComboBox();
            this.lblCurrentStatus = new System.Windows.Forms.Label();
            this.grpDelegates = new System.Windows.Forms.GroupBox();
            this.btnMoveDelegateDown = new System.Windows.Forms.Button();
            this.btnMoveDelegateUp = new System.Windows.Forms.Button();
            this.lvwDelegatesOnly = new GalraNo.Controls.Grids.NGListView();
            this.chNameOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.chDocumentOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(4)));
            this.chImageOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(5)));
            this.chNoteOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(6)));
            this.chICSOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(7)));
            this.chLabOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(8)));
            this.chTaskOnly = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(9)));
            this.lvwDelegatesAlways = new GalraNo.Controls.Grids.NGListView();
            this.chNameAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.chDocumentAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(4)));
            this.chImageAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(5)));
            this.chNoteAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(6)));
            this.chICSAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(7)));
            this.chLabAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(8)));
            this.chTaskAlways = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(9)));
            this.lvwDelegateNotes = new System.Windows.Forms.ListView();
            this.chNotes = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.lvwDelegatesOnlyHdr = new GalraNo.Controls.Grids.NGListView();
            this.lvwDelegatesAlwaysHdr = new GalraNo.Controls.Grids.NGListView();
            this.chNameAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.chDocumentAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(4)));
            this.chImageAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(5)));
            this.chNoteAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(6)));
            this.chICSAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(7)));
            this.chLabAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(8)));
            this.chTaskAlwaysHdr = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader(9)));
            this.tabDelegatesSelected = new System.Windows.Forms.TabControl();
            this.tpPAQ = new System.Windows.Forms.TabPage();
            this.tpWorkflow = new System.Windows.Forms.TabPage();
            this.btnRemoveDelegateOnly = new System.Windows.Forms.Button();
            this.btnClearDelegatesOnly = new System.Windows.Forms.Button();
            this.btnAddDelegateOnly = new System.Windows.Forms.Button();
            this.tabDelegatesAvailable = new System.Windows.Forms.TabControl();
            this.tpProviders = new System.Windows.Forms.TabPage();
            this.lvwProvidersAvailable = new GalraNo.Controls.Grids.NGListView();
            this.chProviderName = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.tpUsers = new System.Windows.Forms.TabPage();
            this.chkShowLinkedUsersOnly = new System.Windows.Forms.CheckBox();
            this.tvUsersAvailable = new System.Windows.Forms.TreeView();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.grpOfficeStatus.SuspendLayout();
            this.grpDelegates.SuspendLayout();
            this.tabDelegatesSelected.SuspendLayout();
            this.tabDelegatesAvailable.SuspendLayout();
            this.tpProviders.SuspendLayout();
            this.tpUsers.SuspendLayout();
            this.SuspendLayout();
            // 
            // ilsImages
            // 
            this.ilsImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilsImages.ImageStream")));
            this.ilsImages.TransparentColor = System.Drawing.Color.Fuchsia;
            this.ilsImages.Images.SetKeyName(0, "");
            this.ilsImages.Images.SetKeyName(1, "");
            this.ilsImages.Images.SetKeyName(2, "");
            this.ilsImages.Images.SetKeyName(3, "");
            this.ilsImages.Images.SetKeyName(4, "");
            this.ilsImages.Images.SetKeyName(5, "");
            this.ilsImages.Images.SetKeyName(6, "");
            this.ilsImages.Images.SetKeyName(7, "");
            this.ilsImages.Images.SetKeyName(8, "");
            this.ilsImages.Images.SetKeyName(9, "");
            this.ilsImages.Images.SetKeyName(10, "");
            this.ilsImages.Images.SetKeyName(11, "");
            this.ilsImages.Images.SetKeyName(12, "");
            this.ilsImages.Images.SetKeyName(13, "");
            this.ilsImages.Images.SetKeyName(14, "");
            // 
            // rbnOutOffice
            // 
            this.rbnOutOffice.AutoSize = true;
            this.rbnOutOffice.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rbnOutOffice.Location = new System.Drawing.Point(480, 22);
            this.rbnOutOffice.Name = "rbnOutOffice";
            this.rbnOutOffice.Size = new System.Drawing.Size(103, 17);
            this.rbnOutOffice.TabIndex = 4;
            this.rbnOutOffice.TabStop = true;
            this.rbnOutOffice.Text = "Out of the Office";
            this.rbnOutOffice.UseVisualStyleBackColor = true;
            this.rbnOutOffice.CheckedChanged += new System.EventHandler(this.rbnOutOffice_CheckedChanged);
            // 
            // rbnInOffice
            // 
            this.rbnInOffice.AutoSize = true;
            this.rbnInOffice.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rbnInOffice.Location = new System.Drawing.Point(393, 22);
            this.rbnInOffice.Name = "rbnInOffice";
            this.rbnInOffice.Size = new System.Drawing.Size(83, 17);
            this.rbnInOffice.TabIndex = 3;
            this.rbnInOffice.TabStop = true;
            this.rbnInOffice.Text = "In the Office";
            this.rbnInOffice.UseVisualStyleBackColor = true;
            this.rbnInOffice.CheckedChanged += new System.EventHandler(this.rbnInOffice_CheckedChanged);
            // 
            // btnRemoveDelegateAlways
            // 
            this.btnRemoveDelegateAlways.Enabled = false;
            this.btnRemoveDelegateAlways.Location = new System.Drawing.Point(252, 109);
            this.btnRemoveDelegateAlways.Name = "btnRemoveDelegateAlways";
            this.btnRemoveDelegateAlways.Size = new System.Drawing.Size(72, 23);
            this.btnRemoveDelegateAlways.TabIndex = 2;
            this.btnRemoveDelegateAlways.Text = "<< &Remove";
            this.btnRemoveDelegateAlways.UseVisualStyleBackColor = true;
            this.btnRemoveDelegateAlways.Click += new System.EventHandler(this.btnRemoveDelegateAlways_Click);
            // 
            // btnClearDelegatesAlways
            // 
            this.btnClearDelegatesAlways.Enabled = false;
            this.btnClearDelegatesAlways.Location = new System.Drawing.Point(252, 138);
            this.btnClearDelegatesAlways.Name = "btnClearDelegatesAlways";
            this.btnClearDelegatesAlways.Size = new System.Drawing.Size(72, 23);
            this.btnClearDelegatesAlways.TabIndex = 3;
            this.btnClearDelegatesAlways.Text = "&Clear";
            this.btnClearDelegatesAlways.UseVisualStyleBackColor = true;
            this.btnClearDelegatesAlways.Click += new System.EventHandler(this.btnClearDelegatesAlways_Click);
            // 
            // btnAddDelegateAlways
            // 
            this.btnAddDelegateAlways.Enabled = false;
            this.btnAddDelegateAlways.Location = new System.Drawing.Point(252, 80);
            this.btnAddDelegateAlways.Name = "btnAddDelegateAlways";
            this.btnAddDelegateAlways.Size = new System.Drawing.Size(72, 23);
            this.btnAddDelegateAlways.TabIndex = 1;
            this.btnAddDelegateAlways.Text = "&Add >>";
            this.btnAddDelegateAlways.UseVisualStyleBackColor = true;
            this.btnAddDelegateAlways.Click += new System.EventHandler(this.btnAddDelegateAlways_Click);
            // 
            // grpOfficeStatus
            // 
            this.grpOfficeStatus.Controls.Add(this.lblVerboseStatus);
            this.grpOfficeStatus.Controls.Add(this.rbnScheduled);
            this.grpOfficeStatus.Controls.Add(this.btnSchedule);
            this.grpOfficeStatus.Controls.Add(this.lblProviders);
            this.grpOfficeStatus.Controls.Add(this.cboProviders);
            this.grpOfficeStatus.Controls.Add(this.lblCurrentStatus);
            this.grpOfficeStatus.Controls.Add(this.rbnInOffice);
            this.grpOfficeStatus.Controls.Add(this.rbnOutOffice);
            this.grpOfficeStatus.Location = new System.Drawing.Point(12, 8);
            this.grpOfficeStatus.Name = "grpOfficeStatus";
            this.grpOfficeStatus.Size = new System.Drawing.Size(740, 106);
            this.grpOfficeStatus.TabIndex = 0;
            this.grpOfficeStatus.TabStop = false;
            this.grpOfficeStatus.Text = "&Office Status";
            // 
            // lblVerboseStatus
            // 
            this.lblVerboseStatus.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(233)))));
            this.lblVerboseStatus.Enabled = false;
            this.lblVerboseStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVerboseStatus.ForeColor = System.Drawing.Color.RoyalBlue;
            this.lblVerboseStatus.LineColorHorizontal = System.Drawing.Color.LightBlue;
            this.lblVerboseStatus.LineColorVertical = System.Drawing.Color.LightCoral;
            this.lblVerboseStatus.Location = new System.Drawing.Point(13, 52);
            this.lblVerboseStatus.Name = "lblVerboseStatus";
            this.lblVerboseStatus.Size = new System.Drawing.Size(714, 43);
            this.lblVerboseStatus.TabIndex = 7;
            this.lblVerboseStatus.TabStop = false;
            this.lblVerboseStatus.Text = "";
            // 
            // rbnScheduled
            // 
            this.rbnScheduled.AutoSize = true;
            this.rbnScheduled.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rbnScheduled.Location = new System.Drawing.Point(584, 22);
            this.rbnScheduled.Name = "rbnScheduled";
            this.rbnScheduled.Size = new System.Drawing.Size(76, 17);
            this.rbnScheduled.TabIndex = 5;
            this.rbnScheduled.TabStop = true;
            this.rbnScheduled.Text = "Scheduled";
            this.rbnScheduled.UseVisualStyleBackColor = true;
            this.rbnScheduled.CheckedChanged += new System.EventHandler(this.rbnScheduled_CheckedChanged);
            // 
            // btnSchedule
            // 
            this.btnSchedule.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSchedule.Enabled = false;
            this.btnSchedule.ImageIndex = 14;
            this.btnSchedule.ImageList = this.ilsImages;
            this.btnSchedule.Location = new System.Drawing.Point(661, 19);
            this.btnSchedule.Name = "btnSchedule";
            this.btnSchedule.Size = new System.Drawing.Size(24, 23);
            this.btnSchedule.TabIndex = 6;
            this.btnSchedule.UseVisualStyleBackColor = true;
            this.btnSchedule.Click += new System.EventHandler(this.btnSchedule_Click);
            // 
            // lblProviders
            // 
            this.lblProviders.AutoSize = true;
            this.lblProviders.Location = new System.Drawing.Point(12, 24);
            this.lblProviders.Name = "lblProviders";
            this.lblProviders.Size = new System.Drawing.Size(49, 13);
            this.lblProviders.TabIndex = 0;
            this.lblProviders.Text = "&Provider:";
            // 
            // cboProviders
            // 
            this.cboProviders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboProviders.FormattingEnabled = true;
            this.cboProviders.Location = new System.Drawing.Point(67, 21);
            this.cboProviders.MaxDropDownItems = 30;
            this.cboProviders.Name = "cboProviders";
            this.cboProviders.Size = new System.Drawing.Size(223, 21);
            this.cboProviders.Sorted = true;
            this.cboProviders.TabIndex = 1;
            this.cboProviders.SelectedIndexChanged += new System.EventHandler(this.cboProviders_SelectedIndexChanged);
            // 
            // lblCurrentStatus
            // 
            this.lblCurrentStatus.AutoSize = true;
            this.lblCurrentStatus.Location = new System.Drawing.Point(326, 24);
            this.lblCurrentStatus.Name = "lblCurrentStatus";
            this.lblCurrentStatus.Size = new System.Drawing.Size(61, 13);
            this.lblCurrentStatus.TabIndex = 2;
            this.lblCurrentStatus.Text = "&Is currently:";
            // 
            // grpDelegates
            // 
            this.grpDelegates.Controls.Add(this.btnMoveDelegateDown);
            this.grpDelegates.Controls.Add(this.btnMoveDelegateUp);
            this.grpDelegates.Controls.Add(this.lvwDelegatesOnly);
            this.grpDelegates.Controls.Add(this.lvwDelegatesAlways);
            this.grpDelegates.Controls.Add(this.lvwDelegateNotes);
            this.grpDelegates.Controls.Add(this.lvwDelegatesOnlyHdr);
            this.grpDelegates.Controls.Add(this.lvwDelegatesAlwaysHdr);
            this.grpDelegates.Controls.Add(this.tabDelegatesSelected);
            this.grpDelegates.Controls.Add(this.btnRemoveDelegateOnly);
            this.grpDelegates.Controls.Add(this.btnClearDelegatesOnly);
            this.grpDelegates.Controls.Add(this.btnAddDelegateOnly);
            this.grpDelegates.Controls.Add(this.tabDelegatesAvailable);
            this.grpDelegates.Controls.Add(this.btnRemoveDelegateAlways);
            this.grpDelegates.Controls.Add(this.btnClearDelegatesAlways);
            this.grpDelegates.Controls.Add(this.btnAddDelegateAlways);
            this.grpDelegates.Location = new System.Drawing.Point(12, 121);
            this.grpDelegates.Name = "grpDelegates";
            this.grpDelegates.Size = new System.Drawing.Size(740, 352);
            this.grpDelegates.TabIndex = 1;
            this.grpDelegates.TabStop = false;
            this.grpDelegates.Text = "&Delegates";
            // 
            // btnMoveDelegateDown
            // 
            this.btnMoveDelegateDown.ImageIndex = 13;
            this.btnMoveDelegateDown.ImageList = this.ilsImages;
            this.btnMoveDelegateDown.Location = new System.Drawing.Point(276, 190);
            this.btnMoveDelegateDown.Name = "btnMoveDelegateDown";
            this.btnMoveDelegateDown.Size = new System.Drawing.Size(22, 22);
            this.btnMoveDelegateDown.TabIndex = 5;
            this.btnMoveDelegateDown.UseVisualStyleBackColor = true;
            this.btnMoveDelegateDown.Click += new System.EventHandler(this.btnMoveDelegateDown_Click);
            // 
            // btnMoveDelegateUp
            // 
            this.btnMoveDelegateUp.ImageIndex = 12;
            this.btnMoveDelegateUp.ImageList = this.ilsImages;
            this.btnMoveDelegateUp.Location = new System.Drawing.Point(276, 169);
            this.btnMoveDelegateUp.Name = "btnMoveDelegateUp";
            this.btnMoveDelegateUp.Size = new System.Drawing.Size(22, 22);
            this.btnMoveDelegateUp.TabIndex = 4;
            this.btnMoveDelegateUp.UseVisualStyleBackColor = true;
            this.btnMoveDelegateUp.Click += new System.EventHandler(this.btnMoveDelegateUp_Click);
            // 
            // lvwDelegatesOnly
            // 
            this.lvwDelegatesOnly.AllowDrop = true;
            this.lvwDelegatesOnly.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvwDelegatesOnly.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lvwDelegatesOnly.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chNameOnly,
            this.chDocumentOnly,
            this.chImageOnly,
            this.chNoteOnly,
            this.chICSOnly,
            this.chLabOnly,
            this.chTaskOnly});
            this.lvwDelegatesOnly.FullRowSelect = true;
            this.lvwDelegatesOnly.GridLines = true;
            this.lvwDelegatesOnly.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvwDelegatesOnly.HideSelection = false;
            this.lvwDelegatesOnly.LabelWrap = false;
            this.lvwDelegatesOnly.Location = new System.Drawing.Point(336, 217);
            this.lvwDelegatesOnly.LockColumnSize = true;
            this.lvwDelegatesOnly.Name = "lvwDelegatesOnly";
            this.lvwDelegatesOnly.OwnerDraw = true;
            this.lvwDelegatesOnly.ShowColumnToolTips = false;
            this.lvwDelegatesOnly.ShowGroups = false;
            this.lvwDelegatesOnly.Size = new System.Drawing.Size(380, 97);
            this.lvwDelegatesOnly.SmallImageList = this.ilsImages;
            this.lvwDelegatesOnly.SortedColumn = 0;
            this.lvwDelegatesOnly.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lvwDelegatesOnly.TabIndex = 13;
            this.lvwDelegatesOnly.UseCompatibleStateImageBehavior = false;
            this.lvwDelegatesOnly.View = System.Windows.Forms.View.Details;
            this.lvwDelegatesOnly.DragEnter += new System.Windows.Forms.DragEventHandler(this.lvwDelegatesOnly_DragEnter);
            this.lvwDelegatesOnly.DragDrop += new System.Windows.Forms.DragEventHandler(this.lvwDelegatesOnly_DragDrop);
            this.lvwDelegatesOnly.DoubleClick += new System.EventHandler(this.lvwDelegatesOnly_DoubleClick);
            this.lvwDelegatesOnly.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lvwDelegatesOnly_MouseUp);
            this.lvwDelegatesOnly.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvwDelegatesOnly_ItemSelectionChanged);
            this.lvwDelegatesOnly.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.lvwDelegatesOnly_ItemDrag);
            // 
            // chNameOnly
            // 
            this.chNameOnly.Text = "Name";
            this.chNameOnly.Width = 210;
            // 
            // chDocumentOnly
            // 
            this.chDocumentOnly.Text = "";
            this.chDocumentOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chDocumentOnly.Width = 30;
            // 
            // chImageOnly
            // 
            this.chImageOnly.Text = "";
            this.chImageOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chImageOnly.Width = 30;
            // 
            // chNoteOnly
            // 
            this.chNoteOnly.Text = "";
            this.chNoteOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chNoteOnly.Width = 30;
            // 
            // chICSOnly
            // 
            this.chICSOnly.Text = "";
            this.chICSOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chICSOnly.Width = 30;
            // 
            // chLabOnly
            // 
            this.chLabOnly.Text = "";
            this.chLabOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chLabOnly.Width = 30;
            // 
            // chTaskOnly
            // 
            this.chTaskOnly.Text = "";
            this.chTaskOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chTaskOnly.Width = 30;
            // 
            // lvwDelegatesAlways
            // 
            this.lvwDelegatesAlways.AllowDrop = true;
            this.lvwDelegatesAlways.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvwDelegatesAlways.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.lvwDelegatesAlways.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chNameAlways,
            this.chDocumentAlways,
            this.chImageAlways,
            this.chNoteAlways,
            this.chICSAlways,
            this.chLabAlways,
            this.chTaskAlways});
            this.lvwDelegatesAlways.FullRowSelect = true;
            this.lvwDelegatesAlways.GridLines = true;
            this.lvwDelegatesAlways.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvwDelegatesAlways.HideSelection = false;
            this.lvwDelegatesAlways.LabelWrap = false;
            this.lvwDelegatesAlways.Location = new System.Drawing.Point(336, 83);
            this.lvwDelegatesAlways.LockColumnSize = true;
            this.lvwDelegatesAlways.Name = "lvwDelegatesAlways";
            this.lvwDelegatesAlways.OwnerDraw = true;
            this.lvwDelegatesAlways.ShowColumnToolTips = false;
            this.lvwDelegatesAlways.ShowGroups = false;
            this.lvwDelegatesAlways.Size = new System.Drawing.Size(380, 101);
            this.lvwDelegatesAlways.SmallImageList = this.ilsImages;
            this.lvwDelegatesAlways.SortedColumn = 0;
            this.lvwDelegatesAlways.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lvwDelegatesAlways.TabIndex = 11;
            this.lvwDelegatesAlways.UseCompatibleStateImageBehavior = false;
            this.lvwDelegatesAlways.View = System.Windows.Forms.View.Details;
            this.lvwDelegatesAlways.DragEnter += new System.Windows.Forms.DragEventHandler(this.lvwDelegatesAlways_DragEnter);
            this.lvwDelegatesAlways.DragDrop += new System.Windows.Forms.DragEventHandler(this.lvwDelegatesAlways_DragDrop);
            this.lvwDelegatesAlways.DoubleClick += new System.EventHandler(this.lvwDelegatesAlways_DoubleClick);
            this.lvwDelegatesAlways.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lvwDelegatesAlways_MouseUp);
            this.lvwDelegatesAlways.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvwDelegatesAlways_ItemSelectionChanged);
            this.lvwDelegatesAlways.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.lvwDelegatesAlways_ItemDrag);
            // 
            // chNameAlways
            // 
            this.chNameAlways.Text = "Name";
            this.chNameAlways.Width = 210;
            // 
            // chDocumentAlways
            // 
            this.chDocumentAlways.Text = "";
            this.chDocumentAlways.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chDocumentAlways.Width = 30;
            // 
            // chImageAlways
            // 
            this.chImageAlways.Text = "";
            this.chImageAlways.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chImageAlways.Width = 30;
            // 
            // chNoteAlways
            // 
            this.chNoteAlways.Text = "";
            this.chNoteAlways.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chNoteAlways.Width = 30;
            // 
            // chICSAlways
            // 
            this.chICSAlways.Text = "";
            this.chICSAlways.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chICSAlways.Width = 30;
            // 
            // chLabAlways
            // 
            this.chLabAlways.Text = "";
            this.chLabAlways.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chLabAlways.Width = 30;
            // 
            // chTaskAlways
            // 
            this.chTaskAlways.Text = "";
            this.chTaskAlways.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chTaskAlways.Width = 30;
            // 
            // lvwDelegateNotes
            // 
            this.lvwDelegateNotes.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(233)))));
            this.lvwDelegateNotes.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chNotes});
            this.lvwDelegateNotes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvwDelegateNotes.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1});
            this.lvwDelegateNotes.Location = new System.Drawing.Point(334, 319);
            this.lvwDelegateNotes.Name = "lvwDelegateNotes";
            this.lvwDelegateNotes.Scrollable = false;
            this.lvwDelegateNotes.Size = new System.Drawing.Size(386, 19);
            this.lvwDelegateNotes.TabIndex = 14;
            this.lvwDelegateNotes.TabStop = false;
            this.lvwDelegateNotes.UseCompatibleStateImageBehavior = false;
            this.lvwDelegateNotes.View = System.Windows.Forms.View.Details;
            // 
            // chNotes
            // 
            this.chNotes.Width = 501;
            // 
            // lvwDelegatesOnlyHdr
            // 
            this.lvwDelegatesOnlyHdr.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvwDelegatesOnlyHdr.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lvwDelegatesOnlyHdr.BackgroundImage")));
            this.lvwDelegatesOnlyHdr.FullRowSelect = true;
            this.lvwDelegatesOnlyHdr.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvwDelegatesOnlyHdr.HideSelection = false;
            this.lvwDelegatesOnlyHdr.LabelWrap = false;
            this.lvwDelegatesOnlyHdr.Location = new System.Drawing.Point(334, 191);
            this.lvwDelegatesOnlyHdr.LockColumnSize = true;
            this.lvwDelegatesOnlyHdr.Name = "lvwDelegatesOnlyHdr";
            this.lvwDelegatesOnlyHdr.Scrollable = false;
            this.lvwDelegatesOnlyHdr.ShowColumnToolTips = false;
            this.lvwDelegatesOnlyHdr.ShowGroups = false;
            this.lvwDelegatesOnlyHdr.Size = new System.Drawing.Size(386, 126);
            this.lvwDelegatesOnlyHdr.SmallImageList = this.ilsImages;
            this.lvwDelegatesOnlyHdr.SortedColumn = 0;
            this.lvwDelegatesOnlyHdr.TabIndex = 12;
            this.lvwDelegatesOnlyHdr.TabStop = false;
            this.lvwDelegatesOnlyHdr.UseCompatibleStateImageBehavior = false;
            this.lvwDelegatesOnlyHdr.View = System.Windows.Forms.View.Details;
            // 
            // lvwDelegatesAlwaysHdr
            // 
            this.lvwDelegatesAlwaysHdr.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvwDelegatesAlwaysHdr.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lvwDelegatesAlwaysHdr.BackgroundImage")));
            this.lvwDelegatesAlwaysHdr.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chNameAlwaysHdr,
            this.chDocumentAlwaysHdr,
            this.chImageAlwaysHdr,
            this.chNoteAlwaysHdr,
            this.chICSAlwaysHdr,
            this.chLabAlwaysHdr,
            this.chTaskAlwaysHdr});
            this.lvwDelegatesAlwaysHdr.FullRowSelect = true;
            this.lvwDelegatesAlwaysHdr.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvwDelegatesAlwaysHdr.HideSelection = false;
            this.lvwDelegatesAlwaysHdr.LabelWrap = false;
            this.lvwDelegatesAlwaysHdr.Location = new System.Drawing.Point(334, 37);
            this.lvwDelegatesAlwaysHdr.LockColumnSize = true;
            this.lvwDelegatesAlwaysHdr.Name = "lvwDelegatesAlwaysHdr";
            this.lvwDelegatesAlwaysHdr.Scrollable = false;
            this.lvwDelegatesAlwaysHdr.ShowColumnToolTips = true;
            this.lvwDelegatesAlwaysHdr.ShowGroups = false;
            this.lvwDelegatesAlwaysHdr.Size = new System.Drawing.Size(386, 155);
            this.lvwDelegatesAlwaysHdr.SmallImageList = this.ilsImages;
            this.lvwDelegatesAlwaysHdr.SortedColumn = 0;
            this.lvwDelegatesAlwaysHdr.TabIndex = 10;
            this.lvwDelegatesAlwaysHdr.TabStop = false;
            this.lvwDelegatesAlwaysHdr.UseCompatibleStateImageBehavior = false;
            this.lvwDelegatesAlwaysHdr.View = System.Windows.Forms.View.Details;
            // 
            // chNameAlwaysHdr
            // 
            this.chNameAlwaysHdr.Text = "Name";
            this.chNameAlwaysHdr.Width = 210;
            // 
            // chDocumentAlwaysHdr
            // 
            this.chDocumentAlwaysHdr.Text = "Documents";
            this.chDocumentAlwaysHdr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chDocumentAlwaysHdr.Width = 30;
            // 
            // chImageAlwaysHdr
            // 
            this.chImageAlwaysHdr.Text = "EHR Images";
            this.chImageAlwaysHdr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chImageAlwaysHdr.Width = 30;
            // 
            // chNoteAlwaysHdr
            // 
            this.chNoteAlwaysHdr.Text = "Template Notes";
            this.chNoteAlwaysHdr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chNoteAlwaysHdr.Width = 30;
            // 
            // chICSAlwaysHdr
            // 
            this.chICSAlwaysHdr.Text = "ICS Images";
            this.chICSAlwaysHdr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chICSAlwaysHdr.Width = 30;
            // 
            // chLabAlwaysHdr
            // 
            this.chLabAlwaysHdr.Text = "Labs";
            this.chLabAlwaysHdr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chLabAlwaysHdr.Width = 30;
            // 
            // chTaskAlwaysHdr
            // 
            this.chTaskAlwaysHdr.Text = "Tasks";
            this.chTaskAlwaysHdr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.chTaskAlwaysHdr.Width = 30;
            // 
            // tabDelegatesSelected
            // 
            this.tabDelegatesSelected.Controls.Add(this.tpPAQ);
            this.tabDelegatesSelected.Controls.Add(this.tpWorkflow);
            this.tabDelegatesSelected.Location = new System.Drawing.Point(330, 15);
            this.tabDelegatesSelected.Name = "tabDelegatesSelected";
            this.tabDelegatesSelected.SelectedIndex = 0;
            this.tabDelegatesSelected.Size = new System.Drawing.Size(397, 328);
            this.tabDelegatesSelected.TabIndex = 9;
            this.tabDelegatesSelected.SelectedIndexChanged += new System.EventHandler(this.tabDelegatesSelected_SelectedIndexChanged);
            // 
            // tpPAQ
            // 
            this.tpPAQ.Location = new System.Drawing.Point(4, 22);
            this.tpPAQ.Name = "tpPAQ";
            this.tpPAQ.Padding = new System.Windows.Forms.Padding(3);
            this.tpPAQ.Size = new System.Drawing.Size(389, 302);
            this.tpPAQ.TabIndex = 0;
            this.tpPAQ.Text = "Provider Approval Queue";
            this.tpPAQ.UseVisualStyleBackColor = true;
            // 
            // tpWorkflow
            // 
            this.tpWorkflow.Location = new System.Drawing.Point(4, 22);
            this.tpWorkflow.Name = "tpWorkflow";
            this.tpWorkflow.Padding = new System.Windows.Forms.Padding(3);
            this.tpWorkflow.Size = new System.Drawing.Size(389, 302);
            this.tpWorkflow.TabIndex = 1;
            this.tpWorkflow.Text = "  Work Flow  ";
            this.tpWorkflow.UseVisualStyleBackColor = true;
            // 
            // btnRemoveDelegateOnly
            // 
            this.btnRemoveDelegateOnly.Enabled = false;
            this.btnRemoveDelegateOnly.Location = new System.Drawing.Point(252, 250);
            this.btnRemoveDelegateOnly.Name = "btnRemoveDelegateOnly";
            this.btnRemoveDelegateOnly.Size = new System.Drawing.Size(72, 23);
            this.btnRemoveDelegateOnly.TabIndex = 7;
            this.btnRemoveDelegateOnly.Text = "&<< Remove";
            this.btnRemoveDelegateOnly.UseVisualStyleBackColor = true;
            this.btnRemoveDelegateOnly.Click += new System.EventHandler(this.btnRemoveDelegateOnly_Click);
            // 
            // btnClearDelegatesOnly
            // 
            this.btnClearDelegatesOnly.Enabled = false;
            this.btnClearDelegatesOnly.Location = new System.Drawing.Point(252, 279);
            this.btnClearDelegatesOnly.Name = "btnClearDelegatesOnly";
            this.btnClearDelegatesOnly.Size = new System.Drawing.Size(72, 23);
            this.btnClearDelegatesOnly.TabIndex = 8;
            this.btnClearDelegatesOnly.Text = "C&lear";
            this.btnClearDelegatesOnly.UseVisualStyleBackColor = true;
            this.btnClearDelegatesOnly.Click += new System.EventHandler(this.btnClearDelegatesOnly_Click);
            // 
            // btnAddDelegateOnly
            // 
            this.btnAddDelegateOnly.Enabled = false;
            this.btnAddDelegateOnly.Location = new System.Drawing.Point(252, 221);
            this.btnAddDelegateOnly.Name = "btnAddDelegateOnly";
            this.btnAddDelegateOnly.Size = new System.Drawing.Size(72, 23);
            this.btnAddDelegateOnly.TabIndex = 6;
            this.btnAddDelegateOnly.Text = "Add &>>";
            this.btnAddDelegateOnly.UseVisualStyleBackColor = true;
            this.btnAddDelegateOnly.Click += new System.EventHandler(this.btnAddDelegateOnly_Click);
            // 
            // tabDelegatesAvailable
            // 
            this.tabDelegatesAvailable.Controls.Add(this.tpProviders);
            this.tabDelegatesAvailable.Controls.Add(this.tpUsers);
            this.tabDelegatesAvailable.Location = new System.Drawing.Point(15, 19);
            this.tabDelegatesAvailable.Name = "tabDelegatesAvailable";
            this.tabDelegatesAvailable.SelectedIndex = 0;
            this.tabDelegatesAvailable.Size = new System.Drawing.Size(231, 324);
            this.tabDelegatesAvailable.TabIndex = 0;
            this.tabDelegatesAvailable.SelectedIndexChanged += new System.EventHandler(this.tabDelegatesAvailable_SelectedIndexChanged);
            // 
            // tpProviders
            // 
            this.tpProviders.Controls.Add(this.lvwProvidersAvailable);
            this.tpProviders.Location = new System.Drawing.Point(4, 22);
            this.tpProviders.Name = "tpProviders";
            this.tpProviders.Padding = new System.Windows.Forms.Padding(3);
            this.tpProviders.Size = new System.Drawing.Size(223, 298);
            this.tpProviders.TabIndex = 0;
            this.tpProviders.Text = "Providers";
            this.tpProviders.UseVisualStyleBackColor = true;
            // 
            // lvwProvidersAvailable
            // 
            this.lvwProvidersAvailable.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvwProvidersAvailable.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chProviderName});
            this.lvwProvidersAvailable.FullRowSelect = true;
            this.lvwProvidersAvailable.GridLines = true;
            this.lvwProvidersAvailable.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvwProvidersAvailable.HideSelection = false;
            this.lvwProvidersAvailable.Location = new System.Drawing.Point(0, 1);
            this.lvwProvidersAvailable.LockColumnSize = true;
            this.lvwProvidersAvailable.Name = "lvwProvidersAvailable";
            this.lvwProvidersAvailable.OwnerDraw = true;
            this.lvwProvidersAvailable.ShowColumnToolTips = false;
            this.lvwProvidersAvailable.ShowGroups = false;
            this.lvwProvidersAvailable.Size = new System.Drawing.Size(223, 297);
            this.lvwProvidersAvailable.SmallImageList = this.ilsImages;
            this.lvwProvidersAvailable.SortedColumn = 0;
            this.lvwProvidersAvailable.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lvwProvidersAvailable.TabIndex = 0;
            this.lvwProvidersAvailable.UseCompatibleStateImageBehavior = false;
            this.lvwProvidersAvailable.View = System.Windows.Forms.View.Details;
            this.lvwProvidersAvailable.DoubleClick += new System.EventHandler(this.lvwProvidersAvailable_DoubleClick);
            this.lvwProvidersAvailable.SelectedIndexChanged += new System.EventHandler(this.lvwProvidersAvailable_SelectedIndexChanged);
            this.lvwProvidersAvailable.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.lvwProvidersAvailable_ItemDrag);
            // 
            // chProviderName
            // 
            this.chProviderName.Width = 200;
            // 
            // tpUsers
            // 
            this.tpUsers.Controls.Add(this.chkShowLinkedUsersOnly);
            this.tpUsers.Controls.Add(this.tvUsersAvailable);
            this.tpUsers.Location = new System.Drawing.Point(4, 22);
            this.tpUsers.Name = "tpUsers";
            this.tpUsers.Padding = new System.Windows.Forms.Padding(3);
            this.tpUsers.Size = new System.Drawing.Size(223, 298);
            this.tpUsers.TabIndex = 1;
            this.tpUsers.Text = "   Users    ";
            this.tpUsers.UseVisualStyleBackColor = true;
            // 
            // chkShowLinkedUsersOnly
            // 
            this.chkShowLinkedUsersOnly.AutoSize = true;
            this.chkShowLinkedUsersOnly.Checked = true;
            this.chkShowLinkedUsersOnly.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkShowLinkedUsersOnly.Location = new System.Drawing.Point(6, 278);
            this.chkShowLinkedUsersOnly.Name = "chkShowLinkedUsersOnly";
            this.chkShowLinkedUsersOnly.Size = new System.Drawing.Size(205, 17);
            this.chkShowLinkedUsersOnly.TabIndex = 1;
            this.chkShowLinkedUsersOnly.Text = "Only Show Users Linked To Providers";
            this.chkShowLinkedUsersOnly.UseVisualStyleBackColor = true;
            this.chkShowLinkedUsersOnly.CheckedChanged += new System.EventHandler(this.chkShowLinkedUsersOnly_CheckedChanged);
            // 
            // tvUsersAvailable
            // 
            this.tvUsersAvailable.HideSelection = false;
            this.tvUsersAvailable.ImageIndex = 0;
            this.tvUsersAvailable.ImageList = this.ilsImages;
            this.tvUsersAvailable.Location = new System.Drawing.Point(0, 1);
            this.tvUsersAvailable.Name = "tvUsersAvailable";
            this.tvUsersAvailable.SelectedImageIndex = 0;
            this.tvUsersAvailable.Size = new System.Drawing.Size(223, 272);
            this.tvUsersAvailable.TabIndex = 0;
            this.tvUsersAvailable.AfterCollapse += new System.Windows.Forms.TreeViewEventHandler(this.tvUsersAvailable_AfterCollapse);
            this.tvUsersAvailable.DoubleClick += new System.EventHandler(this.tvUsersAvailable_DoubleClick);
            this.tvUsersAvailable.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvUsersAvailable_AfterSelect);
            this.tvUsersAvailable.AfterExpand += new System.Windows.Forms.TreeViewEventHandler(this.tvUsersAvailable_AfterExpand);
            this.tvUsersAvailable.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.tvUsersAvailable_ItemDrag);
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOk.Location = new System.Drawing.Point(596, 480);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 2;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(677, 480);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // ProviderForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(762, 510);
            this.Controls.Add(this.grpDelegates);
            this.Controls.Add(this.grpOfficeStatus);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOk);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ProviderForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Work Flow Manager: ";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ProviderForm_FormClosing);
            this.Load += new System.EventHandler(this.ProviderForm_Load);
            this.grpOfficeStatus.ResumeLayout(false);
            this.grpOfficeStatus.PerformLayout();
            this.grpDelegates.ResumeLayout(false);
            this.tabDelegatesSelected.ResumeLayout(false);
            this.tabDelegatesAvailable.ResumeLayout(false);
            this.tpProviders.ResumeLayout(false);
            this.tpUsers.ResumeLayout(false);
            this.tpUsers.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ImageList ilsImages;
        private System.Windows.Forms.RadioButton rbnOutOffice;
        private System.Windows.Forms.RadioButton rbnInOffice;
        private System.Windows.Forms.Button btnRemoveDelegateAlways;
        private System.Windows.Forms.Label lblProviders;
        private System.Windows.Forms.ComboBox cboProviders;
        private System.Windows.Forms.Button btnClearDelegatesAlways;
        private System.Windows.Forms.Button btnAddDelegateAlways;
        private System.Windows.Forms.GroupBox grpOfficeStatus;
        private System.Windows.Forms.Label lblCurrentStatus;
        private System.Windows.Forms.GroupBox grpDelegates;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TabControl tabDelegatesAvailable;
        private System.Windows.Forms.TabPage tpProviders;
        private System.Windows.Forms.TabPage tpUsers;
        private GalraNo.Controls.Grids.NGListView lvwProvidersAvailable;
        private System.Windows.Forms.ColumnHeader chProviderName;
        private System.Windows.Forms.TreeView tvUsersAvailable;
        private System.Windows.Forms.Button btnRemoveDelegateOnly;
        private System.Windows.Forms.Button btnClearDelegatesOnly;
        private System.Windows.Forms.Button btnAddDelegateOnly;
        private System.Windows.Forms.CheckBox chkShowLinkedUsersOnly;
        private System.Windows.Forms.TabControl tabDelegatesSelected;
        private System.Windows.Forms.TabPage tpPAQ;
        private System.Windows.Forms.TabPage tpWorkflow;
        private System.Windows.Forms.ListView lvwDelegateNotes;
        private System.Windows.Forms.ColumnHeader chNotes;
        private GalraNo.Controls.Grids.NGListView lvwDelegatesOnly;
        private System.Windows.Forms.ColumnHeader chNameOnly;
        private System.Windows.Forms.ColumnHeader chDocumentOnly;
        private System.Windows.Forms.ColumnHeader chImageOnly;
        private System.Windows.Forms.ColumnHeader chNoteOnly;
        private System.Windows.Forms.ColumnHeader chICSOnly;
        private System.Windows.Forms.ColumnHeader chLabOnly;
        private GalraNo.Controls.Grids.NGListView lvwDelegatesOnlyHdr;
        private GalraNo.Controls.Grids.NGListView lvwDelegatesAlways;
        private System.Windows.Forms.ColumnHeader chNameAlways;
        private System.Windows.Forms.ColumnHeader chDocumentAlways;
        private System.Windows.Forms.ColumnHeader chImageAlways;
        private System.Windows.Forms.ColumnHeader chNoteAlways;
        private System.Windows.Forms.ColumnHeader chICSAlways;
        private System.Windows.Forms.ColumnHeader chLabAlways;
        private System.Windows.Forms.ColumnHeader chTaskOnly;
        private System.Windows.Forms.ColumnHeader chTaskAlways;
        private System.Windows.Forms.Button btnMoveDelegateUp;
        private System.Windows.Forms.Button btnMoveDelegateDown;
        private System.Windows.Forms.Button btnSchedule;
        private System.Windows.Forms.RadioButton rbnScheduled;
        private GalraNo.Controls.NoteBookLabel lblVerboseStatus;
        private GalraNo.Controls.Grids.NGListView lvwDelegatesAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chNameAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chDocumentAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chImageAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chNoteAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chICSAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chLabAlwaysHdr;
        private System.Windows.Forms.ColumnHeader chTaskAlwaysHdr;
    }
}
