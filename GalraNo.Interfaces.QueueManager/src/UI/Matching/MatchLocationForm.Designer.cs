namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    

    public partial class MatchLocationForm
    {
        private System.ComponentModel.IContainer components = null;

        private Infragistics.Win.Misc.UltraLabel messageLabel;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;
        private Infragistics.Win.Misc.UltraButton cancelButton;
        private Infragistics.Win.Misc.UltraButton okButton;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.UltraWinListView.UltraListView locationListView;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor locationTextBox;
        private Infragistics.Win.Misc.UltraButton showAllButton;
        private Infragistics.Win.Misc.UltraButton searchButton;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MatchLocationForm));
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn idSubItemColumn = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("Id");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn address_line_1SubItemColumn = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("address_line_1");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn address_line_2SubItemColumn = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("address_line_2");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn citySubItemColumn = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("city");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn stateSubItemColumn = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("state");
            Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn zipSubItemColumn = new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn("zip");
            this.messageLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.cancelButton = new Infragistics.Win.Misc.UltraButton();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.locationListView = new Infragistics.Win.UltraWinListView.UltraListView();
            this.locationTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.showAllButton = new Infragistics.Win.Misc.UltraButton();
            this.searchButton = new Infragistics.Win.Misc.UltraButton();
            ((System.ComponentModel.ISupportInitialize)(this.locationListView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.locationTextBox)).BeginInit();
            this.SuspendLayout();
            // 
            // messageLabel
            // 
            this.messageLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right));
            this.messageLabel.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.messageLabel.Location = new System.Drawing.Point(89, 33);
            this.messageLabel.Margin = new System.Windows.Forms.Padding(4);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(396, 41);
            this.messageLabel.TabIndex = 9;
            this.messageLabel.Text = "Match Location";
            // 
            // ultraPictureBox1
            // 
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(19, 13);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(62, 62);
            this.ultraPictureBox1.TabIndex = 8;
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton;
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cancelButton.Location = new System.Drawing.Point(408, 366);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(77, 28);
            this.cancelButton.TabIndex = 2;
            this.cancelButton.Text = "Cancel";
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton;
            this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.okButton.Enabled = false;
            this.okButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.Location = new System.Drawing.Point(325, 366);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(77, 28);
            this.okButton.TabIndex = 1;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Location = new System.Drawing.Point(13, 90);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(72, 20);
            this.ultraLabel1.TabIndex = 12;
            this.ultraLabel1.Text = "Location:";
            // 
            // locationListView
            // 
            this.locationListView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.locationListView.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.locationListView.ItemSettings.HideSelection = false;
            this.locationListView.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Extended;
            this.locationListView.Location = new System.Drawing.Point(12, 125);
            this.locationListView.MainColumn.DataType = typeof(string);
            this.locationListView.MainColumn.Key = "location_name";
            this.locationListView.MainColumn.ShowSortIndicators = Infragistics.Win.DefaultableBoolean.True;
            this.locationListView.MainColumn.Text = "Name";
            this.locationListView.MainColumn.VisiblePositionInDetailsView = 1;
            this.locationListView.Name = "locationListView";
            this.locationListView.Size = new System.Drawing.Size(473, 235);

            // Id
            // 
            idSubItemColumn.Key = "Id";
            idSubItemColumn.Text = "Id";
            idSubItemColumn.VisiblePositionInDetailsView = 0;
            // 
            // address_line_1
            // 
            address_line_1SubItemColumn.DataType = typeof(string);
            address_line_1SubItemColumn.Key = "address_line_1";
            address_line_1SubItemColumn.Text = "Addr Line 1";
            address_line_1SubItemColumn.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            address_line_1SubItemColumn.VisiblePositionInDetailsView = 2;
            // 
            // address_line_2
            // 
            address_line_2SubItemColumn.Key = "address_line_2";
            address_line_2SubItemColumn.Text = "Addr Line 2";
            address_line_2SubItemColumn.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            address_line_2SubItemColumn.VisiblePositionInDetailsView = 3;
            // 
            // city
            // 
            citySubItemColumn.DataType = typeof(string);
            citySubItemColumn.Key = "city";
            citySubItemColumn.Text = "City";
            citySubItemColumn.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            citySubItemColumn.VisiblePositionInDetailsView = 4;
            // 
            // state
            // 
            stateSubItemColumn.DataType = typeof(string);
            stateSubItemColumn.Key = "state";
            stateSubItemColumn.Text = "State";
            stateSubItemColumn.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            stateSubItemColumn.VisiblePositionInDetailsView = 5;
            // 
            // zip
            // 
            zipSubItemColumn.DataType = typeof(string);
            zipSubItemColumn.Key = "zip";
            zipSubItemColumn.Text = "Zip Code";
            zipSubItemColumn.VisibleInDetailsView = Infragistics.Win.DefaultableBoolean.True;
            zipSubItemColumn.VisiblePositionInDetailsView = 6;
            this.locationListView.SubItemColumns.AddRange(new Infragistics.Win.UltraWinListView.UltraListViewSubItemColumn[] {
            idSubItemColumn,
            address_line_1SubItemColumn,
            address_line_2SubItemColumn,
            citySubItemColumn,
            stateSubItemColumn,
            zipSubItemColumn});
            this.locationListView.TabIndex = 13;
            this.locationListView.Text = "ultraListView1";
            this.locationListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details;
            this.locationListView.ViewSettingsDetails.AllowColumnMoving = false;
            this.locationListView.ViewSettingsDetails.FullRowSelect = true;
            this.locationListView.ViewSettingsDetails.ImageSize = new System.Drawing.Size(0, 0);
            this.locationListView.ViewSettingsDetails.SubItemColumnsVisibleByDefault = false;
            this.locationListView.ViewSettingsList.ColumnWidth = -1;
            this.locationListView.ViewSettingsList.ImageSize = new System.Drawing.Size(0, 0);
            this.locationListView.ItemDoubleClick += new Infragistics.Win.UltraWinListView.ItemDoubleClickEventHandler(this.locationListView_ItemDoubleClick);
            this.locationListView.ItemActivated += new Infragistics.Win.UltraWinListView.ItemActivatedEventHandler(this.locationListView_ItemActivated);
            // 
            // locationTextBox
            // 
            this.locationTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.locationTextBox.Location = new System.Drawing.Point(83, 86);
            this.locationTextBox.Name = "locationTextBox";
            this.locationTextBox.Size = new System.Drawing.Size(236, 24);
            this.locationTextBox.TabIndex = 14;
            this.locationTextBox.ValueChanged += new System.EventHandler(this.locationTextBox_ValueChanged);
            // 
            // showAllButton
            // 
            this.showAllButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.showAllButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton;
            this.showAllButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.showAllButton.Location = new System.Drawing.Point(408, 86);
            this.showAllButton.Name = "showAllButton";
            this.showAllButton.Size = new System.Drawing.Size(77, 24);
            this.showAllButton.TabIndex = 16;
            this.showAllButton.Text = "Show All";
            this.showAllButton.Click += new System.EventHandler(this.showAllButton_Click);
            // 
            // searchButton
            // 
            this.searchButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.searchButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPButton;
            this.searchButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.searchButton.Location = new System.Drawing.Point(325, 86);
            this.searchButton.Name = "searchButton";
            this.searchButton.Size = new System.Drawing.Size(77, 24);
            this.searchButton.TabIndex = 15;
            this.searchButton.Text = "Search";
            this.searchButton.Click += new System.EventHandler(this.searchButton_Click);
            // 
            // MatchLocationForm
            // 
            this.AcceptButton = this.okButton;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new System.Drawing.Size(497, 406);
            this.Controls.Add(this.showAllButton);
            this.Controls.Add(this.searchButton);
            this.Controls.Add(this.locationTextBox);
            this.Controls.Add(this.locationListView);
            this.Controls.Add(this.ultraLabel1);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.messageLabel);
            this.Controls.Add(this.ultraPictureBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(275, 204);
            this.Name = "MatchLocationForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Match Location";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.MatchLocationForm_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.locationListView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.locationTextBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
