using System;
using System.Windows.Forms;
using GalraNo.NextMD.Communications;

using Dispatcher = GalraNo.NextMD.Data.ClientDatabaseConnection;

namespace GalraNo.NextMD.UI
{
    partial class frmNewTask
    {
        #region Fields

        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Label m_lblDate;
        private System.Windows.Forms.DateTimePicker m_dtDate;

        private System.Windows.Forms.Label m_lblPriority;
        private System.Windows.Forms.ComboBox m_cboPriority;

        private System.Windows.Forms.Label m_lblSubject;
        private System.Windows.Forms.TextBox m_txtSubject;

        private System.Windows.Forms.Label m_lblDescription;
        private System.Windows.Forms.TextBox m_txtDescription;

        private System.Windows.Forms.Label m_lblAssigned;
        private System.Windows.Forms.TextBox m_txtAssignedTo;
        private System.Windows.Forms.Button m_btnAssignTo;

        private System.Windows.Forms.Label m_lblHR;

        private System.Windows.Forms.TextBox m_txtPatient;
        private System.Windows.Forms.Label m_lblPatient;
        private System.Windows.Forms.Button m_btnSelectPatient;

        private System.Windows.Forms.Label m_lblAttach;
        private System.Windows.Forms.ComboBox m_cboAttach;

        private System.Windows.Forms.Label label1;

        private System.Windows.Forms.Button m_btnCancel;
        private System.Windows.Forms.Button m_btnAdd;

