/*
 * Links the control's certificate combo box to a CertificateMasterModel through the
 * IPresenterCertificateMaster interface, with the control itself acting as presenter.
 * PopulateCertificateData copies the current session and hands it, with this control, to a new
 * model. Of the presenter setters, only Certificates, UserName and Password change the UI; the
 * rest accept and discard their values. Picking a certificate raises OnCertificateNodeSelected and
 * stores its Id in the provider config. The new-certificate button opens a modal editor and then
 * reloads the list.
 */
using System;
using System.Collections.Generic;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Models;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.NextMD.UI.Custom_Controls.Statements
{
    internal partial class ocxPracticePaymenProviderConfig : IPresenterCertificateMaster
    {
        #region Constructor

        /// <summary>
        /// Builds the model with this control as its presenter, so the model can reach the setters
        /// below; the model object is not kept once the constructor returns.
        /// </summary>
        private void PopulateCertificateData(String practiceId)
        {
            try
            {
                // A fresh NextMDSessionGlobals is filled with the control's current practice, user
                // and enterprise and passed by ref to the model.
                NextMDSessionGlobals session = new NextMDSessionGlobals();
                session.CurrentPractice = Session.CurrentPractice;
                session.CurrentUser = Session.CurrentUser;
                session.CurrentEnterprise = Session.CurrentEnterprise;
                
                CertificateMasterModel certificateMasterModel = new CertificateMasterModel(this, ref session);
            }
            catch (Exception ex)
            {
                // Any failure while building the model is routed to the shared exception handler
                // instead of propagating to the caller.
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region IPresenterCertificateMaster methods

        public event EventOnCertificateNodeSelected OnCertificateNodeSelected;

        public event EventOnCertificateNodeAdded OnCertificateNodeAdded;

        public event EventOnCertificateNodeSaved OnCertificateNodeSaved;

        public event EventOnSingleCertificateNodeUpdated OnCertificateNameChanged;

        public event EventOnSingleCertificateNodeUpdated OnCertificateP12FileAdded;

        public event EventOnSingleCertificateNodeUpdated OnCertificateP12PasswordChanged;

        public event EventOnSingleCertificateNodeUpdated OnCertificatePEMFileAdded;

        public event EventOnSingleCertificateNodeUpdated OnUserNameChanged;

        public event EventOnSingleCertificateNodeUpdated OnPasswordChanged;

        public event EventOnSingleCertificateNodeUpdated OnCertificateDeleted;

        public event EventOnSingleCertificateNodeUpdated OnCertificatePurposeChanged;

        /// <summary>
        /// Replaces the combo box contents with the given list, showing each entry's Name and
        /// keying it by Id; a null list makes the foreach throw after the box has already been
        /// cleared.
        /// </summary>
        public List<CertificateEntity> Certificates { set
        {
            m_cboCertificate.Items.Clear();
            m_cboCertificate.DisplayMember = "Name";
            m_cboCertificate.ValueMember = "Id";
            foreach (var item in value)
            {
                m_cboCertificate.Items.Add(item);
            }
        } }

        public CertificateEntity CurrentNode
        {
            get { return (CertificateEntity)m_cboCertificate.SelectedItem; }
            set
            {
            }
        }

        public string CertificateName { set { ; } }

        public string CertificateInstallPassword { set { ; } }
        
        public string CertificateFileName { set { ; } }
        
        public string CertificateRawData { set { ; } }

        public string CertificatePemFileName { set { ; } }
        
        public string CertificatePemRawData { set { ; } }
        
        public string CertificateStartDate { set { ; } }
        
        public string CertificateEndDate { set { ; } }

        /// <summary>
        /// Writes the same value into both the merchant-account box and the third attribute box;
        /// outside loading, their TextChanged handlers copy it into MerchantAccountNumber and
        /// Attribute3 of the config.
        /// </summary>
        public string UserName { 
            set 
            {
                txtMerchantAccount.Text = value;
                m_txtAttribute3.Text = value;
            }
        }

        /// <summary>
        /// Goes into the fourth attribute box, whose TextChanged handler, when not loading, stores
        /// it as Attribute4 and schedules a DataChanged notification.
        /// </summary>
        public string Password { set { m_txtAttribute4.Text = value; } }

        public CertificatePurpose CertPurpose { set { ; } }

        public string CurrentStatus { set { ; } }

        #endregion end  IPresenterCertificateMaster methods

        #region IPresenterMessage methods
        public void ShowMessage(string msg)
        {
        }

        public bool ShowYesNoMessage(string msg)
        {
            return true;
        }

        public void showErrorMessages(ValidationErrorsCollection errors)
        {
        }

        #endregion

        /// <summary>
        /// Skipped while PopulateWithData fills the controls, so selecting the stored certificate
        /// during loading neither raises the event nor rewrites CertificateId.
        /// </summary>
        private void m_cboCertificate_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (m_IsLoading)
                return;
            var cert = (CertificateEntity)this.m_cboCertificate.SelectedItem;
            if (OnCertificateNodeSelected != null)
                OnCertificateNodeSelected(cert);
            // Keeps the config pointed at the chosen certificate; for example, picking an entry
            // with Id 7 sets PaymentProviderConfig.CertificateId to 7.
            this.m_DataModel.PaymentProviderConfig.CertificateId = cert.Id;
        }

        /// <summary>
        /// Opens the certificate editor modally; the finally block reloads the certificate list
        /// whether the form opened, was not created, or threw.
        /// </summary>
        private void m_btnNewCertificate_Click(object sender, EventArgs e)
        {
            try
            {
                // The form comes from the service factory and is disposed by the using block after
                // the modal dialog closes.
                using (var form = ((INextMDFactory)this.NextMDServices).CreateInstance<frmCertificates>())
                {
                    if (form != null)
                        WinFormsUtility.ShowFormModal(form);
                }
            }
            finally
            {
                // Runs without setting m_IsLoading, so selection changes caused by the refill
                // reach m_cboCertificate_SelectedIndexChanged.
                PopulateCertificateData(m_DataModel.CurrentPractice.Id);
            }
        }
    }
}
