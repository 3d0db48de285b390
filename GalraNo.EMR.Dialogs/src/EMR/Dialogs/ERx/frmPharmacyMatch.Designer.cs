namespace GalraNo.EMR.Dialogs.ERx
{
    partial class frmPharmacyMatch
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPharmacyMatch));
            this.tvUnmappedSource = new System.Windows.Forms.TreeView();
            this.ilTreeView = new System.Windows.Forms.ImageList(this.components);
            this.tvMappedTarget = new System.Windows.Forms.TreeView();
            this.tvMappedSource = new System.Windows.Forms.TreeView();
            this.tvUnmappedTarget = new System.Windows.Forms.TreeView();
            this.cmdUnmap = new System.Windows.Forms.Button();
            this.cmdMap = new System.Windows.Forms.Button();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdOK = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblSourceAddress = new System.Windows.Forms.Label();
            this.lblTargetAddress = new System.Windows.Forms.Label();
            this.chkAddUnmappedPharmacies = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // tvUnmappedSource
            // 
            this.tvUnmappedSource.HideSelection = false;
            this.tvUnmappedSource.ImageIndex = 0;
            this.tvUnmappedSource.ImageList = this.ilTreeView;
            this.tvUnmappedSource.Location = new System.Drawing.Point(12, 27);
            this.tvUnmappedSource.Name = "tvUnmappedSource";
            this.tvUnmappedSource.SelectedImageIndex = 0;
            this.tvUnmappedSource.Size = new System.Drawing.Size(222, 173);
            this.tvUnmappedSource.TabIndex = 1;
            this.tvUnmappedSource.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvUnmappedSource_AfterSelect);
            // 
            // ilTreeView
            // 
            this.ilTreeView.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilTreeView.ImageStream")));
            this.ilTreeView.TransparentColor = System.Drawing.Color.Transparent;
            this.ilTreeView.Images.SetKeyName(0, "pharmacy2.gif");
            this.ilTreeView.Images.SetKeyName(1, "SureScripts Icon.gif");
            this.ilTreeView.Images.SetKeyName(2, "NG.ico");
            // 
            // tvMappedTarget
            // 
            this.tvMappedTarget.HideSelection = false;
            this.tvMappedTarget.ImageIndex = 0;
            this.tvMappedTarget.ImageList = this.ilTreeView;
            this.tvMappedTarget.Location = new System.Drawing.Point(243, 222);
            this.tvMappedTarget.Name = "tvMappedTarget";
            this.tvMappedTarget.SelectedImageIndex = 0;
            this.tvMappedTarget.Size = new System.Drawing.Size(222, 173);
            this.tvMappedTarget.TabIndex = 6;
            this.tvMappedTarget.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvMappedTarget_AfterSelect);
            // 
            // tvMappedSource
            // 
            this.tvMappedSource.HideSelection = false;
            this.tvMappedSource.ImageIndex = 0;
            this.tvMappedSource.ImageList = this.ilTreeView;
            this.tvMappedSource.Location = new System.Drawing.Point(12, 222);
            this.tvMappedSource.Name = "tvMappedSource";
            this.tvMappedSource.SelectedImageIndex = 0;
            this.tvMappedSource.Size = new System.Drawing.Size(222, 173);
            this.tvMappedSource.TabIndex = 5;
            this.tvMappedSource.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvMappedSource_AfterSelect);
            // 
            // tvUnmappedTarget
            // 
            this.tvUnmappedTarget.HideSelection = false;
            this.tvUnmappedTarget.ImageIndex = 0;
            this.tvUnmappedTarget.ImageList = this.ilTreeView;
            this.tvUnmappedTarget.Location = new System.Drawing.Point(243, 27);
            this.tvUnmappedTarget.Name = "tvUnmappedTarget";
            this.tvUnmappedTarget.SelectedImageIndex = 0;
            this.tvUnmappedTarget.Size = new System.Drawing.Size(222, 173);
            this.tvUnmappedTarget.TabIndex = 2;
            this.tvUnmappedTarget.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvUnmappedTarget_AfterSelect);
            // 
            // cmdUnmap
            // 
            this.cmdUnmap.Enabled = false;
            this.cmdUnmap.Location = new System.Drawing.Point(471, 222);
            this.cmdUnmap.Name = "cmdUnmap";
            this.cmdUnmap.Size = new System.Drawing.Size(140, 26);
            this.cmdUnmap.TabIndex = 7;
            this.cmdUnmap.Text = "Unmap";
            this.cmdUnmap.UseVisualStyleBackColor = true;
            this.cmdUnmap.Click += new System.EventHandler(this.cmdUnmap_Click);
            // 
            // cmdMap
            // 
            this.cmdMap.Enabled = false;
            this.cmdMap.Location = new System.Drawing.Point(471, 27);
            this.cmdMap.Name = "cmdMap";
            this.cmdMap.Size = new System.Drawing.Size(140, 26);
            this.cmdMap.TabIndex = 3;
            this.cmdMap.Text = "Map";
            this.cmdMap.UseVisualStyleBackColor = true;
            this.cmdMap.Click += new System.EventHandler(this.cmdMap_Click);
            // 
            // cmdCancel
            // 
            this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cmdCancel.Location = new System.Drawing.Point(560, 475);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(86, 26);
            this.cmdCancel.TabIndex = 11;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            // 
            // cmdOK
            // 
            this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.cmdOK.Location = new System.Drawing.Point(471, 475);
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Size = new System.Drawing.Size(86, 26);
            this.cmdOK.TabIndex = 10;
            this.cmdOK.Text = "OK";
            this.cmdOK.UseVisualStyleBackColor = true;
            this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 11);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(117, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Unmapped Pharmacies";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 206);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(104, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Mapped Pharmacies";
            // 
            // lblSourceAddress
            // 
            this.lblSourceAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblSourceAddress.Location = new System.Drawing.Point(12, 398);
            this.lblSourceAddress.Name = "lblSourceAddress";
            this.lblSourceAddress.Size = new System.Drawing.Size(222, 103);
            this.lblSourceAddress.TabIndex = 8;
            this.lblSourceAddress.Text = "Source";
            // 
            // lblTargetAddress
            // 
            this.lblTargetAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblTargetAddress.Location = new System.Drawing.Point(243, 398);
            this.lblTargetAddress.Name = "lblTargetAddress";
            this.lblTargetAddress.Size = new System.Drawing.Size(222, 103);
            this.lblTargetAddress.TabIndex = 9;
            this.lblTargetAddress.Text = "Target";
            // 
            // chkAddUnmappedPharmacies
            // 
            this.chkAddUnmappedPharmacies.Location = new System.Drawing.Point(471, 431);
            this.chkAddUnmappedPharmacies.Name = "chkAddUnmappedPharmacies";
            this.chkAddUnmappedPharmacies.Size = new System.Drawing.Size(155, 37);
            this.chkAddUnmappedPharmacies.TabIndex = 12;
            this.chkAddUnmappedPharmacies.Text = "Add unmapped pharmacies as new pharmacies";
            this.chkAddUnmappedPharmacies.UseVisualStyleBackColor = true;
            // 
            // frmPharmacyMatch
            // 
            this.AcceptButton = this.cmdOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cmdCancel;
            this.ClientSize = new System.Drawing.Size(656, 521);
            this.Controls.Add(this.chkAddUnmappedPharmacies);
            this.Controls.Add(this.lblTargetAddress);
            this.Controls.Add(this.lblSourceAddress);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.cmdOK);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.cmdMap);
            this.Controls.Add(this.cmdUnmap);
            this.Controls.Add(this.tvUnmappedTarget);
            this.Controls.Add(this.tvMappedSource);
            this.Controls.Add(this.tvMappedTarget);
            this.Controls.Add(this.tvUnmappedSource);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmPharmacyMatch";
            this.Text = "Map Pharmacy";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmPharmacyMatch_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TreeView tvUnmappedSource;
        private System.Windows.Forms.TreeView tvMappedTarget;
        private System.Windows.Forms.TreeView tvMappedSource;
        private System.Windows.Forms.TreeView tvUnmappedTarget;
        private System.Windows.Forms.Button cmdUnmap;
        private System.Windows.Forms.Button cmdMap;
        private System.Windows.Forms.Button cmdCancel;
        private System.Windows.Forms.Button cmdOK;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ImageList ilTreeView;
        private System.Windows.Forms.Label lblSourceAddress;
        private System.Windows.Forms.Label lblTargetAddress;
        private System.Windows.Forms.CheckBox chkAddUnmappedPharmacies;
    }
}
