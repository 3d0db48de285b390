namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
    partial class AdministratorForm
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AdministratorForm));
            this.btnModify = new System.Windows.Forms.Button();
            this.ilsImages = new System.Windows.Forms.ImageList(this.components);
            this.btnClose = new System.Windows.Forms.Button();
            this.tabAdmin = new System.Windows.Forms.TabControl();
            this.tpProviders = new System.Windows.Forms.TabPage();
            this.lvwProviders = new GalraNo.Controls.Grids.NGListView();
            this.chProviderName = new System.Windows.Forms.ColumnHeader();
            this.chOfficeStatus = new System.Windows.Forms.ColumnHeader();
            this.tpUsers = new System.Windows.Forms.TabPage();
            this.lvwUsers = new GalraNo.Controls.Grids.NGListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.tabAdmin.SuspendLayout();
            this.tpProviders.SuspendLayout();
            this.tpUsers.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnModify
            // 
            this.btnModify.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnModify.Enabled = false;
            this.btnModify.Location = new System.Drawing.Point(197, 423);
            this.btnModify.Name = "btnModify";
            this.btnModify.Size = new System.Drawing.Size(75, 23);
            this.btnModify.TabIndex = 2;
            this.btnModify.Text = "&Modify...";
            this.btnModify.UseVisualStyleBackColor = true;
            this.btnModify.Click += new System.EventHandler(this.btnModify_Click);
            // 
            // ilsImages
            // 
            this.ilsImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilsImages.ImageStream")));
            this.ilsImages.TransparentColor = System.Drawing.Color.Fuchsia;
            this.ilsImages.Images.SetKeyName(0, "");
            this.ilsImages.Images.SetKeyName(1, "");
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Location = new System.Drawing.Point(278, 423);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 3;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // tabAdmin
            // 
            this.tabAdmin.Controls.Add(this.tpProviders);
            this.tabAdmin.Controls.Add(this.tpUsers);
            this.tabAdmin.Location = new System.Drawing.Point(12, 12);
            this.tabAdmin.Name = "tabAdmin";
            this.tabAdmin.SelectedIndex = 0;
            this.tabAdmin.Size = new System.Drawing.Size(341, 405);
            this.tabAdmin.TabIndex = 4;
            // 
            // tpProviders
            // 
            this.tpProviders.Controls.Add(this.lvwProviders);
            this.tpProviders.Location = new System.Drawing.Point(4, 22);
            this.tpProviders.Name = "tpProviders";
            this.tpProviders.Padding = new System.Windows.Forms.Padding(3);
            this.tpProviders.Size = new System.Drawing.Size(333, 379);
            this.tpProviders.TabIndex = 0;
            this.tpProviders.Text = "Providers";
            this.tpProviders.UseVisualStyleBackColor = true;
            // 
            // lvwProviders
            // 
            this.lvwProviders.AlternatingBackColor = System.Drawing.Color.FromArgb(245, 245, 254);
            this.lvwProviders.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                        | System.Windows.Forms.AnchorStyles.Left) 
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lvwProviders.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chProviderName,
            this.chOfficeStatus});
            this.lvwProviders.FullRowSelect = true;
            this.lvwProviders.GridLines = true;
            this.lvwProviders.HideSelection = false;
            this.lvwProviders.Location = new System.Drawing.Point(2, 0);
            this.lvwProviders.LockColumnSize = false;
            this.lvwProviders.MultiSelect = false;
            this.lvwProviders.Name = "lvwProviders";
            this.lvwProviders.OwnerDraw = true;
            this.lvwProviders.ShowColumnToolTips = true;
            this.lvwProviders.ShowGroups = false;
            this.lvwProviders.Size = new System.Drawing.Size(331, 376);
            this.lvwProviders.SmallImageList = this.ilsImages;
            this.lvwProviders.SortedColumn = 0;
            this.lvwProviders.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lvwProviders.TabIndex = 1;
            this.lvwProviders.UseCompatibleStateImageBehavior = false;
            this.lvwProviders.View = System.Windows.Forms.View.Details;
            this.lvwProviders.SelectedIndexChanged += new System.EventHandler(this.lvwProviders_SelectedIndexChanged);
            this.lvwProviders.DoubleClick += new System.EventHandler(this.lvwProviders_DoubleClick);
            // 
            // chProviderName
            // 
            this.chProviderName.Text = "Name";
            this.chProviderName.Width = 204;
            // 
            // chOfficeStatus
            // 
            this.chOfficeStatus.Text = "Status";
            this.chOfficeStatus.Width = 95;
            // 
            // tpUsers
            // 
            this.tpUsers.Controls.Add(this.lvwUsers);
            this.tpUsers.Location = new System.Drawing.Point(4, 22);
            this.tpUsers.Name = "tpUsers";
            this.tpUsers.Padding = new System.Windows.Forms.Padding(3);
            this.tpUsers.Size = new System.Drawing.Size(333, 379);
            this.tpUsers.TabIndex = 1;
            this.tpUsers.Text = "Users";
            this.tpUsers.UseVisualStyleBackColor = true;
            // 
            // lvwUsers
            // 
            this.lvwUsers.AlternatingBackColor = System.Drawing.Color.FromArgb(245, 245, 254);
            this.lvwUsers.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
                        | System.Windows.Forms.AnchorStyles.Left) 
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lvwUsers.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
            this.lvwUsers.FullRowSelect = true;
            this.lvwUsers.GridLines = true;
            this.lvwUsers.HideSelection = false;
            this.lvwUsers.Location = new System.Drawing.Point(2, 0);
            this.lvwUsers.LockColumnSize = false;
            this.lvwUsers.MultiSelect = false;
            this.lvwUsers.Name = "lvwUsers";
            this.lvwUsers.OwnerDraw = true;
            this.lvwUsers.ShowColumnToolTips = true;
            this.lvwUsers.ShowGroups = false;
            this.lvwUsers.Size = new System.Drawing.Size(331, 376);
            this.lvwUsers.SmallImageList = this.ilsImages;
            this.lvwUsers.SortedColumn = 0;
            this.lvwUsers.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lvwUsers.TabIndex = 2;
            this.lvwUsers.UseCompatibleStateImageBehavior = false;
            this.lvwUsers.View = System.Windows.Forms.View.Details;
            this.lvwUsers.SelectedIndexChanged += new System.EventHandler(this.lvwUsers_SelectedIndexChanged);
            this.lvwUsers.DoubleClick += new System.EventHandler(this.lvwUsers_DoubleClick);
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Name";
            this.columnHeader1.Width = 204;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Status";
            this.columnHeader2.Width = 95;
            // 
            // AdministratorForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(363, 457);
            this.Controls.Add(this.tabAdmin);
            this.Controls.Add(this.btnModify);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(332, 485);
            this.Name = "AdministratorForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Work Flow Manager: Administrator";
            this.Load += new System.EventHandler(this.AdministratorForm_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.AdministratorForm_FormClosing);
            this.tabAdmin.ResumeLayout(false);
            this.tpProviders.ResumeLayout(false);
            this.tpUsers.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.Button btnClose;
        private GalraNo.Controls.Grids.NGListView lvwProviders;
        private System.Windows.Forms.ImageList ilsImages;
        private System.Windows.Forms.ColumnHeader chProviderName;
        private System.Windows.Forms.ColumnHeader chOfficeStatus;
        private System.Windows.Forms.Button btnModify;
        private System.Windows.Forms.TabControl tabAdmin;
        private System.Windows.Forms.TabPage tpProviders;
        private System.Windows.Forms.TabPage tpUsers;
        private GalraNo.Controls.Grids.NGListView lvwUsers;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
    }
}
