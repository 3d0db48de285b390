using GalraNo.Interfaces.QueueManager.UI;

namespace GalraNo.Interfaces.QueueManager
{
    partial class QueueMessageDetail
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
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab5 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab6 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.queueMessageDetailTree1 = new GalraNo.Interfaces.QueueManager.QueueMessageDetailTree();
            this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.externalMessageControl = new ExternalMessageControl();
            this.ultraTabPageControl5 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.iremBrowser = new System.Windows.Forms.WebBrowser();
            this.ultraTabPageControl6 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.modifiedIREMBrowser = new System.Windows.Forms.WebBrowser();
            this.ultraTabPageControl7 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.copyIRemButton = new Infragistics.Win.Misc.UltraButton();
            this.plainTextIREMTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraTabPageControl8 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.copyModIRemButton = new Infragistics.Win.Misc.UltraButton();
            this.plainTextModifiedIRemTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.detailTabs = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.ultraTabPageControl1.SuspendLayout();
            this.ultraTabPageControl2.SuspendLayout();
            this.ultraTabPageControl5.SuspendLayout();
            this.ultraTabPageControl6.SuspendLayout();
            this.ultraTabPageControl7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.plainTextIREMTextBox)).BeginInit();
            this.ultraTabPageControl8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.plainTextModifiedIRemTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.detailTabs)).BeginInit();
            this.detailTabs.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraTabPageControl1
            // 
            this.ultraTabPageControl1.Controls.Add(this.queueMessageDetailTree1);
            this.ultraTabPageControl1.Location = new System.Drawing.Point(2, 22);
            this.ultraTabPageControl1.Name = "ultraTabPageControl1";
            this.ultraTabPageControl1.Size = new System.Drawing.Size(551, 206);
            // 
            // queueMessageDetailTree1
            // 
            this.queueMessageDetailTree1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.queueMessageDetailTree1.Comments = "";
            this.queueMessageDetailTree1.Location = new System.Drawing.Point(3, 3);
            this.queueMessageDetailTree1.Name = "queueMessageDetailTree1";
            this.queueMessageDetailTree1.QueueId = "";
            this.queueMessageDetailTree1.QueueState = "";
            this.queueMessageDetailTree1.Size = new System.Drawing.Size(545, 199);
            this.queueMessageDetailTree1.TabIndex = 0;
            this.queueMessageDetailTree1.IREMUpdated += new System.EventHandler(this.queueMessageDetailTree1_IREMUpdated);
            this.queueMessageDetailTree1.ViewDocumentSelected += new System.EventHandler(this.queueMessageDetailTree1_ViewDocumentSelected);
            // 
            // ultraTabPageControl2
            // 
            this.ultraTabPageControl2.Controls.Add(this.externalMessageControl);
            this.ultraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl2.Name = "ultraTabPageControl2";
            this.ultraTabPageControl2.Size = new System.Drawing.Size(551, 206);
            // 
            // externalMessageControl
            // 
            this.externalMessageControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.externalMessageControl.Location = new System.Drawing.Point(0, 0);
            this.externalMessageControl.Name = "externalMessageControl";
            this.externalMessageControl.Size = new System.Drawing.Size(551, 206);
            this.externalMessageControl.TabIndex = 0;
            // 
            // ultraTabPageControl5
            // 
            this.ultraTabPageControl5.Controls.Add(this.iremBrowser);
            this.ultraTabPageControl5.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl5.Name = "ultraTabPageControl5";
            this.ultraTabPageControl5.Size = new System.Drawing.Size(551, 206);
            // 
            // iremBrowser
            // 
            this.iremBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.iremBrowser.Location = new System.Drawing.Point(0, 0);
            this.iremBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.iremBrowser.Name = "iremBrowser";
            this.iremBrowser.Size = new System.Drawing.Size(551, 206);
            this.iremBrowser.TabIndex = 0;
            // 
            // ultraTabPageControl6
            // 
            this.ultraTabPageControl6.Controls.Add(this.modifiedIREMBrowser);
            this.ultraTabPageControl6.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl6.Name = "ultraTabPageControl6";
            this.ultraTabPageControl6.Size = new System.Drawing.Size(551, 206);
            // 
            // modifiedIREMBrowser
            // 
            this.modifiedIREMBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.modifiedIREMBrowser.Location = new System.Drawing.Point(0, 0);
            this.modifiedIREMBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.modifiedIREMBrowser.Name = "modifiedIREMBrowser";
            this.modifiedIREMBrowser.Size = new System.Drawing.Size(551, 206);
            this.modifiedIREMBrowser.TabIndex = 0;
            // 
            // ultraTabPageControl7
            // 
            this.ultraTabPageControl7.Controls.Add(this.copyIRemButton);
            this.ultraTabPageControl7.Controls.Add(this.plainTextIREMTextBox);
            this.ultraTabPageControl7.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl7.Name = "ultraTabPageControl7";
            this.ultraTabPageControl7.Size = new System.Drawing.Size(551, 206);
            // 
            // copyIRemButton
            // 
            this.copyIRemButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.copyIRemButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft;
            this.copyIRemButton.Location = new System.Drawing.Point(413, 5);
            this.copyIRemButton.Name = "copyIRemButton";
            this.copyIRemButton.Size = new System.Drawing.Size(135, 29);
            this.copyIRemButton.TabIndex = 3;
            this.copyIRemButton.Text = "Copy to Clipboard";
            this.copyIRemButton.Click += new System.EventHandler(this.copyIRemButton_Click);
            // 
            // plainTextIREMTextBox
            // 
            this.plainTextIREMTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance1.BackColor = System.Drawing.Color.White;
            this.plainTextIREMTextBox.Appearance = appearance1;
            this.plainTextIREMTextBox.BackColor = System.Drawing.Color.White;
            this.plainTextIREMTextBox.Font = new System.Drawing.Font("Courier New", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.plainTextIREMTextBox.Location = new System.Drawing.Point(3, 40);
            this.plainTextIREMTextBox.Multiline = true;
            this.plainTextIREMTextBox.Name = "plainTextIREMTextBox";
            this.plainTextIREMTextBox.ReadOnly = true;
            this.plainTextIREMTextBox.Scrollbars = System.Windows.Forms.ScrollBars.Both;
            this.plainTextIREMTextBox.Size = new System.Drawing.Size(545, 162);
            this.plainTextIREMTextBox.TabIndex = 2;
            // 
            // ultraTabPageControl8
            // 
            this.ultraTabPageControl8.Controls.Add(this.copyModIRemButton);
            this.ultraTabPageControl8.Controls.Add(this.plainTextModifiedIRemTextBox);
            this.ultraTabPageControl8.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl8.Name = "ultraTabPageControl8";
            this.ultraTabPageControl8.Size = new System.Drawing.Size(551, 206);
            // 
            // copyModIRemButton
            // 
            this.copyModIRemButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.copyModIRemButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft;
            this.copyModIRemButton.Location = new System.Drawing.Point(413, 5);
            this.copyModIRemButton.Name = "copyModIRemButton";
            this.copyModIRemButton.Size = new System.Drawing.Size(135, 29);
            this.copyModIRemButton.TabIndex = 4;
            this.copyModIRemButton.Text = "Copy to Clipboard";
            this.copyModIRemButton.Click += new System.EventHandler(this.copyModIRemButton_Click);
            // 
            // plainTextModifiedIRemTextBox
            // 
            this.plainTextModifiedIRemTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance2.BackColor = System.Drawing.Color.White;
            this.plainTextModifiedIRemTextBox.Appearance = appearance2;
            this.plainTextModifiedIRemTextBox.BackColor = System.Drawing.Color.White;
            this.plainTextModifiedIRemTextBox.Font = new System.Drawing.Font("Courier New", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.plainTextModifiedIRemTextBox.Location = new System.Drawing.Point(3, 40);
            this.plainTextModifiedIRemTextBox.Multiline = true;
            this.plainTextModifiedIRemTextBox.Name = "plainTextModifiedIRemTextBox";
            this.plainTextModifiedIRemTextBox.ReadOnly = true;
            this.plainTextModifiedIRemTextBox.Scrollbars = System.Windows.Forms.ScrollBars.Both;
            this.plainTextModifiedIRemTextBox.Size = new System.Drawing.Size(545, 162);
            this.plainTextModifiedIRemTextBox.TabIndex = 2;
            // 
            // ultraTabPageControl3
            // 
            this.ultraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl3.Name = "ultraTabPageControl3";
            this.ultraTabPageControl3.Size = new System.Drawing.Size(553, 196);
            // 
            // ultraTabPageControl4
            // 
            this.ultraTabPageControl4.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl4.Name = "ultraTabPageControl4";
            this.ultraTabPageControl4.Size = new System.Drawing.Size(553, 196);
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 13.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ultraLabel1.Location = new System.Drawing.Point(1, 6);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(379, 33);
            this.ultraLabel1.TabIndex = 0;
            this.ultraLabel1.Text = "Message Detail";
            // 
            // detailTabs
            // 
            this.detailTabs.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.detailTabs.Controls.Add(this.ultraTabSharedControlsPage1);
            this.detailTabs.Controls.Add(this.ultraTabPageControl1);
            this.detailTabs.Controls.Add(this.ultraTabPageControl2);
            this.detailTabs.Controls.Add(this.ultraTabPageControl5);
            this.detailTabs.Controls.Add(this.ultraTabPageControl6);
            this.detailTabs.Controls.Add(this.ultraTabPageControl7);
            this.detailTabs.Controls.Add(this.ultraTabPageControl8);
            this.detailTabs.Location = new System.Drawing.Point(3, 45);
            this.detailTabs.Name = "detailTabs";
            this.detailTabs.SharedControlsPage = this.ultraTabSharedControlsPage1;
            this.detailTabs.Size = new System.Drawing.Size(555, 230);
            this.detailTabs.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2007Ribbon;
            this.detailTabs.TabIndex = 1;
            ultraTab1.TabPage = this.ultraTabPageControl1;
            ultraTab1.Text = "Details";
            ultraTab2.TabPage = this.ultraTabPageControl2;
            ultraTab2.Text = "External Message";
            ultraTab3.TabPage = this.ultraTabPageControl5;
            ultraTab3.Text = "iRem";
            ultraTab4.TabPage = this.ultraTabPageControl6;
            ultraTab4.Text = "Modified iRem";
            ultraTab5.TabPage = this.ultraTabPageControl7;
            ultraTab5.Text = "Text iRem";
            ultraTab6.TabPage = this.ultraTabPageControl8;
            ultraTab6.Text = "Text Modified iRem";
            this.detailTabs.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4,
            ultraTab5,
            ultraTab6});
            this.detailTabs.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007;
            // 
            // ultraTabSharedControlsPage1
            // 
            this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(551, 206);
            // 
            // QueueMessageDetail
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.detailTabs);
            this.Controls.Add(this.ultraLabel1);
            this.MinimumSize = new System.Drawing.Size(430, 193);
            this.Name = "QueueMessageDetail";
            this.Size = new System.Drawing.Size(561, 285);
            this.ultraTabPageControl1.ResumeLayout(false);
            this.ultraTabPageControl2.ResumeLayout(false);
            this.ultraTabPageControl5.ResumeLayout(false);
            this.ultraTabPageControl6.ResumeLayout(false);
            this.ultraTabPageControl7.ResumeLayout(false);
            this.ultraTabPageControl7.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.plainTextIREMTextBox)).EndInit();
            this.ultraTabPageControl8.ResumeLayout(false);
            this.ultraTabPageControl8.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.plainTextModifiedIRemTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.detailTabs)).EndInit();
            this.detailTabs.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.UltraWinTabControl.UltraTabControl detailTabs;
        private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl4;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl5;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl6;
        private QueueMessageDetailTree queueMessageDetailTree1;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl7;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl8;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor plainTextIREMTextBox;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor plainTextModifiedIRemTextBox;
        private Infragistics.Win.Misc.UltraButton copyIRemButton;
        private Infragistics.Win.Misc.UltraButton copyModIRemButton;
        private System.Windows.Forms.WebBrowser iremBrowser;
        private System.Windows.Forms.WebBrowser modifiedIREMBrowser;
        private ExternalMessageControl externalMessageControl;

    }
}
