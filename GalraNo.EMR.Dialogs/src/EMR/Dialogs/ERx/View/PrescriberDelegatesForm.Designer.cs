using GalraNo.Controls.Grids;

namespace GalraNo.EMR.Dialogs.ERx.View
{
    partial class PrescriberDelegatesForm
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PrescriberDelegatesForm));
            this.btnRemoveDelegateAlways = new System.Windows.Forms.Button();
            this.btnClearDelegatesAlways = new System.Windows.Forms.Button();
            this.btnAddDelegateAlways = new System.Windows.Forms.Button();
            this.ilsImages = new System.Windows.Forms.ImageList(this.components);
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.nglvUsers = new GalraNo.Controls.Grids.NGListView();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader7 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader9 = new System.Windows.Forms.ColumnHeader();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOk = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.nglvUserGroups = new GalraNo.Controls.Grids.NGListView();
            this.columnName = new System.Windows.Forms.ColumnHeader();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.nglvDelegates = new GalraNo.Controls.Grids.NGListView();
            this.columnHeader8 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.chkShowOnlyLinkedUsers = new System.Windows.Forms.CheckBox();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnRemoveDelegateAlways
            // 
            this.btnRemoveDelegateAlways.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnRemoveDelegateAlways.Enabled = false;
            this.btnRemoveDelegateAlways.Location = new System.Drawing.Point(543, 94);
            this.btnRemoveDelegateAlways.Name = "btnRemoveDelegateAlways";
            this.btnRemoveDelegateAlways.Size = new System.Drawing.Size(72, 23);
            this.btnRemoveDelegateAlways.TabIndex = 7;
            this.btnRemoveDelegateAlways.Text = "<< &Remove";
            this.btnRemoveDelegateAlways.UseVisualStyleBackColor = true;
            this.btnRemoveDelegateAlways.Click += new System.EventHandler(this.btnRemoveDelegateAlways_Click);
            // 
            // btnClearDelegatesAlways
            // 
            this.btnClearDelegatesAlways.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClearDelegatesAlways.Enabled = false;
            this.btnClearDelegatesAlways.Location = new System.Drawing.Point(543, 123);
            this.btnClearDelegatesAlways.Name = "btnClearDelegatesAlways";
            this.btnClearDelegatesAlways.Size = new System.Drawing.Size(72, 23);
            this.btnClearDelegatesAlways.TabIndex = 8;
            this.btnClearDelegatesAlways.Text = "&Clear";
            this.btnClearDelegatesAlways.UseVisualStyleBackColor = true;
            this.btnClearDelegatesAlways.Click += new System.EventHandler(this.btnClearDelegatesAlways_Click);
            // 
            // btnAddDelegateAlways
            // 
            this.btnAddDelegateAlways.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAddDelegateAlways.Enabled = false;
            this.btnAddDelegateAlways.Location = new System.Drawing.Point(543, 65);
            this.btnAddDelegateAlways.Name = "btnAddDelegateAlways";
            this.btnAddDelegateAlways.Size = new System.Drawing.Size(72, 23);
            this.btnAddDelegateAlways.TabIndex = 6;
            this.btnAddDelegateAlways.Text = "&Add >>";
            this.btnAddDelegateAlways.UseVisualStyleBackColor = true;
            this.btnAddDelegateAlways.Click += new System.EventHandler(this.btnAddDelegateAlways_Click);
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
            this.ilsImages.Images.SetKeyName(15, "");
            this.ilsImages.Images.SetKeyName(16, "");
            this.ilsImages.Images.SetKeyName(17, "Users.ico");
            this.ilsImages.Images.SetKeyName(18, "UsersBW.ico");
            this.ilsImages.Images.SetKeyName(19, "erx.ico");
            this.ilsImages.Images.SetKeyName(20, "FaxRx.ico");
            this.ilsImages.Images.SetKeyName(21, "PrintRx.ico");
            this.ilsImages.Images.SetKeyName(22, "Medication_Deny.bmp");
            this.ilsImages.Images.SetKeyName(23, "checked_icon.ico");
            this.ilsImages.Images.SetKeyName(24, "unchecked_icon.ico");
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Controls.Add(this.nglvUsers);
            this.groupBox1.Location = new System.Drawing.Point(12, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(525, 199);
            this.groupBox1.TabIndex = 11;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Users";
            // 
            // nglvUsers
            // 
            this.nglvUsers.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.nglvUsers.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.nglvUsers.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4,
            this.columnHeader7,
            this.columnHeader9});
            this.nglvUsers.DrawDefaulSubItem = true;
            this.nglvUsers.FullRowSelect = true;
            this.nglvUsers.HideSelection = false;
            this.nglvUsers.Location = new System.Drawing.Point(7, 20);
            this.nglvUsers.LockColumnSize = true;
            this.nglvUsers.Name = "nglvUsers";
            this.nglvUsers.ShowColumnToolTips = false;
            this.nglvUsers.Size = new System.Drawing.Size(512, 179);
            this.nglvUsers.SmallImageList = this.ilsImages;
            this.nglvUsers.SortedColumn = 0;
            this.nglvUsers.TabIndex = 0;
            this.nglvUsers.UseCompatibleStateImageBehavior = false;
            this.nglvUsers.View = System.Windows.Forms.View.Details;
            this.nglvUsers.SelectedIndexChanged += new System.EventHandler(this.nglvUsers_SelectedIndexChanged);
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Name";
            this.columnHeader2.Width = 138;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Assigned Provider";
            this.columnHeader3.Width = 139;
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Relationship";
            this.columnHeader4.Width = 106;
            // 
            // columnHeader7
            // 
            this.columnHeader7.Text = "eRx";
            this.columnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader7.Width = 33;
            // 
            // columnHeader9
            // 
            this.columnHeader9.Text = "Print/Fax";
            this.columnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader9.Width = 66;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(905, 424);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 5;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOk.Location = new System.Drawing.Point(824, 424);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 4;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox2.Controls.Add(this.nglvUserGroups);
            this.groupBox2.Location = new System.Drawing.Point(12, 217);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(609, 199);
            this.groupBox2.TabIndex = 12;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "User Groups";
            // 
            // nglvUserGroups
            // 
            this.nglvUserGroups.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.nglvUserGroups.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.nglvUserGroups.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnName});
            this.nglvUserGroups.DrawDefaulSubItem = true;
            this.nglvUserGroups.FullRowSelect = true;
            this.nglvUserGroups.HideSelection = false;
            this.nglvUserGroups.Location = new System.Drawing.Point(7, 20);
            this.nglvUserGroups.LockColumnSize = false;
            this.nglvUserGroups.MultiSelect = false;
            this.nglvUserGroups.Name = "nglvUserGroups";
            this.nglvUserGroups.ShowColumnToolTips = false;
            this.nglvUserGroups.Size = new System.Drawing.Size(596, 173);
            this.nglvUserGroups.SmallImageList = this.ilsImages;
            this.nglvUserGroups.SortedColumn = 0;
            this.nglvUserGroups.TabIndex = 0;
            this.nglvUserGroups.UseCompatibleStateImageBehavior = false;
            this.nglvUserGroups.View = System.Windows.Forms.View.Details;
            this.nglvUserGroups.SelectedIndexChanged += new System.EventHandler(this.nglvUserGroups_SelectedIndexChanged);
            // 
            // columnName
            // 
            this.columnName.Text = "Group Name";
            this.columnName.Width = 583;
            // 
            // groupBox3
            // 
            this.groupBox3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox3.Controls.Add(this.nglvDelegates);
            this.groupBox3.Location = new System.Drawing.Point(621, 14);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(359, 404);
            this.groupBox3.TabIndex = 13;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Delegates";
            // 
            // nglvDelegates
            // 
            this.nglvDelegates.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.nglvDelegates.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.nglvDelegates.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader8,
            this.columnHeader1,
            this.columnHeader5});
            this.nglvDelegates.DrawDefaulSubItem = true;
            this.nglvDelegates.FullRowSelect = true;
            this.nglvDelegates.HideSelection = false;
            this.nglvDelegates.Location = new System.Drawing.Point(6, 20);
            this.nglvDelegates.LockColumnSize = false;
            this.nglvDelegates.Name = "nglvDelegates";
            this.nglvDelegates.ShowColumnToolTips = false;
            this.nglvDelegates.Size = new System.Drawing.Size(347, 378);
            this.nglvDelegates.SmallImageList = this.ilsImages;
            this.nglvDelegates.SortedColumn = 0;
            this.nglvDelegates.TabIndex = 0;
            this.nglvDelegates.UseCompatibleStateImageBehavior = false;
            this.nglvDelegates.View = System.Windows.Forms.View.Details;
            this.nglvDelegates.SelectedIndexChanged += new System.EventHandler(this.nglvDelegates_SelectedIndexChanged);
            this.nglvDelegates.MouseClick += new System.Windows.Forms.MouseEventHandler(this.nglvDelegates_MouseClick);
            this.nglvDelegates.MouseMove += new System.Windows.Forms.MouseEventHandler(this.nglvDelegates_MouseMove);
            // 
            // columnHeader8
            // 
            this.columnHeader8.Text = "Name";
            this.columnHeader8.Width = 217;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "eRx";
            this.columnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader1.Width = 40;
            // 
            // columnHeader5
            // 
            this.columnHeader5.Text = "Print/Fax";
            this.columnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader5.Width = 66;
            // 
            // chkShowOnlyLinkedUsers
            // 
            this.chkShowOnlyLinkedUsers.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.chkShowOnlyLinkedUsers.AutoSize = true;
            this.chkShowOnlyLinkedUsers.Location = new System.Drawing.Point(19, 430);
            this.chkShowOnlyLinkedUsers.Name = "chkShowOnlyLinkedUsers";
            this.chkShowOnlyLinkedUsers.Size = new System.Drawing.Size(233, 17);
            this.chkShowOnlyLinkedUsers.TabIndex = 14;
            this.chkShowOnlyLinkedUsers.Text = "Only Show Users Linked to Current Provider";
            this.chkShowOnlyLinkedUsers.UseVisualStyleBackColor = true;
            this.chkShowOnlyLinkedUsers.CheckedChanged += new System.EventHandler(this.chkShowOnlyLinkedUsers_CheckedChanged);
            // 
            // PrescriberDelegatesForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(992, 459);
            this.Controls.Add(this.chkShowOnlyLinkedUsers);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.btnRemoveDelegateAlways);
            this.Controls.Add(this.btnClearDelegatesAlways);
            this.Controls.Add(this.btnAddDelegateAlways);
            this.Name = "PrescriberDelegatesForm";
            this.ShowIcon = false;
            this.Text = "Select Prescribing Delegates";
            this.Load += new System.EventHandler(this.PrescriberDelegatesForm_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btnRemoveDelegateAlways;
        private System.Windows.Forms.Button btnClearDelegatesAlways;
        private System.Windows.Forms.Button btnAddDelegateAlways;
        private System.Windows.Forms.ImageList ilsImages;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox groupBox3;
        private NGListView nglvUsers;
        private NGListView nglvUserGroups;
        private NGListView nglvDelegates;
        private System.Windows.Forms.CheckBox chkShowOnlyLinkedUsers;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        private System.Windows.Forms.ColumnHeader columnName;
        private System.Windows.Forms.ColumnHeader columnHeader8;
        private System.Windows.Forms.ColumnHeader columnHeader7;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader5;
        private System.Windows.Forms.ColumnHeader columnHeader9;
    }
}