        #endregion // Fields


        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.m_lblDate = new System.Windows.Forms.Label();
            this.m_dtDate = new System.Windows.Forms.DateTimePicker();
            this.m_lblPriority = new System.Windows.Forms.Label();
            this.m_cboPriority = new System.Windows.Forms.ComboBox();
            this.m_lblSubject = new System.Windows.Forms.Label();
            this.m_txtSubject = new System.Windows.Forms.TextBox();
            this.m_lblDescription = new System.Windows.Forms.Label();
            this.m_txtDescription = new System.Windows.Forms.TextBox();
            this.m_lblAssigned = new System.Windows.Forms.Label();
            this.m_txtAssignedTo = new System.Windows.Forms.TextBox();
            this.m_btnAssignTo = new System.Windows.Forms.Button();
            this.m_lblHR = new System.Windows.Forms.Label();
            this.m_txtPatient = new System.Windows.Forms.TextBox();
            this.m_lblPatient = new System.Windows.Forms.Label();
            this.m_btnSelectPatient = new System.Windows.Forms.Button();
            this.m_lblAttach = new System.Windows.Forms.Label();
            this.m_cboAttach = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnAdd = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // m_lblDate
            // 
            this.m_lblDate.AutoSize = true;
            this.m_lblDate.Location = new System.Drawing.Point(7, 14);
            this.m_lblDate.Name = "m_lblDate";
            this.m_lblDate.Size = new System.Drawing.Size(33, 13);
            this.m_lblDate.TabIndex = 0;
            this.m_lblDate.Text = "Date:";
            // 
            // m_dtDate
            // 
            this.m_dtDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.m_dtDate.Location = new System.Drawing.Point(76, 10);
            this.m_dtDate.Name = "m_dtDate";
            this.m_dtDate.Size = new System.Drawing.Size(245, 20);
            this.m_dtDate.TabIndex = 1;
            // 
            // m_lblPriority
            // 
            this.m_lblPriority.AutoSize = true;
            this.m_lblPriority.Location = new System.Drawing.Point(7, 43);
            this.m_lblPriority.Name = "m_lblPriority";
            this.m_lblPriority.Size = new System.Drawing.Size(41, 13);
            this.m_lblPriority.TabIndex = 2;
            this.m_lblPriority.Text = "Priority:";
            // 
            // m_cboPriority
            // 
            this.m_cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_cboPriority.FormattingEnabled = true;
            this.m_cboPriority.Location = new System.Drawing.Point(76, 39);
            this.m_cboPriority.Name = "m_cboPriority";
            this.m_cboPriority.Size = new System.Drawing.Size(94, 21);
            this.m_cboPriority.TabIndex = 3;
            // 
            // m_lblSubject
            // 
            this.m_lblSubject.AutoSize = true;
            this.m_lblSubject.Location = new System.Drawing.Point(7, 73);
            this.m_lblSubject.Name = "m_lblSubject";
            this.m_lblSubject.Size = new System.Drawing.Size(46, 13);
            this.m_lblSubject.TabIndex = 4;
            this.m_lblSubject.Text = "Subject:";
            // 
            // m_txtSubject
            // 
            this.m_txtSubject.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_txtSubject.Location = new System.Drawing.Point(76, 69);
            this.m_txtSubject.MaxLength = 30;
            this.m_txtSubject.Name = "m_txtSubject";
            this.m_txtSubject.Size = new System.Drawing.Size(245, 21);
            this.m_txtSubject.TabIndex = 5;
            // 
            // m_lblDescription
            // 
            this.m_lblDescription.AutoSize = true;
            this.m_lblDescription.Location = new System.Drawing.Point(7, 100);
            this.m_lblDescription.Name = "m_lblDescription";
            this.m_lblDescription.Size = new System.Drawing.Size(63, 13);
            this.m_lblDescription.TabIndex = 6;
            this.m_lblDescription.Text = "Description:";
            // 
            // m_txtDescription
            // 
            this.m_txtDescription.AcceptsReturn = true;
            this.m_txtDescription.AcceptsTab = true;
            this.m_txtDescription.CausesValidation = false;
            this.m_txtDescription.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_txtDescription.Location = new System.Drawing.Point(76, 100);
            this.m_txtDescription.MaxLength = 1000;
            this.m_txtDescription.Multiline = true;
            this.m_txtDescription.Name = "m_txtDescription";
            this.m_txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.m_txtDescription.Size = new System.Drawing.Size(245, 97);
            this.m_txtDescription.TabIndex = 7;
            // 
            // m_lblAssigned
            // 
            this.m_lblAssigned.AutoSize = true;
            this.m_lblAssigned.Location = new System.Drawing.Point(7, 209);
            this.m_lblAssigned.Name = "m_lblAssigned";
            this.m_lblAssigned.Size = new System.Drawing.Size(53, 13);
            this.m_lblAssigned.TabIndex = 8;
            this.m_lblAssigned.Text = "Assigned:";
            // 
            // m_txtAssignedTo
            // 
            this.m_txtAssignedTo.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_txtAssignedTo.Location = new System.Drawing.Point(76, 205);
            this.m_txtAssignedTo.Name = "m_txtAssignedTo";
            this.m_txtAssignedTo.ReadOnly = true;
            this.m_txtAssignedTo.Size = new System.Drawing.Size(168, 21);
            this.m_txtAssignedTo.TabIndex = 9;
            // 
            // m_btnAssignTo
            // 
            this.m_btnAssignTo.Location = new System.Drawing.Point(251, 204);
            this.m_btnAssignTo.Name = "m_btnAssignTo";
            this.m_btnAssignTo.Size = new System.Drawing.Size(70, 23);
            this.m_btnAssignTo.TabIndex = 10;
            this.m_btnAssignTo.Text = "Assign &To";
            this.m_btnAssignTo.UseVisualStyleBackColor = true;
            this.m_btnAssignTo.Click += new System.EventHandler(this.m_btnAssignTo_Click);
            // 
            // m_lblHR
            // 
            this.m_lblHR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_lblHR.Location = new System.Drawing.Point(10, 233);
            this.m_lblHR.Name = "m_lblHR";
            this.m_lblHR.Size = new System.Drawing.Size(311, 2);
            this.m_lblHR.TabIndex = 11;
            // 
            // m_txtPatient
            // 
            this.m_txtPatient.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_txtPatient.Location = new System.Drawing.Point(76, 241);
            this.m_txtPatient.Name = "m_txtPatient";
            this.m_txtPatient.ReadOnly = true;
            this.m_txtPatient.Size = new System.Drawing.Size(168, 21);
            this.m_txtPatient.TabIndex = 13;
            // 
            // m_lblPatient
            // 
            this.m_lblPatient.AutoSize = true;
            this.m_lblPatient.Location = new System.Drawing.Point(7, 245);
            this.m_lblPatient.Name = "m_lblPatient";
            this.m_lblPatient.Size = new System.Drawing.Size(43, 13);
            this.m_lblPatient.TabIndex = 12;
            this.m_lblPatient.Text = "Patient:";
            // 
            // m_btnSelectPatient
            // 
            this.m_btnSelectPatient.Location = new System.Drawing.Point(251, 240);
            this.m_btnSelectPatient.Name = "m_btnSelectPatient";
            this.m_btnSelectPatient.Size = new System.Drawing.Size(70, 23);
            this.m_btnSelectPatient.TabIndex = 14;
            this.m_btnSelectPatient.Text = "&Select ...";
            this.m_btnSelectPatient.UseVisualStyleBackColor = true;
            this.m_btnSelectPatient.Click += new System.EventHandler(this.m_btnSelectPatient_Click);
            // 
            // m_lblAttach
            // 
            this.m_lblAttach.AutoSize = true;
            this.m_lblAttach.Enabled = false;
            this.m_lblAttach.Location = new System.Drawing.Point(7, 275);
            this.m_lblAttach.Name = "m_lblAttach";
            this.m_lblAttach.Size = new System.Drawing.Size(41, 13);
            this.m_lblAttach.TabIndex = 15;
            this.m_lblAttach.Text = "Attach:";
            this.m_lblAttach.Visible = false;
            // 
            // m_cboAttach
            // 
            this.m_cboAttach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_cboAttach.Enabled = false;
            this.m_cboAttach.FormattingEnabled = true;
            this.m_cboAttach.Location = new System.Drawing.Point(76, 271);
            this.m_cboAttach.Name = "m_cboAttach";
            this.m_cboAttach.Size = new System.Drawing.Size(94, 21);
            this.m_cboAttach.TabIndex = 16;
            this.m_cboAttach.Visible = false;
            // 
            // label1
            // 
            this.label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label1.Location = new System.Drawing.Point(10, 298);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(311, 2);
            this.label1.TabIndex = 17;
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(246, 307);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(75, 23);
            this.m_btnCancel.TabIndex = 18;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            // 
            // m_btnAdd
            // 
            this.m_btnAdd.Enabled = false;
            this.m_btnAdd.Location = new System.Drawing.Point(165, 307);
            this.m_btnAdd.Name = "m_btnAdd";
            this.m_btnAdd.Size = new System.Drawing.Size(75, 23);
            this.m_btnAdd.TabIndex = 19;
            this.m_btnAdd.Text = "&Add";
            this.m_btnAdd.UseVisualStyleBackColor = true;
            this.m_btnAdd.Click += new System.EventHandler(this.m_btnAdd_Click);
            // 
            // frmNewTask
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(328, 339);
            this.ControlBox = false;
            this.Controls.Add(this.m_btnAdd);
            this.Controls.Add(this.m_btnCancel);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.m_cboAttach);
            this.Controls.Add(this.m_lblAttach);
            this.Controls.Add(this.m_btnSelectPatient);
            this.Controls.Add(this.m_txtPatient);
            this.Controls.Add(this.m_lblPatient);
            this.Controls.Add(this.m_lblHR);
            this.Controls.Add(this.m_btnAssignTo);
            this.Controls.Add(this.m_txtAssignedTo);
            this.Controls.Add(this.m_lblAssigned);
            this.Controls.Add(this.m_txtDescription);
            this.Controls.Add(this.m_lblDescription);
            this.Controls.Add(this.m_txtSubject);
            this.Controls.Add(this.m_lblSubject);
            this.Controls.Add(this.m_cboPriority);
            this.Controls.Add(this.m_lblPriority);
            this.Controls.Add(this.m_dtDate);
            this.Controls.Add(this.m_lblDate);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmNewTask";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "New Task";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion // Component Designer generated code
    }
}
