using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public partial class PharmacyDownloadSearchControl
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
            lblName = new System.Windows.Forms.Label();
            txtName = new System.Windows.Forms.TextBox();
            txtPhone = new System.Windows.Forms.TextBox();
            label1 = new System.Windows.Forms.Label();
            txtNCPDP = new System.Windows.Forms.TextBox();
            label2 = new System.Windows.Forms.Label();
            txtFax = new System.Windows.Forms.TextBox();
            label3 = new System.Windows.Forms.Label();
            label4 = new System.Windows.Forms.Label();
            label5 = new System.Windows.Forms.Label();
            nbrDistance = new System.Windows.Forms.NumericUpDown();
            lblZipCodes = new System.Windows.Forms.Label();
            txtZipCodes = new System.Windows.Forms.TextBox();
            btnSearch = new System.Windows.Forms.Button();
            txtCity = new System.Windows.Forms.TextBox();
            label6 = new System.Windows.Forms.Label();
            label7 = new System.Windows.Forms.Label();
            btnClear = new System.Windows.Forms.Button();
            cmbStates = new System.Windows.Forms.ComboBox();
            ((System.ComponentModel.ISupportInitialize)nbrDistance).BeginInit();
            SuspendLayout();
            // 
            // lblName
            // 
            lblName.AutoSize = true;
            lblName.Location = new System.Drawing.Point(-3, 0);
            lblName.Name = "lblName";
            lblName.Size = new System.Drawing.Size(38, 13);
            lblName.TabIndex = 0;
            lblName.Text = "Name:";
            // 
            // txtName
            // 
            txtName.Location = new System.Drawing.Point(0, 16);
            txtName.Name = "txtName";
            txtName.Size = new System.Drawing.Size(281, 20);
            txtName.TabIndex = 0;
            txtName.KeyPress += controls_KeyPress;
            // 
            // txtPhone
            // 
            txtPhone.Location = new System.Drawing.Point(290, 16);
            txtPhone.Name = "txtPhone";
            txtPhone.Size = new System.Drawing.Size(113, 20);
            txtPhone.TabIndex = 5;
            txtPhone.KeyPress += controls_KeyPress;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(287, 0);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(81, 13);
            label1.TabIndex = 2;
            label1.Text = "Phone Number:";
            // 
            // txtNCPDP
            // 
            txtNCPDP.Location = new System.Drawing.Point(290, 94);
            txtNCPDP.Name = "txtNCPDP";
            txtNCPDP.Size = new System.Drawing.Size(113, 20);
            txtNCPDP.TabIndex = 7;
            txtNCPDP.KeyPress += controls_KeyPress;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.Location = new System.Drawing.Point(287, 78);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(47, 13);
            label2.TabIndex = 4;
            label2.Text = "NCPDP:";
            // 
            // txtFax
            // 
            txtFax.Location = new System.Drawing.Point(290, 55);
            txtFax.Name = "txtFax";
            txtFax.Size = new System.Drawing.Size(113, 20);
            txtFax.TabIndex = 6;
            txtFax.KeyPress += controls_KeyPress;
            // 
            // label3
            // 
            label3.AutoSize = true;
            label3.Location = new System.Drawing.Point(287, 39);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(67, 13);
            label3.TabIndex = 6;
            label3.Text = "Fax Number:";
            // 
            // label4
            // 
            label4.AutoSize = true;
            label4.Location = new System.Drawing.Point(140, 97);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(30, 13);
            label4.TabIndex = 12;
            label4.Text = "miles";
            // 
            // label5
            // 
            label5.Location = new System.Drawing.Point(69, 78);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(52, 16);
            label5.TabIndex = 9;
            label5.Text = "Distance:";
            // 
            // nbrDistance
            // 
            nbrDistance.Increment = new decimal(new int[] { 5, 0, 0, 0 });
            nbrDistance.Location = new System.Drawing.Point(72, 94);
            nbrDistance.Maximum = new decimal(new int[] { 300, 0, 0, 0 });
            nbrDistance.Name = "nbrDistance";
            nbrDistance.Size = new System.Drawing.Size(62, 20);
            nbrDistance.TabIndex = 4;
            nbrDistance.KeyPress += controls_KeyPress;
            // 
            // lblZipCodes
            // 
            lblZipCodes.Location = new System.Drawing.Point(-3, 78);
            lblZipCodes.Name = "lblZipCodes";
            lblZipCodes.Size = new System.Drawing.Size(64, 16);
            lblZipCodes.TabIndex = 8;
            lblZipCodes.Text = "Zip Code:";
            // 
            // txtZipCodes
            // 
            txtZipCodes.Location = new System.Drawing.Point(0, 94);
            txtZipCodes.MaxLength = 5;
            txtZipCodes.Name = "txtZipCodes";
            txtZipCodes.Size = new System.Drawing.Size(66, 20);
            txtZipCodes.TabIndex = 3;
            txtZipCodes.KeyPress += txtZipCodes_KeyPress;
            // 
            // btnSearch
            // 
            btnSearch.Location = new System.Drawing.Point(247, 120);
            btnSearch.Name = "btnSearch";
            btnSearch.Size = new System.Drawing.Size(75, 23);
            btnSearch.TabIndex = 8;
            btnSearch.Text = "Search";
            btnSearch.UseVisualStyleBackColor = true;
            btnSearch.Click += btnSearch_Click;
            // 
            // txtCity
            // 
            txtCity.Location = new System.Drawing.Point(0, 55);
            txtCity.Name = "txtCity";
            txtCity.Size = new System.Drawing.Size(154, 20);
            txtCity.TabIndex = 1;
            txtCity.KeyPress += controls_KeyPress;
            // 
            // label6
            // 
            label6.AutoSize = true;
            label6.Location = new System.Drawing.Point(-3, 39);
            label6.Name = "label6";
            label6.Size = new System.Drawing.Size(27, 13);
            label6.TabIndex = 14;
            label6.Text = "City:";
            // 
            // label7
            // 
            label7.AutoSize = true;
            label7.Location = new System.Drawing.Point(157, 38);
            label7.Name = "label7";
            label7.Size = new System.Drawing.Size(35, 13);
            label7.TabIndex = 16;
            label7.Text = "State:";
            // 
            // btnClear
            // 
            btnClear.Location = new System.Drawing.Point(328, 120);
            btnClear.Name = "btnClear";
            btnClear.Size = new System.Drawing.Size(75, 23);
            btnClear.TabIndex = 9;
            btnClear.Text = "Clear";
            btnClear.UseVisualStyleBackColor = true;
            btnClear.Click += btnClear_Click;
            // 
            // cmbStates
            // 
            cmbStates.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
            cmbStates.AutoCompleteSource = AutoCompleteSource.ListItems;
            cmbStates.FormattingEnabled = true;
            cmbStates.Location = new System.Drawing.Point(160, 54);
            cmbStates.Name = "cmbStates";
            cmbStates.Size = new System.Drawing.Size(121, 21);
            cmbStates.TabIndex = 2;
            cmbStates.TextChanged += cmbStates_TextChanged;
            cmbStates.KeyDown += cmbStates_KeyDown;
            // 
            // PharmacyDownloadSearchControl
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(cmbStates);
            Controls.Add(btnClear);
            Controls.Add(label7);
            Controls.Add(txtCity);
            Controls.Add(label6);
            Controls.Add(btnSearch);
            Controls.Add(label4);
            Controls.Add(label5);
            Controls.Add(nbrDistance);
            Controls.Add(lblZipCodes);
            Controls.Add(txtZipCodes);
            Controls.Add(txtFax);
            Controls.Add(label3);
            Controls.Add(txtNCPDP);
            Controls.Add(label2);
            Controls.Add(txtPhone);
            Controls.Add(label1);
            Controls.Add(txtName);
            Controls.Add(lblName);
            Name = "PharmacyDownloadSearchControl";
            Size = new System.Drawing.Size(403, 146);
            ((System.ComponentModel.ISupportInitialize)nbrDistance).EndInit();
            ResumeLayout(false);
            PerformLayout();

        }
        #endregion

        private IContainer components;
        private Label lblName;
        private TextBox txtName;
        private TextBox txtPhone;
        private Label label1;
        private TextBox txtNCPDP;
        private Label label2;
        private TextBox txtFax;
        private Label label3;
        private Label label4;
        private Label label5;
        private NumericUpDown nbrDistance;
        private Label lblZipCodes;
        private TextBox txtZipCodes;
        private Button btnSearch;
        private TextBox txtCity;
        private Label label6;
        private Label label7;
        private Button btnClear;
        private ComboBox cmbStates;
    }
}
