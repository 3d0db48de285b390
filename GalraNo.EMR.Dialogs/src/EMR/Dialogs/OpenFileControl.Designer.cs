namespace GalraNo.EMR.Dialogs
{
    partial class OpenFileControl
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.ListViewGroup listViewGroup1 = new System.Windows.Forms.ListViewGroup("Added", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup2 = new System.Windows.Forms.ListViewGroup("Assigned", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup3 = new System.Windows.Forms.ListViewGroup("Default", System.Windows.Forms.HorizontalAlignment.Left);
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OpenFileControl));
            System.Windows.Forms.ListViewGroup listViewGroup4 = new System.Windows.Forms.ListViewGroup("Added", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup5 = new System.Windows.Forms.ListViewGroup("Assigned", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup6 = new System.Windows.Forms.ListViewGroup("Default", System.Windows.Forms.HorizontalAlignment.Left);
            this.lvFiles = new System.Windows.Forms.ListView();
            this.name = new System.Windows.Forms.ColumnHeader();
            this.date = new System.Windows.Forms.ColumnHeader();
            this.security = new System.Windows.Forms.ColumnHeader();
            this.tsList = new System.Windows.Forms.ToolStripMenuItem();
            this.tsDetals = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripDropDownButton2 = new System.Windows.Forms.ToolStripDropDownButton();
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.lvFilesNoStatus = new System.Windows.Forms.ListView();
            this.nameStatus = new System.Windows.Forms.ColumnHeader();
            this.dateStatus = new System.Windows.Forms.ColumnHeader();
            this.lblCountObjects = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lvFiles
            // 
            this.lvFiles.Alignment = System.Windows.Forms.ListViewAlignment.Left;
            this.lvFiles.AllowColumnReorder = true;
            this.lvFiles.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.name,
            this.date,
            this.security});
            this.lvFiles.FullRowSelect = true;
            listViewGroup1.Header = "Added";
            listViewGroup1.Name = "Added";
            listViewGroup2.Header = "Assigned";
            listViewGroup2.Name = "Assigned";
            listViewGroup3.Header = "Default";
            listViewGroup3.Name = "Default";
            this.lvFiles.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup1,
            listViewGroup2,
            listViewGroup3});
            this.lvFiles.HideSelection = false;
            this.lvFiles.Location = new System.Drawing.Point(3, 33);
            this.lvFiles.Name = "lvFiles";
            this.lvFiles.ShowGroups = false;
            this.lvFiles.Size = new System.Drawing.Size(392, 244);
            this.lvFiles.TabIndex = 25;
            this.lvFiles.UseCompatibleStateImageBehavior = false;
            this.lvFiles.View = System.Windows.Forms.View.Details;
            this.lvFiles.VirtualListSize = 5;
            this.lvFiles.Visible = false;
            this.lvFiles.DoubleClick += new System.EventHandler(this.lvFilesNoStatus_DoubleClick);
            this.lvFiles.SelectedIndexChanged += new System.EventHandler(this.lvFiles_SelectedIndexChanged);
            this.lvFiles.VisibleChanged += new System.EventHandler(this.lvFilesNoStatus_VisibleChanged);
            this.lvFiles.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvFiles_ColumnClick);
            this.lvFiles.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvFilesNoStatus_ItemSelectionChanged);

            // 
            // name
            // 
            this.name.Text = "Name";
            this.name.Width = 175;
            // 
            // date
            // 
            this.date.DisplayIndex = 2;
            this.date.Text = "Date Modified";
            this.date.Width = 140;
            // 
            // security
            // 
            this.security.DisplayIndex = 1;
            this.security.Text = "Status";
            // 
            // tsList
            // 
            this.tsList.CheckOnClick = true;
            this.tsList.Name = "tsList";
            this.tsList.Size = new System.Drawing.Size(152, 22);
            this.tsList.Text = "List";
            // 
            // tsDetals
            // 
            this.tsDetals.Checked = true;
            this.tsDetals.CheckOnClick = true;
            this.tsDetals.CheckState = System.Windows.Forms.CheckState.Checked;
            this.tsDetals.Name = "tsDetals";
            this.tsDetals.Size = new System.Drawing.Size(152, 22);
            this.tsDetals.Text = "Details";
            // 
            // toolStripDropDownButton2
            // 
            this.toolStripDropDownButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripDropDownButton2.BackColor = System.Drawing.SystemColors.Control;
            this.toolStripDropDownButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.toolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripDropDownButton2.Image = (System.Drawing.Image)(resources.GetObject("toolStripDropDownButton2.Image"));
            this.toolStripDropDownButton2.ImageTransparentColor = System.Drawing.SystemColors.Control;
            this.toolStripDropDownButton2.Name = "toolStripDropDownButton2";
            this.toolStripDropDownButton2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.toolStripDropDownButton2.Size = new System.Drawing.Size(33, 24);
            this.toolStripDropDownButton2.Text = "toolStripDropDownButton2";
            // 
            // toolStripButton1
            // 
            this.toolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.toolStripButton1.Image = (System.Drawing.Image)(resources.GetObject("toolStripButton1.Image"));
            this.toolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButton1.Name = "toolStripButton1";
            this.toolStripButton1.Size = new System.Drawing.Size(24, 24);
            this.toolStripButton1.Text = "toolStripButton1";
            // 
            // lvFilesNoStatus
            // 
            this.lvFilesNoStatus.Alignment = System.Windows.Forms.ListViewAlignment.Left;
            this.lvFilesNoStatus.AllowColumnReorder = true;
            this.lvFilesNoStatus.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.nameStatus,
            this.dateStatus});
            this.lvFilesNoStatus.FullRowSelect = true;
            listViewGroup4.Header = "Added";
            listViewGroup4.Name = "Added";
            listViewGroup5.Header = "Assigned";
            listViewGroup5.Name = "Assigned";
            listViewGroup6.Header = "Default";
            listViewGroup6.Name = "Default";
            this.lvFilesNoStatus.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup4,
            listViewGroup5,
            listViewGroup6});
            this.lvFilesNoStatus.HideSelection = false;
            this.lvFilesNoStatus.Location = new System.Drawing.Point(3, 33);
            this.lvFilesNoStatus.Name = "lvFilesNoStatus";
            this.lvFilesNoStatus.ShowGroups = false;
            this.lvFilesNoStatus.Size = new System.Drawing.Size(392, 244);
            this.lvFilesNoStatus.TabIndex = 32;
            this.lvFilesNoStatus.UseCompatibleStateImageBehavior = false;
            this.lvFilesNoStatus.View = System.Windows.Forms.View.Details;
            this.lvFilesNoStatus.VirtualListSize = 5;
            this.lvFilesNoStatus.DoubleClick += new System.EventHandler(this.lvFilesNoStatus_DoubleClick);
            this.lvFilesNoStatus.SelectedIndexChanged += new System.EventHandler(this.lvFilesNoStatus_SelectedIndexChanged);
            this.lvFilesNoStatus.VisibleChanged += new System.EventHandler(this.lvFilesNoStatus_VisibleChanged);
            this.lvFilesNoStatus.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvFiles_ColumnClick);
            this.lvFilesNoStatus.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvFilesNoStatus_ItemSelectionChanged);
            // 
            // nameStatus
            // 
            this.nameStatus.Text = "Name";
            this.nameStatus.Width = 230;
            // 
            // dateStatus
            // 
            this.dateStatus.Text = "Date Modified";
            this.dateStatus.Width = 150;
            // 
            // lblCountObjects
            // 
            this.lblCountObjects.AutoSize = true;
            this.lblCountObjects.Location = new System.Drawing.Point(3, 283);
            this.lblCountObjects.Name = "lblCountObjects";
            this.lblCountObjects.Size = new System.Drawing.Size(93, 13);
            this.lblCountObjects.TabIndex = 33;
            this.lblCountObjects.Text = "0 objects selected";
            // 
            // OpenFileControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.lblCountObjects);
            this.Controls.Add(this.lvFilesNoStatus);
            this.Controls.Add(this.lvFiles);
            this.Name = "OpenFileControl";
            this.Size = new System.Drawing.Size(398, 299);
            this.Load += new System.EventHandler(this.OpenFileControl_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        internal System.Windows.Forms.ListView lvFiles;
        private System.Windows.Forms.ColumnHeader name;
        private System.Windows.Forms.ColumnHeader date;
        private System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButton2;
        private System.Windows.Forms.ToolStripMenuItem tsList;
        private System.Windows.Forms.ToolStripMenuItem tsDetals;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        private System.Windows.Forms.ColumnHeader security;
        internal System.Windows.Forms.ListView lvFilesNoStatus;
        private System.Windows.Forms.ColumnHeader nameStatus;
        private System.Windows.Forms.ColumnHeader dateStatus;
        private System.Windows.Forms.Label lblCountObjects;
    }
}
