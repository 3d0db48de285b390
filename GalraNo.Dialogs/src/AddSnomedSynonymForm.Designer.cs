using System;
using System.Windows.Forms;
namespace GalraNo.Dialogs
{
    partial class AddSnomedSynonymForm
    {
        #region Methods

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

        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.UltraWinTree.Override _UltraTree1_Override = new Infragistics.Win.UltraWinTree.Override();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            this.lblTitle = new System.Windows.Forms.Label();
            this.btnCancel = new GalraNo.Controls.MacControls.Button();
            this.pbRemoveUserSynonym = new System.Windows.Forms.PictureBox();
            this.pbAddUserSynonym = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.pbRemovePracticeSynonym = new System.Windows.Forms.PictureBox();
            this.pbAddPracticeSynonym = new System.Windows.Forms.PictureBox();
            this.UltraTree1 = new Infragistics.Win.UltraWinTree.UltraTree();
            this.btnOk = new GalraNo.Controls.MacControls.Button();
            this.lblConceptId = new System.Windows.Forms.Label();
            this.chkSelectSynonym = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblFullySpecifiedName = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pbRemoveUserSynonym)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbAddUserSynonym)).BeginInit();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbRemovePracticeSynonym)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbAddPracticeSynonym)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.UltraTree1)).BeginInit();
            this.SuspendLayout();
            // 
            // labelResize
            // 
            this.labelResize.Location = new System.Drawing.Point(703, 436);
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(702, 9);
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblTitle.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Location = new System.Drawing.Point(12, 9);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(136, 17);
            this.lblTitle.TabIndex = 8;
            this.lblTitle.Text = "View/Add Synonyms";
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.BorderColor = System.Drawing.Color.DarkGray;
            this.btnCancel.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnCancel.BorderWidth = 1;
            this.btnCancel.BorderWidthHighlight = 1;
            this.btnCancel.CornerRadius = 20;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnCancel.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnCancel.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnCancel.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnCancel.Location = new System.Drawing.Point(616, 425);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(81, 22);
            this.btnCancel.TabIndex = 12;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // pbRemoveUserSynonym
            // 
            this.pbRemoveUserSynonym.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(233)))), ((int)(((byte)(241)))));
            this.pbRemoveUserSynonym.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pbRemoveUserSynonym.Image = global::GalraNo.Dialogs.Properties.Resources.Delete_16;
            this.pbRemoveUserSynonym.Location = new System.Drawing.Point(282, 3);
            this.pbRemoveUserSynonym.Name = "pbRemoveUserSynonym";
            this.pbRemoveUserSynonym.Size = new System.Drawing.Size(14, 14);
            this.pbRemoveUserSynonym.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pbRemoveUserSynonym.TabIndex = 14;
            this.pbRemoveUserSynonym.TabStop = false;
            this.pbRemoveUserSynonym.Visible = false;
            this.pbRemoveUserSynonym.Click += new System.EventHandler(this.pbRemoveUserSynonym_Click);
            // 
            // pbAddUserSynonym
            // 
            this.pbAddUserSynonym.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pbAddUserSynonym.Image = global::GalraNo.Dialogs.Properties.Resources.add_up;
            this.pbAddUserSynonym.Location = new System.Drawing.Point(302, 3);
            this.pbAddUserSynonym.Name = "pbAddUserSynonym";
            this.pbAddUserSynonym.Size = new System.Drawing.Size(14, 14);
            this.pbAddUserSynonym.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pbAddUserSynonym.TabIndex = 13;
            this.pbAddUserSynonym.TabStop = false;
            this.pbAddUserSynonym.Click += new System.EventHandler(this.pbAddUserSynonym_Click);
            // 
            // panel1
            // 
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.panel1.Controls.Add(this.pbRemovePracticeSynonym);
            this.panel1.Controls.Add(this.pbAddPracticeSynonym);
            this.panel1.Controls.Add(this.pbRemoveUserSynonym);
            this.panel1.Controls.Add(this.pbAddUserSynonym);
            this.panel1.Controls.Add(this.UltraTree1);
            this.panel1.Location = new System.Drawing.Point(9, 70);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(709, 326);
            this.panel1.TabIndex = 15;
            // 
            // pbRemovePracticeSynonym
            // 
            this.pbRemovePracticeSynonym.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(233)))), ((int)(((byte)(241)))));
            this.pbRemovePracticeSynonym.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pbRemovePracticeSynonym.Image = global::GalraNo.Dialogs.Properties.Resources.Delete_16;
            this.pbRemovePracticeSynonym.Location = new System.Drawing.Point(282, 23);
            this.pbRemovePracticeSynonym.Name = "pbRemovePracticeSynonym";
            this.pbRemovePracticeSynonym.Size = new System.Drawing.Size(14, 14);
            this.pbRemovePracticeSynonym.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pbRemovePracticeSynonym.TabIndex = 16;
            this.pbRemovePracticeSynonym.TabStop = false;
            this.pbRemovePracticeSynonym.Visible = false;
            this.pbRemovePracticeSynonym.Click += new System.EventHandler(this.pbRemovePracticeSynonym_Click);
            // 
            // pbAddPracticeSynonym
            // 
            this.pbAddPracticeSynonym.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pbAddPracticeSynonym.Image = global::GalraNo.Dialogs.Properties.Resources.add_up;
            this.pbAddPracticeSynonym.Location = new System.Drawing.Point(302, 23);
            this.pbAddPracticeSynonym.Name = "pbAddPracticeSynonym";
            this.pbAddPracticeSynonym.Size = new System.Drawing.Size(14, 14);
            this.pbAddPracticeSynonym.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.pbAddPracticeSynonym.TabIndex = 15;
            this.pbAddPracticeSynonym.TabStop = false;
            this.pbAddPracticeSynonym.Click += new System.EventHandler(this.pbAddPracticeSynonym_Click);
            // 
            // UltraTree1
            // 
            this.UltraTree1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UltraTree1.ExpansionIndicatorImageCollapsed = global::GalraNo.Dialogs.Properties.Resources.AjaxControlToolkit_Calendar_arrow_right;
            this.UltraTree1.ExpansionIndicatorImageExpanded = global::GalraNo.Dialogs.Properties.Resources.AjaxControlToolkit_DropDown_drop_arrow;
            this.UltraTree1.ExpansionIndicatorSize = new System.Drawing.Size(7, 7);
            this.UltraTree1.FullRowSelect = true;
            this.UltraTree1.HideSelection = false;
            this.UltraTree1.Location = new System.Drawing.Point(0, 0);
            this.UltraTree1.Name = "UltraTree1";
            _UltraTree1_Override.HotTracking = Infragistics.Win.DefaultableBoolean.False;
            _UltraTree1_Override.LabelEdit = Infragistics.Win.DefaultableBoolean.True;
            appearance1.TextTrimming = Infragistics.Win.TextTrimming.Character;
            _UltraTree1_Override.LabelEditAppearance = appearance1;
            _UltraTree1_Override.MaxLabelWidth = 0;
            _UltraTree1_Override.SelectionType = Infragistics.Win.UltraWinTree.SelectType.Extended;
            _UltraTree1_Override.ShowColumns = Infragistics.Win.DefaultableBoolean.False;
            _UltraTree1_Override.Sort = Infragistics.Win.UltraWinTree.SortType.None;
            this.UltraTree1.Override = _UltraTree1_Override;
            this.UltraTree1.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToLastItem;
            this.UltraTree1.ShowLines = false;
            this.UltraTree1.Size = new System.Drawing.Size(709, 326);
            this.UltraTree1.TabIndex = 2;
            this.UltraTree1.AfterCollapse += new Infragistics.Win.UltraWinTree.AfterNodeChangedEventHandler(this.UltraTree1_AfterCollapse);
            this.UltraTree1.AfterExpand += new Infragistics.Win.UltraWinTree.AfterNodeChangedEventHandler(this.UltraTree1_AfterExpand);
            this.UltraTree1.AfterLabelEdit += new Infragistics.Win.UltraWinTree.AfterNodeChangedEventHandler(this.UltraTree1_AfterLabelEdit);
            this.UltraTree1.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.UltraTree1_AfterSelect);
            this.UltraTree1.BeforeLabelEdit += new Infragistics.Win.UltraWinTree.BeforeNodeChangedEventHandler(this.UltraTree1_BeforeLabelEdit);
            this.UltraTree1.ValidateLabelEdit += new Infragistics.Win.UltraWinTree.ValidateLabelEditEventHandler(this.UltraTree1_ValidateLabelEdit);
            this.UltraTree1.Paint += new System.Windows.Forms.PaintEventHandler(this.UltraTree1_Paint);
            this.UltraTree1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.UltraTree1_MouseDoubleClick);
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnOk.BackColor = System.Drawing.Color.Transparent;
            this.btnOk.BorderColor = System.Drawing.Color.DarkGray;
            this.btnOk.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnOk.BorderWidth = 1;
            this.btnOk.BorderWidthHighlight = 1;
            this.btnOk.CornerRadius = 20;
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnOk.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnOk.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnOk.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnOk.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnOk.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnOk.Location = new System.Drawing.Point(529, 425);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(81, 22);
            this.btnOk.TabIndex = 16;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // lblConceptId
            // 
            this.lblConceptId.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblConceptId.AutoSize = true;
            this.lblConceptId.BackColor = System.Drawing.Color.Transparent;
            this.lblConceptId.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConceptId.Location = new System.Drawing.Point(137, 38);
            this.lblConceptId.Name = "lblConceptId";
            this.lblConceptId.Size = new System.Drawing.Size(54, 13);
            this.lblConceptId.TabIndex = 19;
            this.lblConceptId.Text = "SNOMED";
            // 
            // chkSelectSynonym
            // 
            this.chkSelectSynonym.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.chkSelectSynonym.AutoSize = true;
            this.chkSelectSynonym.Location = new System.Drawing.Point(9, 402);
            this.chkSelectSynonym.Name = "chkSelectSynonym";
            this.chkSelectSynonym.Size = new System.Drawing.Size(171, 17);
            this.chkSelectSynonym.TabIndex = 21;
            this.chkSelectSynonym.Text = "Select chosen synonym on OK";
            this.chkSelectSynonym.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(12, 38);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(117, 13);
            this.label1.TabIndex = 24;
            this.label1.Text = "SNOMED Concept Id:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(12, 54);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(119, 13);
            this.label2.TabIndex = 26;
            this.label2.Text = "Fully Specified Name:";
            // 
            // lblFullySpecifiedName
            // 
            this.lblFullySpecifiedName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblFullySpecifiedName.AutoEllipsis = true;
            this.lblFullySpecifiedName.BackColor = System.Drawing.Color.Transparent;
            this.lblFullySpecifiedName.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFullySpecifiedName.Location = new System.Drawing.Point(137, 54);
            this.lblFullySpecifiedName.Name = "lblFullySpecifiedName";
            this.lblFullySpecifiedName.Size = new System.Drawing.Size(580, 13);
            this.lblFullySpecifiedName.TabIndex = 25;
            this.lblFullySpecifiedName.Text = "FSN";
            // 
            // AddSnomedSynonymForm
            // 
            this.AcceptButton = this.btnOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(729, 456);
            this.ControlBox = false;
            this.Controls.Add(this.label2);
            this.Controls.Add(this.lblFullySpecifiedName);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.chkSelectSynonym);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.lblConceptId);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.panel1);
            this.MinimumSize = new System.Drawing.Size(303, 303);
            this.Name = "AddSnomedSynonymForm";
            this.TitleBarHeight = 35;
            this.Controls.SetChildIndex(this.panel1, 0);
            this.Controls.SetChildIndex(this.lblTitle, 0);
            this.Controls.SetChildIndex(this.btnCancel, 0);
            this.Controls.SetChildIndex(this.lblConceptId, 0);
            this.Controls.SetChildIndex(this.btnOk, 0);
            this.Controls.SetChildIndex(this.chkSelectSynonym, 0);
            this.Controls.SetChildIndex(this.btnClose, 0);
            this.Controls.SetChildIndex(this.labelResize, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.lblFullySpecifiedName, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            ((System.ComponentModel.ISupportInitialize)(this.pbRemoveUserSynonym)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbAddUserSynonym)).EndInit();
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbRemovePracticeSynonym)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbAddPracticeSynonym)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.UltraTree1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        #region Member Variables

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label lblTitle;
        private System.Windows.Forms.PictureBox pbRemoveUserSynonym;
        private System.Windows.Forms.Panel panel1;
        private Infragistics.Win.UltraWinTree.UltraTree UltraTree1;
        private Controls.MacControls.Button btnOk;
        private Controls.MacControls.Button btnCancel;
        private System.Windows.Forms.PictureBox pbRemovePracticeSynonym;
        private System.Windows.Forms.PictureBox pbAddPracticeSynonym;
        private System.Windows.Forms.PictureBox pbAddUserSynonym;
        private System.Windows.Forms.Label lblConceptId;
        private System.Windows.Forms.CheckBox chkSelectSynonym;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label lblFullySpecifiedName;
        #endregion
    }
}
