using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public partial class PharmacyDownloadZipRadiusSearchControl
    {
        #region Constructors
        #endregion

        #region Destructors
        /// <summary>
        /// Disposes resources used by the control.
        /// </summary>
        /// <param name="disposing">
        /// 	<c>true</c> to release both managed and unmanaged resources;
        /// 	<c>false</c> to release only unmanaged resources.
        /// </param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        enum enumMaskType
        {
            Distance = 0,
            ZipCode = 1
        }

        #region Events

        #endregion

        #region Public Methods

        #endregion

        #region Private Methods

        /// <summary>
        /// This method is required for Windows Forms designer support.
        /// Do not change the method contents inside the source code editor. The Forms designer might
        /// not be able to load this method if it was changed manually.
        /// </summary>
        private void InitializeComponent()
        {
            label2 = new System.Windows.Forms.Label();
            label1 = new System.Windows.Forms.Label();
            txtDistance = new System.Windows.Forms.NumericUpDown();
            cmdAdd = new System.Windows.Forms.Button();
            cmdRemove = new System.Windows.Forms.Button();
            lstZipCodes = new System.Windows.Forms.ListBox();
            lblZipCodes = new System.Windows.Forms.Label();
            txtZipCodes = new System.Windows.Forms.TextBox();
            btnSearch = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.txtDistance)).BeginInit();
            this.SuspendLayout();
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(126, 21);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(31, 18);
            this.label2.TabIndex = 20;
            this.label2.Text = "miles";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(68, 1);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(52, 13);
            this.label1.TabIndex = 17;
            this.label1.Text = "Distance:";
            // 
            // txtDistance
            // 
            this.txtDistance.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtDistance.Location = new System.Drawing.Point(71, 19);
            this.txtDistance.Maximum = new decimal(new int[] {
            300,
            0,
            0,
            0});
            this.txtDistance.Minimum = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtDistance.Name = "txtDistance";
            this.txtDistance.Size = new System.Drawing.Size(49, 20);
            this.txtDistance.TabIndex = 1;
            this.txtDistance.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtDistance.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.controls_KeyPress);
            // 
            // cmdAdd
            // 
            this.cmdAdd.Location = new System.Drawing.Point(160, 16);
            this.cmdAdd.Name = "cmdAdd";
            this.cmdAdd.Size = new System.Drawing.Size(61, 23);
            this.cmdAdd.TabIndex = 2;
            this.cmdAdd.TabStop = false;
            this.cmdAdd.Text = "Add";
            this.cmdAdd.Click += new System.EventHandler(this.cmdAdd_Click);
            // 
            // cmdRemove
            // 
            this.cmdRemove.Location = new System.Drawing.Point(227, 16);
            this.cmdRemove.Name = "cmdRemove";
            this.cmdRemove.Size = new System.Drawing.Size(61, 23);
            this.cmdRemove.TabIndex = 3;
            this.cmdRemove.TabStop = false;
            this.cmdRemove.Text = "Remove";
            this.cmdRemove.Click += new System.EventHandler(this.cmdRemove_Click);
            // 
            // lstZipCodes
            // 
            this.lstZipCodes.IntegralHeight = false;
            this.lstZipCodes.Location = new System.Drawing.Point(0, 44);
            this.lstZipCodes.Name = "lstZipCodes";
            this.lstZipCodes.Size = new System.Drawing.Size(221, 98);
            this.lstZipCodes.TabIndex = 4;
            // 
            // lblZipCodes
            // 
            this.lblZipCodes.AutoSize = true;
            this.lblZipCodes.Location = new System.Drawing.Point(-3, 1);
            this.lblZipCodes.Name = "lblZipCodes";
            this.lblZipCodes.Size = new System.Drawing.Size(53, 13);
            this.lblZipCodes.TabIndex = 16;
            this.lblZipCodes.Text = "Zip Code:";
            // 
            // txtZipCodes
            // 
            this.txtZipCodes.Location = new System.Drawing.Point(0, 19);
            this.txtZipCodes.MaxLength = 5;
            this.txtZipCodes.Name = "txtZipCodes";
            this.txtZipCodes.Size = new System.Drawing.Size(66, 20);
            this.txtZipCodes.TabIndex = 0;
            this.txtZipCodes.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtZipCodes_KeyPress);
            // 
            // btnSearch
            // 
            this.btnSearch.Location = new System.Drawing.Point(227, 119);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(61, 23);
            this.btnSearch.TabIndex = 5;
            this.btnSearch.Text = "Search";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // PharmacyDownloadZipRadiusSearchControl
            // 
            this.Controls.Add(this.btnSearch);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtDistance);
            this.Controls.Add(this.cmdAdd);
            this.Controls.Add(this.cmdRemove);
            this.Controls.Add(this.lstZipCodes);
            this.Controls.Add(this.lblZipCodes);
            this.Controls.Add(this.txtZipCodes);
            this.Name = "PharmacyDownloadZipRadiusSearchControl";
            this.Size = new System.Drawing.Size(301, 146);
            ((System.ComponentModel.ISupportInitialize)(this.txtDistance)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        private IContainer components;
        private Label label2;
        private Label label1;
        private NumericUpDown txtDistance;
        private Button cmdAdd;
        private Button cmdRemove;
        private ListBox lstZipCodes;
        private Label lblZipCodes;
        private TextBox txtZipCodes;
        private Button btnSearch;
    }
}
