namespace GalraNo.GaldaRel.UI
{
    internal partial class frmApptNotificationConfig
    {
        private System.ComponentModel.IContainer components;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmApptNotificationConfig));
            this.contextMenuStripResource = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.checkAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.unCheckToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.invertSelectionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMenuStripCurrentEvents = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.addEventToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteSelectedEventsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sendReminderForAllResourcesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMenuStripAvailableEvents = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.selectAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.unSelectAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.invertSelectedToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.m_Splitter = new System.Windows.Forms.SplitContainer();
            this.panelMainEventList = new System.Windows.Forms.Panel();
            this.lstEvent = new System.Windows.Forms.ListBox();
            this.panelLabelEvent = new System.Windows.Forms.Panel();
            this.lblResource = new System.Windows.Forms.Label();
            this.m_pnlTabControl = new System.Windows.Forms.Panel();
            this.panelResources = new System.Windows.Forms.Panel();
            this.panelResourceCheckbox = new System.Windows.Forms.Panel();
            this.chkResources = new System.Windows.Forms.CheckedListBox();
            this.panelListBoxTemplate = new System.Windows.Forms.Panel();
            this.panelDropDownTemplate = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.comboBoxEmailTemplate = new System.Windows.Forms.ComboBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panelResourceLabel = new System.Windows.Forms.Panel();
            this.labelResources = new System.Windows.Forms.Label();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.toolstripAddEvent = new System.Windows.Forms.ToolStripButton();
            this.toolStripButton2 = new System.Windows.Forms.ToolStripButton();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.actionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addEventToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteEventToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.buttonNewEvent = new System.Windows.Forms.Button();
            this.panelEventModify = new System.Windows.Forms.Panel();
            this.buttonLoadSelectedEvents = new System.Windows.Forms.Button();
            this.buttonSave = new System.Windows.Forms.Button();
            this.labelEventsSelected = new System.Windows.Forms.Label();
            this.buttonLoad = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.buttonRemoveEvent = new System.Windows.Forms.Button();
            this.buttonAddEvent = new System.Windows.Forms.Button();
            this.listBoxMain = new System.Windows.Forms.ListBox();
            this.listBoxEvents = new System.Windows.Forms.ListBox();
            this.labelEventSelection = new System.Windows.Forms.Label();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.m_StatusText = new System.Windows.Forms.ToolStripStatusLabel();
            this.contextMenuStripResource.SuspendLayout();
            this.contextMenuStripCurrentEvents.SuspendLayout();
            this.contextMenuStripAvailableEvents.SuspendLayout();
            this.m_pnlFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).BeginInit();
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.Panel2.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            this.panelMainEventList.SuspendLayout();
            this.panelLabelEvent.SuspendLayout();
            this.m_pnlTabControl.SuspendLayout();
            this.panelResources.SuspendLayout();
            this.panelResourceCheckbox.SuspendLayout();
            this.panelListBoxTemplate.SuspendLayout();
            this.panelDropDownTemplate.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panelResourceLabel.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.panelEventModify.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // contextMenuStripResource
            // 
            this.contextMenuStripResource.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.checkAllToolStripMenuItem,
            this.unCheckToolStripMenuItem,
            this.invertSelectionToolStripMenuItem});
            this.contextMenuStripResource.Name = "contextMenuStripResource";
            this.contextMenuStripResource.Size = new System.Drawing.Size(268, 70);
            // 
            // checkAllToolStripMenuItem
            // 
            this.checkAllToolStripMenuItem.Name = "checkAllToolStripMenuItem";
            this.checkAllToolStripMenuItem.Size = new System.Drawing.Size(267, 22);
            this.checkAllToolStripMenuItem.Text = "Set reminder for all resources";
            this.checkAllToolStripMenuItem.Click += new System.EventHandler(this.checkAllToolStripMenuItem_Click);
            // 
            // unCheckToolStripMenuItem
            // 
            this.unCheckToolStripMenuItem.Name = "unCheckToolStripMenuItem";
            this.unCheckToolStripMenuItem.Size = new System.Drawing.Size(267, 22);
            this.unCheckToolStripMenuItem.Text = "Un-Check";
            this.unCheckToolStripMenuItem.Click += new System.EventHandler(this.unCheckToolStripMenuItem_Click);
            // 
            // invertSelectionToolStripMenuItem
            // 
            this.invertSelectionToolStripMenuItem.Name = "invertSelectionToolStripMenuItem";
            this.invertSelectionToolStripMenuItem.Size = new System.Drawing.Size(267, 22);
            this.invertSelectionToolStripMenuItem.Text = "Invert Selection";
            this.invertSelectionToolStripMenuItem.Click += new System.EventHandler(this.invertSelectionToolStripMenuItem_Click);
            // 
            // contextMenuStripCurrentEvents
            // 
            this.contextMenuStripCurrentEvents.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addEventToolStripMenuItem,
            this.deleteSelectedEventsToolStripMenuItem,
            this.sendReminderForAllResourcesToolStripMenuItem});
            this.contextMenuStripCurrentEvents.Name = "contextMenuStripCurrentEvents";
            this.contextMenuStripCurrentEvents.Size = new System.Drawing.Size(268, 70);
            // 
            // addEventToolStripMenuItem
            // 
            this.addEventToolStripMenuItem.AccessibleName = "";
            this.addEventToolStripMenuItem.Name = "addEventToolStripMenuItem";
            this.addEventToolStripMenuItem.Size = new System.Drawing.Size(267, 22);
            this.addEventToolStripMenuItem.Text = "Add Event";
            this.addEventToolStripMenuItem.Click += new System.EventHandler(this.addEventToolStripMenuItem_Click);
            // 
            // deleteSelectedEventsToolStripMenuItem
            // 
            this.deleteSelectedEventsToolStripMenuItem.Name = "deleteSelectedEventsToolStripMenuItem";
            this.deleteSelectedEventsToolStripMenuItem.Size = new System.Drawing.Size(267, 22);
            this.deleteSelectedEventsToolStripMenuItem.Text = "Delete Selected Event";
            this.deleteSelectedEventsToolStripMenuItem.Click += new System.EventHandler(this.deleteSelectedEventsToolStripMenuItem_Click);
            // 
            // sendReminderForAllResourcesToolStripMenuItem
            // 
            this.sendReminderForAllResourcesToolStripMenuItem.Name = "sendReminderForAllResourcesToolStripMenuItem";
            this.sendReminderForAllResourcesToolStripMenuItem.Size = new System.Drawing.Size(267, 22);
            this.sendReminderForAllResourcesToolStripMenuItem.Text = "Set reminder for all resources";
            this.sendReminderForAllResourcesToolStripMenuItem.Click += new System.EventHandler(this.sendReminderForAllResourcesToolStripMenuItem_Click);
            // 
            // contextMenuStripAvailableEvents
            // 
            this.contextMenuStripAvailableEvents.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.selectAllToolStripMenuItem,
            this.unSelectAllToolStripMenuItem,
            this.invertSelectedToolStripMenuItem});
            this.contextMenuStripAvailableEvents.Name = "contextMenuStripAvailableEvents";
            this.contextMenuStripAvailableEvents.Size = new System.Drawing.Size(182, 70);
            // 
            // selectAllToolStripMenuItem
            // 
            this.selectAllToolStripMenuItem.Name = "selectAllToolStripMenuItem";
            this.selectAllToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.selectAllToolStripMenuItem.Text = "Select All Events";
            this.selectAllToolStripMenuItem.Click += new System.EventHandler(this.selectAllToolStripMenuItem_Click);
            // 
            // unSelectAllToolStripMenuItem
            // 
            this.unSelectAllToolStripMenuItem.Name = "unSelectAllToolStripMenuItem";
            this.unSelectAllToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.unSelectAllToolStripMenuItem.Text = "Un-Select All";
            this.unSelectAllToolStripMenuItem.Click += new System.EventHandler(this.unSelectAllToolStripMenuItem_Click);
            // 
            // invertSelectedToolStripMenuItem
            // 
            this.invertSelectedToolStripMenuItem.Name = "invertSelectedToolStripMenuItem";
            this.invertSelectedToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.invertSelectedToolStripMenuItem.Text = "Invert Selected";
            this.invertSelectedToolStripMenuItem.Click += new System.EventHandler(this.invertSelectedToolStripMenuItem_Click);
            // 
            // m_pnlFill
            // 
            this.m_pnlFill.Controls.Add(this.m_Splitter);
            this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFill.Location = new System.Drawing.Point(0, 67);
            this.m_pnlFill.Name = "m_pnlFill";
            this.m_pnlFill.Size = new System.Drawing.Size(729, 384);
            this.m_pnlFill.TabIndex = 14;
            // 
            // m_Splitter
            // 
            this.m_Splitter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_Splitter.Location = new System.Drawing.Point(0, 0);
            this.m_Splitter.Name = "m_Splitter";
            // 
            // m_Splitter.Panel1
            // 
            this.m_Splitter.Panel1.Controls.Add(this.panelMainEventList);
            this.m_Splitter.Panel1.Controls.Add(this.panelLabelEvent);
            // 
            // m_Splitter.Panel2
            // 
            this.m_Splitter.Panel2.Controls.Add(this.m_pnlTabControl);
            this.m_Splitter.Size = new System.Drawing.Size(729, 384);
            this.m_Splitter.SplitterDistance = 185;
            this.m_Splitter.SplitterIncrement = 3;
            this.m_Splitter.TabIndex = 15;
            // 
            // panelMainEventList
            // 
            this.panelMainEventList.Controls.Add(this.lstEvent);
            this.panelMainEventList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelMainEventList.Location = new System.Drawing.Point(0, 25);
            this.panelMainEventList.Name = "panelMainEventList";
            this.panelMainEventList.Size = new System.Drawing.Size(185, 359);
            this.panelMainEventList.TabIndex = 8;
            // 
            // lstEvent
            // 
            this.lstEvent.ContextMenuStrip = this.contextMenuStripCurrentEvents;
            this.lstEvent.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lstEvent.FormattingEnabled = true;
            this.lstEvent.ItemHeight = 16;
            this.lstEvent.Location = new System.Drawing.Point(0, 0);
            this.lstEvent.Name = "lstEvent";
            this.lstEvent.Size = new System.Drawing.Size(185, 359);
            this.lstEvent.TabIndex = 5;
            this.lstEvent.SelectedIndexChanged += new System.EventHandler(this.lstEvent_SelectedIndexChanged);
            this.lstEvent.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lstEvent_MouseUp);
            // 
            // panelLabelEvent
            // 
            this.panelLabelEvent.Controls.Add(this.lblResource);
            this.panelLabelEvent.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelLabelEvent.Location = new System.Drawing.Point(0, 0);
            this.panelLabelEvent.Name = "panelLabelEvent";
            this.panelLabelEvent.Size = new System.Drawing.Size(185, 25);
            this.panelLabelEvent.TabIndex = 7;
            // 
            // lblResource
            // 
            this.lblResource.AutoSize = true;
            this.lblResource.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblResource.Location = new System.Drawing.Point(0, 0);
            this.lblResource.Name = "lblResource";
            this.lblResource.Size = new System.Drawing.Size(87, 17);
            this.lblResource.TabIndex = 4;
            this.lblResource.Text = "Event Types";
            // 
            // m_pnlTabControl
            // 
            this.m_pnlTabControl.Controls.Add(this.panelResources);
            this.m_pnlTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlTabControl.Location = new System.Drawing.Point(0, 0);
            this.m_pnlTabControl.Name = "m_pnlTabControl";
            this.m_pnlTabControl.Size = new System.Drawing.Size(540, 384);
            this.m_pnlTabControl.TabIndex = 1;
            // 
            // panelResources
            // 
            this.panelResources.Controls.Add(this.panelResourceCheckbox);
            this.panelResources.Controls.Add(this.panelResourceLabel);
            this.panelResources.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelResources.Location = new System.Drawing.Point(0, 0);
            this.panelResources.Name = "panelResources";
            this.panelResources.Size = new System.Drawing.Size(540, 384);
            this.panelResources.TabIndex = 11;
            // 
            // panelResourceCheckbox
            // 
            this.panelResourceCheckbox.Controls.Add(this.chkResources);
            this.panelResourceCheckbox.Controls.Add(this.panelListBoxTemplate);
            this.panelResourceCheckbox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelResourceCheckbox.Location = new System.Drawing.Point(0, 25);
            this.panelResourceCheckbox.Name = "panelResourceCheckbox";
            this.panelResourceCheckbox.Size = new System.Drawing.Size(540, 359);
            this.panelResourceCheckbox.TabIndex = 12;
            // 
            // chkResources
            // 
            this.chkResources.CheckOnClick = true;
            this.chkResources.ContextMenuStrip = this.contextMenuStripResource;
            this.chkResources.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkResources.FormattingEnabled = true;
            this.chkResources.HorizontalScrollbar = true;
            this.chkResources.Location = new System.Drawing.Point(0, 0);
            this.chkResources.MultiColumn = true;
            this.chkResources.Name = "chkResources";
            this.chkResources.ScrollAlwaysVisible = true;
            this.chkResources.Size = new System.Drawing.Size(540, 292);
            this.chkResources.Sorted = true;
            this.chkResources.TabIndex = 3;
            this.chkResources.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.chkResources_ItemCheck);
            this.chkResources.MouseUp += new System.Windows.Forms.MouseEventHandler(this.chkResources_MouseUp);
            // 
            // panelListBoxTemplate
            // 
            this.panelListBoxTemplate.Controls.Add(this.panelDropDownTemplate);
            this.panelListBoxTemplate.Controls.Add(this.panel2);
            this.panelListBoxTemplate.Controls.Add(this.panel1);
            this.panelListBoxTemplate.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelListBoxTemplate.Location = new System.Drawing.Point(0, 292);
            this.panelListBoxTemplate.Name = "panelListBoxTemplate";
            this.panelListBoxTemplate.Size = new System.Drawing.Size(540, 67);
            this.panelListBoxTemplate.TabIndex = 13;
            // 
            // panelDropDownTemplate
            // 
            this.panelDropDownTemplate.Controls.Add(this.panel3);
            this.panelDropDownTemplate.Controls.Add(this.comboBoxEmailTemplate);
            this.panelDropDownTemplate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelDropDownTemplate.Location = new System.Drawing.Point(0, 26);
            this.panelDropDownTemplate.Name = "panelDropDownTemplate";
            this.panelDropDownTemplate.Size = new System.Drawing.Size(540, 41);
            this.panelDropDownTemplate.TabIndex = 12;
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.progressBar1);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(0, 32);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(540, 9);
            this.panel3.TabIndex = 10;
            // 
            // progressBar1
            // 
            this.progressBar1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.progressBar1.Location = new System.Drawing.Point(0, 0);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(540, 9);
            this.progressBar1.TabIndex = 9;
            this.progressBar1.Visible = false;
            // 
            // comboBoxEmailTemplate
            // 
            this.comboBoxEmailTemplate.Dock = System.Windows.Forms.DockStyle.Fill;
            this.comboBoxEmailTemplate.FormattingEnabled = true;
            this.comboBoxEmailTemplate.Items.AddRange(new object[] {
            "In Progress... Template to use"});
            this.comboBoxEmailTemplate.Location = new System.Drawing.Point(0, 0);
            this.comboBoxEmailTemplate.Name = "comboBoxEmailTemplate";
            this.comboBoxEmailTemplate.Size = new System.Drawing.Size(540, 24);
            this.comboBoxEmailTemplate.TabIndex = 8;
            this.comboBoxEmailTemplate.SelectedIndexChanged += new System.EventHandler(this.comboBoxEmailTemplate_SelectedIndexChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.label1);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(540, 26);
            this.panel2.TabIndex = 11;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Dock = System.Windows.Forms.DockStyle.Left;
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(129, 17);
            this.label1.TabIndex = 9;
            this.label1.Text = "Custom Notification";
            // 
            // panel1
            // 
            this.panel1.Location = new System.Drawing.Point(0, 57);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(540, 10);
            this.panel1.TabIndex = 10;
            // 
            // panelResourceLabel
            // 
            this.panelResourceLabel.Controls.Add(this.labelResources);
            this.panelResourceLabel.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelResourceLabel.Location = new System.Drawing.Point(0, 0);
            this.panelResourceLabel.Name = "panelResourceLabel";
            this.panelResourceLabel.Size = new System.Drawing.Size(540, 25);
            this.panelResourceLabel.TabIndex = 11;
            // 
            // labelResources
            // 
            this.labelResources.AutoSize = true;
            this.labelResources.Dock = System.Windows.Forms.DockStyle.Top;
            this.labelResources.Location = new System.Drawing.Point(0, 0);
            this.labelResources.Name = "labelResources";
            this.labelResources.Size = new System.Drawing.Size(76, 17);
            this.labelResources.TabIndex = 10;
            this.labelResources.Text = "Resources";
            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButton1,
            this.toolstripAddEvent,
            this.toolStripButton2});
            this.toolStrip1.Location = new System.Drawing.Point(0, 26);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(729, 41);
            this.toolStrip1.TabIndex = 12;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // toolStripButton1
            // 
            this.toolStripButton1.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButton1.Image")));
            this.toolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButton1.Name = "toolStripButton1";
            this.toolStripButton1.Size = new System.Drawing.Size(44, 38);
            this.toolStripButton1.Text = "Save";
            this.toolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolStripButton1.Click += new System.EventHandler(this.toolStripButton1_Click);
            // 
            // toolstripAddEvent
            // 
            this.toolstripAddEvent.Image = ((System.Drawing.Image)(resources.GetObject("toolstripAddEvent.Image")));
            this.toolstripAddEvent.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolstripAddEvent.Name = "toolstripAddEvent";
            this.toolstripAddEvent.Size = new System.Drawing.Size(79, 38);
            this.toolstripAddEvent.Text = "Add Event";
            this.toolstripAddEvent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolstripAddEvent.Click += new System.EventHandler(this.toolstripAddEvent_Click);
            // 
            // toolStripButton2
            // 
            this.toolStripButton2.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButton2.Image")));
            this.toolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButton2.Name = "toolStripButton2";
            this.toolStripButton2.Size = new System.Drawing.Size(95, 38);
            this.toolStripButton2.Text = "Delete Event";
            this.toolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolStripButton2.Click += new System.EventHandler(this.toolStripButton2_Click);
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.actionsToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(729, 26);
            this.menuStrip1.TabIndex = 13;
            this.menuStrip1.Text = "menuStrip1";
            this.menuStrip1.UseWaitCursor = true;
            // 
            // actionsToolStripMenuItem
            // 
            this.actionsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addEventToolStripMenuItem1,
            this.deleteEventToolStripMenuItem,
            this.saveToolStripMenuItem,
            this.exitToolStripMenuItem});
            this.actionsToolStripMenuItem.Name = "actionsToolStripMenuItem";
            this.actionsToolStripMenuItem.Size = new System.Drawing.Size(66, 22);
            this.actionsToolStripMenuItem.Text = "Actions";
            // 
            // addEventToolStripMenuItem1
            // 
            this.addEventToolStripMenuItem1.Name = "addEventToolStripMenuItem1";
            this.addEventToolStripMenuItem1.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.A)));
            this.addEventToolStripMenuItem1.Size = new System.Drawing.Size(268, 22);
            this.addEventToolStripMenuItem1.Text = "Add Event";
            this.addEventToolStripMenuItem1.Click += new System.EventHandler(this.addEventToolStripMenuItem1_Click);
            // 
            // deleteEventToolStripMenuItem
            // 
            this.deleteEventToolStripMenuItem.Name = "deleteEventToolStripMenuItem";
            this.deleteEventToolStripMenuItem.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.D)));
            this.deleteEventToolStripMenuItem.Size = new System.Drawing.Size(268, 22);
            this.deleteEventToolStripMenuItem.Text = "Delete Selected Event";
            this.deleteEventToolStripMenuItem.Click += new System.EventHandler(this.deleteEventToolStripMenuItem_Click);
            // 
            // saveToolStripMenuItem
            // 
            this.saveToolStripMenuItem.Name = "saveToolStripMenuItem";
            this.saveToolStripMenuItem.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.S)));
            this.saveToolStripMenuItem.Size = new System.Drawing.Size(268, 22);
            this.saveToolStripMenuItem.Text = "Save";
            this.saveToolStripMenuItem.Click += new System.EventHandler(this.saveToolStripMenuItem_Click);
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.X)));
            this.exitToolStripMenuItem.Size = new System.Drawing.Size(268, 22);
            this.exitToolStripMenuItem.Text = "Exit";
            this.exitToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.exitToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage;
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // buttonNewEvent
            // 
            this.buttonNewEvent.Location = new System.Drawing.Point(149, 5);
            this.buttonNewEvent.Name = "buttonNewEvent";
            this.buttonNewEvent.Size = new System.Drawing.Size(123, 23);
            this.buttonNewEvent.TabIndex = 6;
            this.buttonNewEvent.Text = "Add Event";
            this.buttonNewEvent.UseVisualStyleBackColor = true;
            this.buttonNewEvent.Click += new System.EventHandler(this.buttonNewEvent_Click);
            // 
            // panelEventModify
            // 
            this.panelEventModify.AllowDrop = true;
            this.panelEventModify.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelEventModify.Controls.Add(this.buttonLoadSelectedEvents);
            this.panelEventModify.Controls.Add(this.buttonSave);
            this.panelEventModify.Controls.Add(this.labelEventsSelected);
            this.panelEventModify.Controls.Add(this.buttonLoad);
            this.panelEventModify.Controls.Add(this.button1);
            this.panelEventModify.Controls.Add(this.buttonRemoveEvent);
            this.panelEventModify.Controls.Add(this.buttonAddEvent);
            this.panelEventModify.Controls.Add(this.listBoxMain);
            this.panelEventModify.Controls.Add(this.listBoxEvents);
            this.panelEventModify.Controls.Add(this.labelEventSelection);
            this.panelEventModify.Location = new System.Drawing.Point(1158, 79);
            this.panelEventModify.Name = "panelEventModify";
            this.panelEventModify.Size = new System.Drawing.Size(326, 366);
            this.panelEventModify.TabIndex = 10;
            this.panelEventModify.Visible = false;
            // 
            // buttonLoadSelectedEvents
            // 
            this.buttonLoadSelectedEvents.Location = new System.Drawing.Point(16, 202);
            this.buttonLoadSelectedEvents.Name = "buttonLoadSelectedEvents";
            this.buttonLoadSelectedEvents.Size = new System.Drawing.Size(110, 23);
            this.buttonLoadSelectedEvents.TabIndex = 14;
            this.buttonLoadSelectedEvents.Text = "Load Selected Events";
            this.buttonLoadSelectedEvents.UseVisualStyleBackColor = true;
            this.buttonLoadSelectedEvents.Click += new System.EventHandler(this.buttonLoadSelectedEvents_Click);
            // 
            // buttonSave
            // 
            this.buttonSave.Location = new System.Drawing.Point(15, 319);
            this.buttonSave.Name = "buttonSave";
            this.buttonSave.Size = new System.Drawing.Size(75, 23);
            this.buttonSave.TabIndex = 9;
            this.buttonSave.Text = "Save";
            this.buttonSave.UseVisualStyleBackColor = true;
            this.buttonSave.Click += new System.EventHandler(this.buttonSave_Click);
            // 
            // labelEventsSelected
            // 
            this.labelEventsSelected.AutoSize = true;
            this.labelEventsSelected.Location = new System.Drawing.Point(370, 14);
            this.labelEventsSelected.Name = "labelEventsSelected";
            this.labelEventsSelected.Size = new System.Drawing.Size(110, 17);
            this.labelEventsSelected.TabIndex = 13;
            this.labelEventsSelected.Text = "Selected Events";
            // 
            // buttonLoad
            // 
            this.buttonLoad.Location = new System.Drawing.Point(15, 242);
            this.buttonLoad.Name = "buttonLoad";
            this.buttonLoad.Size = new System.Drawing.Size(110, 23);
            this.buttonLoad.TabIndex = 7;
            this.buttonLoad.Text = "Load Events";
            this.buttonLoad.UseVisualStyleBackColor = true;
            this.buttonLoad.Click += new System.EventHandler(this.buttonLoad_Click);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(16, 290);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 1;
            this.button1.Text = "Load";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Visible = false;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // buttonRemoveEvent
            // 
            this.buttonRemoveEvent.Location = new System.Drawing.Point(249, 63);
            this.buttonRemoveEvent.Name = "buttonRemoveEvent";
            this.buttonRemoveEvent.Size = new System.Drawing.Size(75, 23);
            this.buttonRemoveEvent.TabIndex = 12;
            this.buttonRemoveEvent.Text = "<==";
            this.buttonRemoveEvent.UseVisualStyleBackColor = true;
            this.buttonRemoveEvent.Click += new System.EventHandler(this.buttonRemoveEvent_Click);
            // 
            // buttonAddEvent
            // 
            this.buttonAddEvent.Location = new System.Drawing.Point(249, 34);
            this.buttonAddEvent.Name = "buttonAddEvent";
            this.buttonAddEvent.Size = new System.Drawing.Size(75, 23);
            this.buttonAddEvent.TabIndex = 11;
            this.buttonAddEvent.Text = "==>";
            this.buttonAddEvent.UseVisualStyleBackColor = true;
            this.buttonAddEvent.Click += new System.EventHandler(this.buttonAddEvent_Click);
            // 
            // listBoxMain
            // 
            this.listBoxMain.FormattingEnabled = true;
            this.listBoxMain.ItemHeight = 16;
            this.listBoxMain.Location = new System.Drawing.Point(373, 34);
            this.listBoxMain.Name = "listBoxMain";
            this.listBoxMain.Size = new System.Drawing.Size(227, 148);
            this.listBoxMain.TabIndex = 10;
            // 
            // listBoxEvents
            // 
            this.listBoxEvents.ContextMenuStrip = this.contextMenuStripAvailableEvents;
            this.listBoxEvents.FormattingEnabled = true;
            this.listBoxEvents.ItemHeight = 16;
            this.listBoxEvents.Location = new System.Drawing.Point(16, 34);
            this.listBoxEvents.Name = "listBoxEvents";
            this.listBoxEvents.Size = new System.Drawing.Size(227, 148);
            this.listBoxEvents.TabIndex = 9;
            // 
            // labelEventSelection
            // 
            this.labelEventSelection.AutoSize = true;
            this.labelEventSelection.Location = new System.Drawing.Point(14, 13);
            this.labelEventSelection.Name = "labelEventSelection";
            this.labelEventSelection.Size = new System.Drawing.Size(112, 17);
            this.labelEventSelection.TabIndex = 8;
            this.labelEventSelection.Text = "Available Events";
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_StatusText});
            this.statusStrip1.Location = new System.Drawing.Point(0, 451);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(729, 23);
            this.statusStrip1.TabIndex = 6;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // m_StatusText
            // 
            this.m_StatusText.Name = "m_StatusText";
            this.m_StatusText.Size = new System.Drawing.Size(49, 18);
            this.m_StatusText.Text = "Ready";
            // 
            // frmApptNotificationConfig
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(729, 474);
            this.Controls.Add(this.m_pnlFill);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.menuStrip1);
            this.Controls.Add(this.buttonNewEvent);
            this.Controls.Add(this.panelEventModify);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "frmApptNotificationConfig";
            this.Text = "Appointment Reminder";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmApptNotificationConfig_KeyDown);
            this.contextMenuStripResource.ResumeLayout(false);
            this.contextMenuStripCurrentEvents.ResumeLayout(false);
            this.contextMenuStripAvailableEvents.ResumeLayout(false);
            this.m_pnlFill.ResumeLayout(false);
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).EndInit();
            this.m_Splitter.ResumeLayout(false);
            this.panelMainEventList.ResumeLayout(false);
            this.panelLabelEvent.ResumeLayout(false);
            this.panelLabelEvent.PerformLayout();
            this.m_pnlTabControl.ResumeLayout(false);
            this.panelResources.ResumeLayout(false);
            this.panelResourceCheckbox.ResumeLayout(false);
            this.panelListBoxTemplate.ResumeLayout(false);
            this.panelDropDownTemplate.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panelResourceLabel.ResumeLayout(false);
            this.panelResourceLabel.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.panelEventModify.ResumeLayout(false);
            this.panelEventModify.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Label lblResource;
        private System.Windows.Forms.ListBox lstEvent;
        private System.Windows.Forms.Button buttonNewEvent;
        private System.Windows.Forms.ComboBox comboBoxEmailTemplate;
        private System.Windows.Forms.Button buttonSave;
        private System.Windows.Forms.Panel panelEventModify;
        private System.Windows.Forms.Button buttonRemoveEvent;
        private System.Windows.Forms.Button buttonAddEvent;
        private System.Windows.Forms.ListBox listBoxMain;
        private System.Windows.Forms.ListBox listBoxEvents;
        private System.Windows.Forms.Label labelEventSelection;
        private System.Windows.Forms.Button buttonLoad;
        private System.Windows.Forms.Label labelEventsSelected;
        private System.Windows.Forms.Label labelResources;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripCurrentEvents;
        private System.Windows.Forms.ToolStripMenuItem addEventToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem deleteSelectedEventsToolStripMenuItem;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripResource;
        private System.Windows.Forms.ToolStripMenuItem checkAllToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem unCheckToolStripMenuItem;
        private System.Windows.Forms.ContextMenuStrip contextMenuStripAvailableEvents;
        private System.Windows.Forms.ToolStripMenuItem selectAllToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem unSelectAllToolStripMenuItem;
        private System.Windows.Forms.Button buttonLoadSelectedEvents;
        private System.Windows.Forms.ToolStripMenuItem invertSelectedToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem invertSelectionToolStripMenuItem;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton toolstripAddEvent;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem actionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addEventToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem deleteEventToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exitToolStripMenuItem;
        private System.Windows.Forms.CheckedListBox chkResources;
        private System.Windows.Forms.Panel m_pnlFill;
        private System.Windows.Forms.SplitContainer m_Splitter;
        private System.Windows.Forms.Panel m_pnlTabControl;
        private System.Windows.Forms.Panel panelResources;
        private System.Windows.Forms.Panel panelMainEventList;
        private System.Windows.Forms.Panel panelLabelEvent;
        private System.Windows.Forms.Panel panelListBoxTemplate;
        private System.Windows.Forms.Panel panelResourceCheckbox;
        private System.Windows.Forms.Panel panelResourceLabel;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panelDropDownTemplate;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ToolStripMenuItem sendReminderForAllResourcesToolStripMenuItem;
        private System.Windows.Forms.ProgressBar progressBar1;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.ToolStripButton toolStripButton2;
        private System.Windows.Forms.ToolStripMenuItem saveToolStripMenuItem;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel m_StatusText;
    }
}
