namespace GalraNo.GaldaRel.UI
{
    using System.Windows.Forms;
    partial class frmCustomNotificationTemplate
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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCustomNotificationTemplate));
            panel2 = new System.Windows.Forms.Panel();
            splitContainer1 = new System.Windows.Forms.SplitContainer();
            tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            panel1 = new System.Windows.Forms.Panel();
            lblType = new System.Windows.Forms.Label();
            txtSearch = new System.Windows.Forms.TextBox();
            lblSearch = new System.Windows.Forms.Label();
            cmbType = new System.Windows.Forms.ComboBox();
            panel3 = new System.Windows.Forms.Panel();
            lstTemplate = new System.Windows.Forms.ListBox();
            gboxTitle = new System.Windows.Forms.GroupBox();
            tabwebtext = new System.Windows.Forms.TabControl();
            tabProperties = new System.Windows.Forms.TabPage();
            txtComments = new System.Windows.Forms.RichTextBox();
            label3 = new System.Windows.Forms.Label();
            txtNotificationName = new System.Windows.Forms.TextBox();
            label2 = new System.Windows.Forms.Label();
            tabHtml = new System.Windows.Forms.TabPage();
            panel4 = new System.Windows.Forms.Panel();
            emailTemplateHtmlEditor_HTML = new EmailTemplateHtmlEditor();
            tabPlainText = new System.Windows.Forms.TabPage();
            emailTemplateHtmlEditor_PlainText = new EmailTemplateHtmlEditor();
            tabTextMessage = new System.Windows.Forms.TabPage();
            emailTemplateHtmlEditor_TextMessage = new EmailTemplateHtmlEditor();
            m_StatusBar = new System.Windows.Forms.StatusStrip();
            m_StatusText = new System.Windows.Forms.ToolStripStatusLabel();
            m_Toolbar = new System.Windows.Forms.ToolStrip();
            m_btnSave = new System.Windows.Forms.ToolStripButton();
            m_btnUndo = new System.Windows.Forms.ToolStripButton();
            m_btnRedo = new System.Windows.Forms.ToolStripButton();
            m_lblDirty = new System.Windows.Forms.ToolStripLabel();
            toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            m_btnNew2 = new System.Windows.Forms.ToolStripSplitButton();
            m_btnNew = new System.Windows.Forms.ToolStripButton();
            m_btnCopy = new System.Windows.Forms.ToolStripButton();
            m_btnDelete = new System.Windows.Forms.ToolStripButton();
            menuStrip1 = new System.Windows.Forms.MenuStrip();
            m_mnuActions = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuSave = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuNew = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuCopy = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuClose = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuEdit = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuUndo = new System.Windows.Forms.ToolStripMenuItem();
            m_mnuRedo = new System.Windows.Forms.ToolStripMenuItem();
            contextMenuTemplate = new System.Windows.Forms.ContextMenuStrip(components);
            contextCopy = new System.Windows.Forms.ToolStripMenuItem();
            contextDelete = new System.Windows.Forms.ToolStripMenuItem();
            contextSaveAsTemplate = new System.Windows.Forms.ToolStripMenuItem();
            contextSetasDefault = new System.Windows.Forms.ToolStripMenuItem();
            panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(splitContainer1)).BeginInit();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            tableLayoutPanel1.SuspendLayout();
            panel1.SuspendLayout();
            panel3.SuspendLayout();
            gboxTitle.SuspendLayout();
            tabwebtext.SuspendLayout();
            tabProperties.SuspendLayout();
            tabHtml.SuspendLayout();
            panel4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(emailTemplateHtmlEditor_HTML)).BeginInit();
            tabPlainText.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(emailTemplateHtmlEditor_PlainText)).BeginInit();
            tabTextMessage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(emailTemplateHtmlEditor_TextMessage)).BeginInit();
            m_StatusBar.SuspendLayout();
            m_Toolbar.SuspendLayout();
            menuStrip1.SuspendLayout();
            contextMenuTemplate.SuspendLayout();
            SuspendLayout();
            // 
            // panel2
            // 
            panel2.Controls.Add(splitContainer1);
            panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            panel2.Location = new System.Drawing.Point(0, 66);
            panel2.Name = "panel2";
            panel2.Size = new System.Drawing.Size(1220, 606);
            panel2.TabIndex = 14;
            // 
            // splitContainer1
            // 
            splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            splitContainer1.Location = new System.Drawing.Point(0, 0);
            splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            splitContainer1.Panel1.Controls.Add(tableLayoutPanel1);
            // 
            // splitContainer1.Panel2
            // 
            splitContainer1.Panel2.Controls.Add(gboxTitle);
            splitContainer1.Size = new System.Drawing.Size(1220, 606);
            splitContainer1.SplitterDistance = 333;
            splitContainer1.SplitterWidth = 6;
            splitContainer1.TabIndex = 7;
            // 
            // tableLayoutPanel1
            // 
            tableLayoutPanel1.ColumnCount = 1;
            tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            tableLayoutPanel1.Controls.Add(panel1, 0, 0);
            tableLayoutPanel1.Controls.Add(panel3, 0, 1);
            tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            tableLayoutPanel1.RowCount = 2;
            tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tableLayoutPanel1.Size = new System.Drawing.Size(333, 606);
            tableLayoutPanel1.TabIndex = 13;
            // 
            // panel1
            // 
            panel1.Controls.Add(lblType);
            panel1.Controls.Add(txtSearch);
            panel1.Controls.Add(lblSearch);
            panel1.Controls.Add(cmbType);
            panel1.Dock = System.Windows.Forms.DockStyle.Top;
            panel1.Location = new System.Drawing.Point(3, 3);
            panel1.Name = "panel1";
            panel1.Size = new System.Drawing.Size(327, 62);
            panel1.TabIndex = 13;
            // 
            // lblType
            // 
            lblType.AutoSize = true;
            lblType.Location = new System.Drawing.Point(1, 10);
            lblType.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            lblType.Name = "lblType";
            lblType.Size = new System.Drawing.Size(44, 17);
            lblType.TabIndex = 14;
            lblType.Text = "&Type:";
            // 
            // txtSearch
            // 
            txtSearch.Location = new System.Drawing.Point(65, 33);
            txtSearch.Name = "txtSearch";
            txtSearch.Size = new System.Drawing.Size(262, 22);
            txtSearch.TabIndex = 10;
            // 
            // lblSearch
            // 
            lblSearch.AutoSize = true;
            lblSearch.Location = new System.Drawing.Point(1, 33);
            lblSearch.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            lblSearch.Name = "lblSearch";
            lblSearch.Size = new System.Drawing.Size(57, 17);
            lblSearch.TabIndex = 12;
            lblSearch.Text = "&Search:";
            // 
            // cmbType
            // 
            cmbType.FormattingEnabled = true;
            cmbType.Location = new System.Drawing.Point(65, 3);
            cmbType.Name = "cmbType";
            cmbType.Size = new System.Drawing.Size(259, 24);
            cmbType.TabIndex = 13;
            // 
            // panel3
            // 
            panel3.Controls.Add(lstTemplate);
            panel3.Dock = System.Windows.Forms.DockStyle.Fill;
            panel3.Location = new System.Drawing.Point(0, 68);
            panel3.Margin = new System.Windows.Forms.Padding(0);
            panel3.Name = "panel3";
            panel3.Size = new System.Drawing.Size(333, 538);
            panel3.TabIndex = 14;
            // 
            // lstTemplate
            // 
            lstTemplate.Dock = System.Windows.Forms.DockStyle.Fill;
            lstTemplate.FormattingEnabled = true;
            lstTemplate.ItemHeight = 16;
            lstTemplate.Location = new System.Drawing.Point(0, 0);
            lstTemplate.Margin = new System.Windows.Forms.Padding(0);
            lstTemplate.Name = "lstTemplate";
            lstTemplate.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            lstTemplate.Size = new System.Drawing.Size(333, 538);
            lstTemplate.TabIndex = 8;
            // 
            // gboxTitle
            // 
            gboxTitle.Controls.Add(tabwebtext);
            gboxTitle.Dock = System.Windows.Forms.DockStyle.Fill;
            gboxTitle.Location = new System.Drawing.Point(0, 0);
            gboxTitle.MinimumSize = new System.Drawing.Size(500, 0);
            gboxTitle.Name = "gboxTitle";
            gboxTitle.Padding = new System.Windows.Forms.Padding(8);
            gboxTitle.Size = new System.Drawing.Size(881, 606);
            gboxTitle.TabIndex = 0;
            gboxTitle.TabStop = false;
            gboxTitle.Text = "groupBox1";
            // 
            // tabwebtext
            // 
            tabwebtext.Controls.Add(tabProperties);
            tabwebtext.Controls.Add(tabHtml);
            tabwebtext.Controls.Add(tabPlainText);
            tabwebtext.Controls.Add(tabTextMessage);
            tabwebtext.Dock = System.Windows.Forms.DockStyle.Fill;
            tabwebtext.Location = new System.Drawing.Point(8, 23);
            tabwebtext.Name = "tabwebtext";
            tabwebtext.SelectedIndex = 0;
            tabwebtext.Size = new System.Drawing.Size(865, 575);
            tabwebtext.TabIndex = 11;
            // 
            // tabProperties
            // 
            tabProperties.BackColor = System.Drawing.Color.Transparent;
            tabProperties.Controls.Add(txtComments);
            tabProperties.Controls.Add(label3);
            tabProperties.Controls.Add(txtNotificationName);
            tabProperties.Controls.Add(label2);
            tabProperties.Location = new System.Drawing.Point(4, 25);
            tabProperties.Name = "tabProperties";
            tabProperties.Size = new System.Drawing.Size(857, 546);
            tabProperties.TabIndex = 3;
            tabProperties.Text = "Properties";
            // 
            // txtComments
            // 
            txtComments.Location = new System.Drawing.Point(25, 118);
            txtComments.Name = "txtComments";
            txtComments.Size = new System.Drawing.Size(635, 188);
            txtComments.TabIndex = 3;
            txtComments.Text = "";
            // 
            // label3
            // 
            label3.AutoSize = true;
            label3.Location = new System.Drawing.Point(22, 97);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(74, 17);
            label3.TabIndex = 2;
            label3.Text = "Comments";
            // 
            // txtNotificationName
            // 
            txtNotificationName.Location = new System.Drawing.Point(22, 53);
            txtNotificationName.Name = "txtNotificationName";
            txtNotificationName.Size = new System.Drawing.Size(638, 22);
            txtNotificationName.TabIndex = 1;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.Location = new System.Drawing.Point(19, 32);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(170, 17);
            label2.TabIndex = 0;
            label2.Text = "Custom Notification Name";
            // 
            // tabHtml
            // 
            tabHtml.Controls.Add(panel4);
            tabHtml.Location = new System.Drawing.Point(4, 25);
            tabHtml.Name = "tabHtml";
            tabHtml.Size = new System.Drawing.Size(857, 546);
            tabHtml.TabIndex = 0;
            tabHtml.Text = "HTML";
            tabHtml.UseVisualStyleBackColor = true;
            // 
            // panel4
            // 
            panel4.Controls.Add(emailTemplateHtmlEditor_HTML);
            panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            panel4.Location = new System.Drawing.Point(0, 0);
            panel4.Name = "panel4";
            panel4.Size = new System.Drawing.Size(857, 546);
            panel4.TabIndex = 1;
            // 
            // emailTemplateHtmlEditor_HTML
            // 
            emailTemplateHtmlEditor_HTML.BackColor = System.Drawing.SystemColors.ControlLight;
            emailTemplateHtmlEditor_HTML.DefaultText = null;
            emailTemplateHtmlEditor_HTML.Dock = System.Windows.Forms.DockStyle.Fill;
            emailTemplateHtmlEditor_HTML.EditorMode = EmailTemplateHtmlEditorMode.WYSIWYG;
            emailTemplateHtmlEditor_HTML.EditorType = EmailTemplateHtmlEditorType.Html;
            emailTemplateHtmlEditor_HTML.HTMLText = null;
            emailTemplateHtmlEditor_HTML.Location = new System.Drawing.Point(0, 0);
            emailTemplateHtmlEditor_HTML.Name = "emailTemplateHtmlEditor_HTML";
            emailTemplateHtmlEditor_HTML.Size = new System.Drawing.Size(857, 546);
            emailTemplateHtmlEditor_HTML.TabIndex = 0;
            // 
            // tabPlainText
            // 
            tabPlainText.Controls.Add(emailTemplateHtmlEditor_PlainText);
            tabPlainText.Location = new System.Drawing.Point(4, 25);
            tabPlainText.Name = "tabPlainText";
            tabPlainText.Size = new System.Drawing.Size(857, 550);
            tabPlainText.TabIndex = 1;
            tabPlainText.Text = "Plain Text";
            tabPlainText.UseVisualStyleBackColor = true;
            // 
            // emailTemplateHtmlEditor_PlainText
            // 
            emailTemplateHtmlEditor_PlainText.BackColor = System.Drawing.SystemColors.ControlLight;
            emailTemplateHtmlEditor_PlainText.DefaultText = null;
            emailTemplateHtmlEditor_PlainText.Dock = System.Windows.Forms.DockStyle.Fill;
            emailTemplateHtmlEditor_PlainText.EditorMode = EmailTemplateHtmlEditorMode.WYSIWYG;
            emailTemplateHtmlEditor_PlainText.EditorType = EmailTemplateHtmlEditorType.PlainText;
            emailTemplateHtmlEditor_PlainText.HTMLText = null;
            emailTemplateHtmlEditor_PlainText.Location = new System.Drawing.Point(0, 0);
            emailTemplateHtmlEditor_PlainText.Name = "emailTemplateHtmlEditor_PlainText";
            emailTemplateHtmlEditor_PlainText.Size = new System.Drawing.Size(857, 546);
            emailTemplateHtmlEditor_PlainText.TabIndex = 0;
            // 
            // tabTextMessage
            // 
            tabTextMessage.Controls.Add(emailTemplateHtmlEditor_TextMessage);
            tabTextMessage.Location = new System.Drawing.Point(4, 25);
            tabTextMessage.Name = "tabTextMessage";
            tabTextMessage.Size = new System.Drawing.Size(857, 550);
            tabTextMessage.TabIndex = 2;
            tabTextMessage.Text = "Text Message";
            tabTextMessage.UseVisualStyleBackColor = true;
            // 
            // emailTemplateHtmlEditor_TextMessage
            // 
            emailTemplateHtmlEditor_TextMessage.BackColor = System.Drawing.SystemColors.ControlLight;
            emailTemplateHtmlEditor_TextMessage.DefaultText = null;
            emailTemplateHtmlEditor_TextMessage.Dock = System.Windows.Forms.DockStyle.Fill;
            emailTemplateHtmlEditor_TextMessage.EditorMode = EmailTemplateHtmlEditorMode.WYSIWYG;
            emailTemplateHtmlEditor_TextMessage.EditorType = EmailTemplateHtmlEditorType.PlainText;
            emailTemplateHtmlEditor_TextMessage.HTMLText = null;
            emailTemplateHtmlEditor_TextMessage.Location = new System.Drawing.Point(0, 0);
            emailTemplateHtmlEditor_TextMessage.Name = "emailTemplateHtmlEditor_TextMessage";
            emailTemplateHtmlEditor_TextMessage.Size = new System.Drawing.Size(857, 546);
            emailTemplateHtmlEditor_TextMessage.TabIndex = 0;
            // 
            // m_StatusBar
            // 
            m_StatusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { m_StatusText });
            m_StatusBar.Location = new System.Drawing.Point(0, 672);
            m_StatusBar.Name = "m_StatusBar";
            m_StatusBar.Size = new System.Drawing.Size(1220, 25);
            m_StatusBar.TabIndex = 5;
            m_StatusBar.Text = "Ready.";
            // 
            // m_StatusText
            // 
            m_StatusText.Name = "m_StatusText";
            m_StatusText.Size = new System.Drawing.Size(53, 20);
            m_StatusText.Text = "Ready.";
            // 
            // m_Toolbar
            // 
            m_Toolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { m_btnSave, m_btnUndo, m_btnRedo, m_lblDirty, toolStripSeparator1, m_btnNew2, m_btnNew, m_btnCopy, m_btnDelete });
            m_Toolbar.Location = new System.Drawing.Point(0, 28);
            m_Toolbar.Name = "m_Toolbar";
            m_Toolbar.Size = new System.Drawing.Size(1220, 38);
            m_Toolbar.TabIndex = 2;
            m_Toolbar.Text = "toolStrip1";
            // 
            // m_btnSave
            // 
            m_btnSave.Font = new System.Drawing.Font("Arial", 7.2F);
            m_btnSave.Image = (System.Drawing.Image)resources.GetObject("m_btnSave.Image");
            m_btnSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnSave.Name = "m_btnSave";
            m_btnSave.Size = new System.Drawing.Size(38, 35);
            m_btnSave.Text = "Save";
            m_btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            m_btnSave.ToolTipText = "Saves your changes.";
            // 
            // m_btnUndo
            // 
            m_btnUndo.Enabled = false;
            m_btnUndo.Font = new System.Drawing.Font("Arial", 7.2F);
            m_btnUndo.Image = (System.Drawing.Image)resources.GetObject("m_btnUndo.Image");
            m_btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnUndo.Name = "m_btnUndo";
            m_btnUndo.Size = new System.Drawing.Size(41, 35);
            m_btnUndo.Text = "Undo";
            m_btnUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            m_btnUndo.ToolTipText = "Rolls back your last edit.";
            m_btnUndo.Visible = false;
            // 
            // m_btnRedo
            // 
            m_btnRedo.Enabled = false;
            m_btnRedo.Font = new System.Drawing.Font("Arial", 7.2F);
            m_btnRedo.Image = (System.Drawing.Image)resources.GetObject("m_btnRedo.Image");
            m_btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnRedo.Name = "m_btnRedo";
            m_btnRedo.Size = new System.Drawing.Size(41, 35);
            m_btnRedo.Text = "Redo";
            m_btnRedo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            m_btnRedo.ToolTipText = "Re-applies your last undone edit.";
            m_btnRedo.Visible = false;
            // 
            // m_lblDirty
            // 
            m_lblDirty.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            m_lblDirty.Font = new System.Drawing.Font("Arial", 9F);
            m_lblDirty.Name = "m_lblDirty";
            m_lblDirty.Size = new System.Drawing.Size(190, 35);
            m_lblDirty.Text = "You have unsaved changes.";
            m_lblDirty.Visible = false;
            // 
            // toolStripSeparator1
            // 
            toolStripSeparator1.Name = "toolStripSeparator1";
            toolStripSeparator1.Size = new System.Drawing.Size(6, 38);
            // 
            // m_btnNew2
            // 
            m_btnNew2.Font = new System.Drawing.Font("Arial", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
            m_btnNew2.Image = (System.Drawing.Image)resources.GetObject("m_btnNew2.Image");
            m_btnNew2.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnNew2.Name = "m_btnNew2";
            m_btnNew2.Size = new System.Drawing.Size(48, 35);
            m_btnNew2.Text = "New";
            m_btnNew2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            // 
            // m_btnNew
            // 
            m_btnNew.Enabled = false;
            m_btnNew.Font = new System.Drawing.Font("Arial", 7.2F);
            m_btnNew.Image = (System.Drawing.Image)resources.GetObject("m_btnNew.Image");
            m_btnNew.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnNew.Name = "m_btnNew";
            m_btnNew.Size = new System.Drawing.Size(36, 35);
            m_btnNew.Text = "&New";
            m_btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            m_btnNew.ToolTipText = "New Default Reponse";
            m_btnNew.Visible = false;
            // 
            // m_btnCopy
            // 
            m_btnCopy.Enabled = false;
            m_btnCopy.Font = new System.Drawing.Font("Arial", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
            m_btnCopy.Image = (System.Drawing.Image)resources.GetObject("m_btnCopy.Image");
            m_btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnCopy.Name = "m_btnCopy";
            m_btnCopy.Size = new System.Drawing.Size(39, 35);
            m_btnCopy.Text = "Copy";
            m_btnCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            // 
            // m_btnDelete
            // 
            m_btnDelete.Enabled = false;
            m_btnDelete.Font = new System.Drawing.Font("Arial", 7.2F);
            m_btnDelete.Image = (System.Drawing.Image)resources.GetObject("m_btnDelete.Image");
            m_btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnDelete.Name = "m_btnDelete";
            m_btnDelete.Size = new System.Drawing.Size(47, 35);
            m_btnDelete.Text = "&Delete";
            m_btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            m_btnDelete.ToolTipText = "Delete Default Response";
            // 
            // menuStrip1
            // 
            menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { m_mnuActions, m_mnuEdit });
            menuStrip1.Location = new System.Drawing.Point(0, 0);
            menuStrip1.Name = "menuStrip1";
            menuStrip1.Size = new System.Drawing.Size(1220, 28);
            menuStrip1.TabIndex = 4;
            menuStrip1.Text = "menuStrip1";
            // 
            // m_mnuActions
            // 
            m_mnuActions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { m_mnuSave, m_mnuNew, m_mnuCopy, m_mnuDelete, m_mnuClose });
            m_mnuActions.Name = "m_mnuActions";
            m_mnuActions.Size = new System.Drawing.Size(70, 24);
            m_mnuActions.Text = "&Actions";
            // 
            // m_mnuSave
            // 
            m_mnuSave.Name = "m_mnuSave";
            m_mnuSave.Size = new System.Drawing.Size(122, 24);
            m_mnuSave.Text = "&Save";
            // 
            // m_mnuNew
            // 
            m_mnuNew.Name = "m_mnuNew";
            m_mnuNew.Size = new System.Drawing.Size(122, 24);
            m_mnuNew.Text = "&New";
            // 
            // m_mnuCopy
            // 
            m_mnuCopy.Enabled = false;
            m_mnuCopy.Name = "m_mnuCopy";
            m_mnuCopy.Size = new System.Drawing.Size(122, 24);
            m_mnuCopy.Text = "&Copy";
            // 
            // m_mnuDelete
            // 
            m_mnuDelete.Enabled = false;
            m_mnuDelete.Name = "m_mnuDelete";
            m_mnuDelete.Size = new System.Drawing.Size(122, 24);
            m_mnuDelete.Text = "&Delete";
            // 
            // m_mnuClose
            // 
            m_mnuClose.Name = "m_mnuClose";
            m_mnuClose.Size = new System.Drawing.Size(122, 24);
            m_mnuClose.Text = "Clos&e";
            // 
            // m_mnuEdit
            // 
            m_mnuEdit.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { m_mnuUndo, m_mnuRedo });
            m_mnuEdit.Name = "m_mnuEdit";
            m_mnuEdit.Size = new System.Drawing.Size(47, 24);
            m_mnuEdit.Text = "&Edit";
            m_mnuEdit.Visible = false;
            // 
            // m_mnuUndo
            // 
            m_mnuUndo.Name = "m_mnuUndo";
            m_mnuUndo.ShortcutKeys = System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Z;
            m_mnuUndo.Size = new System.Drawing.Size(165, 24);
            m_mnuUndo.Text = "&Undo";
            // 
            // m_mnuRedo
            // 
            m_mnuRedo.Name = "m_mnuRedo";
            m_mnuRedo.ShortcutKeys = System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Y;
            m_mnuRedo.Size = new System.Drawing.Size(165, 24);
            m_mnuRedo.Text = "&Redo";
            // 
            // contextMenuTemplate
            // 
            contextMenuTemplate.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { contextCopy, contextDelete, contextSaveAsTemplate, contextSetasDefault });
            contextMenuTemplate.Name = "contextMenuTemplate";
            contextMenuTemplate.Size = new System.Drawing.Size(195, 100);
            contextMenuTemplate.Opening += new System.ComponentModel.CancelEventHandler(contextMenuTemplate_Opening);
            // 
            // contextCopy
            // 
            contextCopy.Name = "contextCopy";
            contextCopy.Size = new System.Drawing.Size(194, 24);
            contextCopy.Text = "Copy";
            // 
            // contextDelete
            // 
            contextDelete.Name = "contextDelete";
            contextDelete.Size = new System.Drawing.Size(194, 24);
            contextDelete.Text = "Delete";
            // 
            // contextSaveAsTemplate
            // 
            contextSaveAsTemplate.Name = "contextSaveAsTemplate";
            contextSaveAsTemplate.Size = new System.Drawing.Size(194, 24);
            contextSaveAsTemplate.Text = "Save as Template";
            // 
            // contextSetasDefault
            // 
            contextSetasDefault.Name = "contextSetasDefault";
            contextSetasDefault.Size = new System.Drawing.Size(194, 24);
            contextSetasDefault.Text = "Set as Default";
            // 
            // frmCustomNotificationTemplate
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(1220, 697);
            Controls.Add(panel2);
            Controls.Add(m_StatusBar);
            Controls.Add(m_Toolbar);
            Controls.Add(menuStrip1);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MinimumSize = new System.Drawing.Size(515, 311);
            Name = "frmCustomNotificationTemplate";
            Text = "Custom Notifications";
            panel2.ResumeLayout(false);
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(splitContainer1)).EndInit();
            splitContainer1.ResumeLayout(false);
            tableLayoutPanel1.ResumeLayout(false);
            panel1.ResumeLayout(false);
            panel1.PerformLayout();
            panel3.ResumeLayout(false);
            gboxTitle.ResumeLayout(false);
            tabwebtext.ResumeLayout(false);
            tabProperties.ResumeLayout(false);
            tabProperties.PerformLayout();
            tabHtml.ResumeLayout(false);
            panel4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(emailTemplateHtmlEditor_HTML)).EndInit();
            tabPlainText.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(emailTemplateHtmlEditor_PlainText)).EndInit();
            tabTextMessage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(emailTemplateHtmlEditor_TextMessage)).EndInit();
            m_StatusBar.ResumeLayout(false);
            m_StatusBar.PerformLayout();
            m_Toolbar.ResumeLayout(false);
            m_Toolbar.PerformLayout();
            menuStrip1.ResumeLayout(false);
            menuStrip1.PerformLayout();
            contextMenuTemplate.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion

        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuActions;
        private System.Windows.Forms.ToolStripMenuItem m_mnuSave;
        private System.Windows.Forms.ToolStripMenuItem m_mnuNew;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDelete;
        private System.Windows.Forms.ToolStripMenuItem m_mnuClose;
        private System.Windows.Forms.ToolStripMenuItem m_mnuEdit;
        private System.Windows.Forms.ToolStripMenuItem m_mnuUndo;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRedo;
        private System.Windows.Forms.StatusStrip m_StatusBar;
        private System.Windows.Forms.ToolStripStatusLabel m_StatusText;
        private System.Windows.Forms.TextBox txtSearch;
        private System.Windows.Forms.Label lblSearch;
        private Panel panel1;
        private Panel panel2;
        private SplitContainer splitContainer1;
        private ListBox lstTemplate;

        private ToolStripButton m_btnSave;
        private ToolStripButton m_btnUndo;
        private ToolStripButton m_btnRedo;
        private ToolStripLabel m_lblDirty;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton m_btnNew;
        private ToolStripButton m_btnDelete;
        private ToolStrip m_Toolbar;
        private Panel panel3;
        private GroupBox gboxTitle;
        private TabControl tabwebtext;
        private TabPage tabHtml;
        private TabPage tabPlainText;
        private TabPage tabTextMessage;
        private EmailTemplateHtmlEditor emailTemplateHtmlEditor_HTML;
        private EmailTemplateHtmlEditor emailTemplateHtmlEditor_PlainText;
        private EmailTemplateHtmlEditor emailTemplateHtmlEditor_TextMessage;
        private ContextMenuStrip contextMenuTemplate;
        private ToolStripButton m_btnCopy;
        private ToolStripMenuItem contextCopy;
        private ToolStripMenuItem contextDelete;
        private ToolStripMenuItem contextSaveAsTemplate;
        private ToolStripSplitButton m_btnNew2;
        private TabPage tabProperties;
        private RichTextBox txtComments;
        private Label label3;
        private TextBox txtNotificationName;
        private Label label2;
        private TableLayoutPanel tableLayoutPanel1;
        private Panel panel4;
        private ToolStripMenuItem m_mnuCopy;
        private Label lblType;
        private ComboBox cmbType;
        private ToolStripMenuItem contextSetasDefault;
    }
}
