namespace GalraNo.GaldaRel.UI
{
    partial class frmNewTaskRecipients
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
            this.m_lblAvailableUsersAndGroups = new System.Windows.Forms.Label();
            this.m_lblTaskRecipients = new System.Windows.Forms.Label();
            this.m_lvTaskRecipients = new System.Windows.Forms.ListView();
            this.m_colName = new System.Windows.Forms.ColumnHeader();
            this.m_colType = new System.Windows.Forms.ColumnHeader();
            this.m_btnAddGroup = new System.Windows.Forms.Button();
            this.m_btnRemove = new System.Windows.Forms.Button();
            this.m_btnClear = new System.Windows.Forms.Button();
            this.m_lblHR = new System.Windows.Forms.Label();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_ocxSelectUsers = new GalraNo.GaldaRel.UI.ocxSelectUsers();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).BeginInit();
            this.SuspendLayout();
            // 
            // m_lblAvailableUsersAndGroups
            // 
            this.m_lblAvailableUsersAndGroups.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_lblAvailableUsersAndGroups.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblAvailableUsersAndGroups.Location = new System.Drawing.Point(11, 8);
            this.m_lblAvailableUsersAndGroups.Name = "m_lblAvailableUsersAndGroups";
            this.m_lblAvailableUsersAndGroups.Padding = new System.Windows.Forms.Padding(2);
            this.m_lblAvailableUsersAndGroups.Size = new System.Drawing.Size(236, 21);
            this.m_lblAvailableUsersAndGroups.TabIndex = 0;
            this.m_lblAvailableUsersAndGroups.Text = "Available Users/Workgroups";
            // 
            // m_lblTaskRecipients
            // 
            this.m_lblTaskRecipients.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_lblTaskRecipients.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblTaskRecipients.Location = new System.Drawing.Point(335, 9);
            this.m_lblTaskRecipients.Name = "m_lblTaskRecipients";
            this.m_lblTaskRecipients.Padding = new System.Windows.Forms.Padding(2);
            this.m_lblTaskRecipients.Size = new System.Drawing.Size(236, 21);
            this.m_lblTaskRecipients.TabIndex = 1;
            this.m_lblTaskRecipients.Text = "Task Recipients";
            // 
            // m_lvTaskRecipients
            // 
            this.m_lvTaskRecipients.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_colName,
            this.m_colType});
            this.m_lvTaskRecipients.GridLines = true;
            this.m_lvTaskRecipients.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.m_lvTaskRecipients.Location = new System.Drawing.Point(335, 32);
            this.m_lvTaskRecipients.Name = "m_lvTaskRecipients";
            this.m_lvTaskRecipients.Size = new System.Drawing.Size(236, 276);
            this.m_lvTaskRecipients.TabIndex = 3;
            this.m_lvTaskRecipients.UseCompatibleStateImageBehavior = false;
            this.m_lvTaskRecipients.View = System.Windows.Forms.View.Details;
            // 
            // m_colName
            // 
            this.m_colName.Text = "Name";
            this.m_colName.Width = 150;
            // 
            // m_colType
            // 
            this.m_colType.Text = "Type";
            this.m_colType.Width = 70;
            // 
            // m_btnAddGroup
            // 
            this.m_btnAddGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_btnAddGroup.Location = new System.Drawing.Point(254, 78);
            this.m_btnAddGroup.Name = "m_btnAddGroup";
            this.m_btnAddGroup.Size = new System.Drawing.Size(75, 39);
            this.m_btnAddGroup.TabIndex = 5;
            this.m_btnAddGroup.Text = "Add";
            this.m_btnAddGroup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.m_btnAddGroup.UseVisualStyleBackColor = true;
            this.m_btnAddGroup.Click += new System.EventHandler(this.m_btnAdd_Click);
            // 
            // m_btnRemove
            // 
            this.m_btnRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_btnRemove.Location = new System.Drawing.Point(254, 124);
            this.m_btnRemove.Name = "m_btnRemove";
            this.m_btnRemove.Size = new System.Drawing.Size(75, 39);
            this.m_btnRemove.TabIndex = 6;
            this.m_btnRemove.Text = "Remove";
            this.m_btnRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.m_btnRemove.UseVisualStyleBackColor = true;
            this.m_btnRemove.Click += new System.EventHandler(this.m_btnRemove_Click);
            // 
            // m_btnClear
            // 
            this.m_btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_btnClear.Location = new System.Drawing.Point(254, 170);
            this.m_btnClear.Name = "m_btnClear";
            this.m_btnClear.Size = new System.Drawing.Size(75, 39);
            this.m_btnClear.TabIndex = 7;
            this.m_btnClear.Text = "Clear";
            this.m_btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.m_btnClear.UseVisualStyleBackColor = true;
            this.m_btnClear.Click += new System.EventHandler(this.m_btnClear_Click);
            // 
            // m_lblHR
            // 
            this.m_lblHR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_lblHR.Location = new System.Drawing.Point(11, 318);
            this.m_lblHR.Name = "m_lblHR";
            this.m_lblHR.Size = new System.Drawing.Size(560, 2);
            this.m_lblHR.TabIndex = 8;
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(496, 327);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(75, 23);
            this.m_btnCancel.TabIndex = 9;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            // 
            // m_btnOK
            // 
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Location = new System.Drawing.Point(412, 327);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(75, 23);
            this.m_btnOK.TabIndex = 10;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            // 
            // m_ocxSelectUsers
            // 
            this.m_ocxSelectUsers.HighlightSelections = true;
            this.m_ocxSelectUsers.Location = new System.Drawing.Point(11, 32);
            this.m_ocxSelectUsers.Multiselect = true;
            this.m_ocxSelectUsers.Name = "m_ocxSelectUsers";
            this.m_ocxSelectUsers.Redraw = true;
            this.m_ocxSelectUsers.SecurityGroupsExpanded = true;
            this.m_ocxSelectUsers.ShowSecurityGroups = true;
            this.m_ocxSelectUsers.ShowSummaryPane = false;
            this.m_ocxSelectUsers.ShowTaskGroups = true;
            this.m_ocxSelectUsers.ShowUsers = true;
            this.m_ocxSelectUsers.Size = new System.Drawing.Size(236, 275);
            this.m_ocxSelectUsers.TabIndex = 11;
            this.m_ocxSelectUsers.TaskGroupsExpanded = true;
            this.m_ocxSelectUsers.UsersExpanded = true;
            // 
            // frmNewTaskRecipients
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(583, 357);
            this.ControlBox = false;
            this.Controls.Add(this.m_ocxSelectUsers);
            this.Controls.Add(this.m_btnOK);
            this.Controls.Add(this.m_btnCancel);
            this.Controls.Add(this.m_lblHR);
            this.Controls.Add(this.m_btnClear);
            this.Controls.Add(this.m_btnRemove);
            this.Controls.Add(this.m_btnAddGroup);
            this.Controls.Add(this.m_lvTaskRecipients);
            this.Controls.Add(this.m_lblTaskRecipients);
            this.Controls.Add(this.m_lblAvailableUsersAndGroups);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Margin = new System.Windows.Forms.Padding(4);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmNewTaskRecipients";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Select Task Recipients";
            this.Load += new System.EventHandler(this.frmNewTaskRecipients_Load);
            this.Shown += new System.EventHandler(this.frmNewTaskRecipients_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Label m_lblAvailableUsersAndGroups;
        private System.Windows.Forms.Label m_lblTaskRecipients;
        private System.Windows.Forms.ListView m_lvTaskRecipients;
        private System.Windows.Forms.ColumnHeader m_colName;
        private System.Windows.Forms.ColumnHeader m_colType;
        private System.Windows.Forms.Button m_btnAddGroup;
        private System.Windows.Forms.Button m_btnRemove;
        private System.Windows.Forms.Button m_btnClear;
        private System.Windows.Forms.Label m_lblHR;
        private System.Windows.Forms.Button m_btnCancel;
        private System.Windows.Forms.Button m_btnOK;
        private ocxSelectUsers m_ocxSelectUsers;
    }
}
