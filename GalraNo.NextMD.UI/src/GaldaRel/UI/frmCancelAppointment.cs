/*
 * Asks the user to pick a cancellation reason and, on Yes, cancels one appointment through
 * ModelApptCancelReasons. The caller must call LoadData with the practice and appointment ids
 * first, because it builds session globals and the model, which receives this form through
 * ICancelationReasons. That interface's ReasonsList setter fills the combo box. The dialog ends
 * with DialogResult.Yes after a successful cancellation, or with No when the user declines.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Models;

namespace GalraNo.GaldaRel.UI 
{
	/// <summary>
	/// Asks for a cancellation reason and cancels an existing appointment.
	/// </summary>
    internal class frmCancelAppointment : FormBase, ICancelationReasons 
	{
        private ModelApptCancelReasons m_aptCancelModel;
        /// <summary>
        /// These ids stay null until LoadData runs. The reason id is written only by the Yes
        /// handler.
        /// </summary>
        private string m_EPMAppointmentId = null;
        private string m_NXPracticeId = null;
        private string m_ReasonId = null;

        private System.ComponentModel.IContainer components;
        private Button m_btnBookNew;
        private Button m_btnCancel;
        private Label m_lblHeading;
        private Label label2;
        private ComboBox m_cboCancellationReasons;

        /// <summary>
        /// Default Constructor
        /// </summary>
        public frmCancelAppointment()
        {
			InitializeComponent();
		}
        /// <summary>
        /// Loads the form with the incoming appointment details
        /// </summary>
        /// <param name="practiceId"></param>
        /// <param name="appointmentId"></param>
        public void LoadData(string practiceId, string appointmentId)
        {
            m_NXPracticeId = practiceId;
            m_EPMAppointmentId = appointmentId;

            // Copies the current practice and user from Session into a fresh globals object. That
            // object is passed by ref to the model constructor.
            GaldaRelSessionGlobals globals = new GaldaRelSessionGlobals();
            globals.CurrentPractice = Session.CurrentPractice;
            globals.CurrentUser = Session.CurrentUser;
            m_aptCancelModel = new ModelApptCancelReasons(this, ref globals);}
     
        #region Property implementations
        public string NXPracticeId
        {
            get { return m_NXPracticeId; }
        }

        public string AppointmentID
        {
            get { return m_EPMAppointmentId; }
        }

        public GalraNo.GaldaRel.Contracts.ApptCancelReason[] ReasonsList
        {
            set 
            { 
                // Both branches give the combo box the same value, so a null simply clears its
                // items.
                if(value != null)
                    m_cboCancellationReasons.DataSource = value;
                else
                    m_cboCancellationReasons.DataSource = null;
            }
        }

        public EventCancelSingleAppointment OnCancelAppointment
        {
            set { }
        }
        #endregion
	


        private void m_btnBookNew_Click(object sender, EventArgs e)
        {
            // With no reason selected the click does nothing and the dialog stays open.
            if (m_cboCancellationReasons.SelectedItem != null)
            {
                // The selected item is an ApptCancelReason, and its Id, read through
                // NGWebNameValuePair, is the reason sent to the model.
                m_ReasonId = ((GalraNo.GaldaRel.Core.NGWebNameValuePair)(((GalraNo.GaldaRel.Contracts.ApptCancelReason)m_cboCancellationReasons.SelectedItem))).Id;
                                                                       
                                                                      
                
              // Sends the appointment id from LoadData, the chosen reason id and the current user
              // id. A false result leaves the form open for another try.
              bool result = m_aptCancelModel.CancelAppointment(m_EPMAppointmentId, m_ReasonId, Session.CurrentUserId);
              if (result)
              {
                  this.DialogResult = DialogResult.Yes;
                  this.Close();
              }
            }
        }

        private void m_btnCancel_Click(object sender, EventArgs e)
        {
            // The buttons carry no DialogResult of their own, so each handler sets one before
            // closing.
            this.DialogResult = DialogResult.No;
            this.Close();
        }   

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.m_btnBookNew = new Button();
            this.m_btnCancel = new Button();
            this.m_lblHeading = new Label();
            this.label2 = new Label();
            this.m_cboCancellationReasons = new ComboBox();
            this.SuspendLayout();
            // 
            // m_btnBookNew
            // 
            this.m_btnBookNew.Location = new Point(228, 174);
            this.m_btnBookNew.Name = "m_btnBookNew";
            this.m_btnBookNew.Size = new Size(75, 23);
            this.m_btnBookNew.TabIndex = 0;
            this.m_btnBookNew.Text = "Yes";
            this.m_btnBookNew.UseVisualStyleBackColor = true;
            this.m_btnBookNew.Click += new EventHandler(this.m_btnBookNew_Click);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Location = new Point(309, 174);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new Size(75, 23);
            this.m_btnCancel.TabIndex = 1;
            this.m_btnCancel.Text = "No";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new EventHandler(this.m_btnCancel_Click);
            // 
            // m_lblHeading
            // 
            this.m_lblHeading.AutoSize = true;
            this.m_lblHeading.Location = new Point(12, 9);
            this.m_lblHeading.Name = "m_lblHeading";
            this.m_lblHeading.Size = new Size(372, 52);
            this.m_lblHeading.TabIndex = 2;
            this.m_lblHeading.Text = "Do you want to cancel the existing appointment and book new appointment? \r\n\r\nTo cancel the existing appointment, select a cancellation reason and \r\nclick on Yes button to book a new appointment.";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(12, 107);
            this.label2.Name = "label2";
            this.label2.Size = new Size(105, 13);
            this.label2.TabIndex = 3;
            this.label2.Text = "Cancellation Reason";
            // 
            // m_cboCancellationReasons
            // 
            this.m_cboCancellationReasons.DropDownStyle = ComboBoxStyle.DropDownList;
            this.m_cboCancellationReasons.FormattingEnabled = true;
            this.m_cboCancellationReasons.Location = new Point(123, 104);
            this.m_cboCancellationReasons.Name = "m_cboCancellationReasons";
            this.m_cboCancellationReasons.Size = new Size(261, 21);
            this.m_cboCancellationReasons.TabIndex = 4;
            // 
            // frmCancelAppointment
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(393, 212);
            this.Controls.Add(this.m_cboCancellationReasons);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.m_lblHeading);
            this.Controls.Add(this.m_btnCancel);
            this.Controls.Add(this.m_btnBookNew);
            this.Name = "frmCancelAppointment";
            this.Text = "Cancel Appointment";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
	}
}
