namespace GalraNo.EMR.Dialogs.ERx
{
    partial class PrintableDocumentsForm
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
            GalraNo.Controls.Grids.NG_OLDataGridViewData ng_OLDataGridViewData1 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            GalraNo.Controls.Grids.NG_OLDataGridViewData ng_OLDataGridViewData2 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PrintableDocumentsForm));
            this.btnPrintAll = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.nG_OLDataGridView = new GalraNo.Controls.Grids.NG_OLDataGridView();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.SuspendLayout();
            // 
            // btnPrintAll
            // 
            this.btnPrintAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnPrintAll.Location = new System.Drawing.Point(294, 369);
            this.btnPrintAll.Name = "btnPrintAll";
            this.btnPrintAll.Size = new System.Drawing.Size(75, 23);
            this.btnPrintAll.TabIndex = 0;
            this.btnPrintAll.Text = "Print All";
            this.btnPrintAll.UseVisualStyleBackColor = true;
            this.btnPrintAll.Click += new System.EventHandler(this.btnPrintAll_Click);
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.Location = new System.Drawing.Point(377, 369);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // nG_OLDataGridView
            // 
            this.nG_OLDataGridView.AlternatingRowColor = System.Drawing.SystemColors.Window;
            this.nG_OLDataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.nG_OLDataGridView.BackColor = System.Drawing.SystemColors.Window;
            this.nG_OLDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            ng_OLDataGridViewData1.AdditionalColumns = null;
            ng_OLDataGridViewData1.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
            ng_OLDataGridViewData1.DefaultCellStyle = null;
            ng_OLDataGridViewData1.Description = "Tykosyn 250 mg";
            ng_OLDataGridViewData1.Description2 = "Tykosyn $10 Co-Pay card";
            ng_OLDataGridViewData1.Description3 = "";
            ng_OLDataGridViewData1.EditControl = null;
            ng_OLDataGridViewData1.EditControlHeight = 0;
            ng_OLDataGridViewData1.EntityName = "";
            ng_OLDataGridViewData1.Image = null;
            ng_OLDataGridViewData1.ImageSortOrder = 0;
            ng_OLDataGridViewData1.ImageText = "";
            ng_OLDataGridViewData1.ImageTextColor = System.Drawing.Color.Black;
            ng_OLDataGridViewData1.ImageTextSize = 9F;
            ng_OLDataGridViewData1.Tag = null;
            ng_OLDataGridViewData1.Title = "ScriptGuide";
            ng_OLDataGridViewData2.AdditionalColumns = null;
            ng_OLDataGridViewData2.DateTime = new System.DateTime(2007, 2, 15, 0, 0, 0, 0);
            ng_OLDataGridViewData2.DefaultCellStyle = null;
            ng_OLDataGridViewData2.Description = "Livastat 100mg Tablet";
            ng_OLDataGridViewData2.Description2 = "Livastat Savings card";
            ng_OLDataGridViewData2.Description3 = "";
            ng_OLDataGridViewData2.EditControl = null;
            ng_OLDataGridViewData2.EditControlHeight = 0;
            ng_OLDataGridViewData2.EntityName = "";
            ng_OLDataGridViewData2.Image = null;
            ng_OLDataGridViewData2.ImageSortOrder = 0;
            ng_OLDataGridViewData2.ImageText = "";
            ng_OLDataGridViewData2.ImageTextColor = System.Drawing.Color.Black;
            ng_OLDataGridViewData2.ImageTextSize = 9F;
            ng_OLDataGridViewData2.Tag = null;
            ng_OLDataGridViewData2.Title = "eCopay";
            this.nG_OLDataGridView.Data = new GalraNo.Controls.Grids.NG_OLDataGridViewData[] {
        ng_OLDataGridViewData1,
        ng_OLDataGridViewData2};
            this.nG_OLDataGridView.DateColumnHeaderText = "DateTime";
            this.nG_OLDataGridView.DateColumnVisible = false;
            this.nG_OLDataGridView.DisplayAlternatingRowColors = true;
            this.nG_OLDataGridView.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.nG_OLDataGridView.Location = new System.Drawing.Point(2, 11);
            this.nG_OLDataGridView.Margin = new System.Windows.Forms.Padding(2);
            this.nG_OLDataGridView.MultiLineFontColor = System.Drawing.Color.Black;
            this.nG_OLDataGridView.Name = "nG_OLDataGridView";
            this.nG_OLDataGridView.PointerIcon = null;
            this.nG_OLDataGridView.Size = new System.Drawing.Size(450, 353);
            this.nG_OLDataGridView.TabIndex = 2;
            this.nG_OLDataGridView.TextLinesInRow = 3;
            this.nG_OLDataGridView.TitleColumnHeaderText = "Description";
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "toolbar_pay.gif");
            this.imageList1.Images.SetKeyName(1, "button_info_24.png");
            // 
            // PrintableDocumentsForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(458, 400);
            this.Controls.Add(this.nG_OLDataGridView);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnPrintAll);
            this.MaximizeBox = false;
            this.Name = "PrintableDocumentsForm";
            this.ShowIcon = false;
            this.Text = "Patient Savings and Education Documents";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.PrintableDocumentsForm_FormClosing);
            this.Load += new System.EventHandler(this.PrintableDocumentsForm_Load);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btnPrintAll;
        private System.Windows.Forms.Button btnClose;
        private GalraNo.Controls.Grids.NG_OLDataGridView nG_OLDataGridView;
        private System.Windows.Forms.ImageList imageList1;
    }
}
