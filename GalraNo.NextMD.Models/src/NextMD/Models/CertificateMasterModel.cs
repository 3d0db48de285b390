/*
 * Keeps the certificates of the session's current practice and keeps them in step with a
 * certificate-editing presenter. The constructor attaches a handler to each presenter event, loads
 * the certificates through a CertificateManager, marks each one clean and hands the list to the
 * presenter. Most edit handlers only set the model's dirty flag and status text. Adding appends to
 * the list, selecting copies a certificate's fields into the presenter and decrypts the stored
 * credentials, and saving sends the whole list to the manager, showing its validation errors if
 * the save fails.
 */
using System;
using System.Collections.Generic;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;

namespace GalraNo.NextMD.Models
{
    public class CertificateMasterModel : DataModelBase
    {
        /// <summary>
        /// Both the source of the events handled below and the target that every result is written
        /// to.
        /// </summary>
        private IPresenterCertificateMaster m_Presenter;
        private ICertificateManager m_Manager;

        /// <summary>
        /// The working list: it is loaded once in the constructor, grows through the add handler
        /// and is passed whole to the manager on save.
        /// </summary>
        private List<CertificateEntity> m_Certificates;

        /// <summary>
        /// Model-level unsaved-changes flag, separate from each entity's IsDirty. Every edit
        /// handler sets it, and only a successful save clears it.
        /// </summary>
        private bool m_IsDirty;

        public CertificateMasterModel(IPresenterCertificateMaster presenter, ref NextMDSessionGlobals session )
            : base(ref session)
        {
            m_Presenter = presenter;

            // Several distinct events share the EventOnSingleCertificateNodeUpdated signature (an
            // entity plus a string value), so each one is routed to its own handler by name.
            m_Presenter.OnCertificateNodeSelected +=
                new EventOnCertificateNodeSelected(m_Presenter_OnCertificateNodeSelected);

            m_Presenter.OnCertificateNodeSaved +=
                new EventOnCertificateNodeSaved(m_Presenter_OnCertificateNodeSaved);

            m_Presenter.OnCertificateP12FileAdded +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnCertificateP12FileAdded);

            m_Presenter.OnCertificateP12PasswordChanged +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnCertificateP12PasswordChanged);

            m_Presenter.OnCertificatePEMFileAdded +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnCertificatePEMFileAdded);

            m_Presenter.OnPasswordChanged +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnPasswordChanged);

            m_Presenter.OnUserNameChanged +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnUserNameChanged);

            m_Presenter.OnCertificateNodeAdded +=
                new EventOnCertificateNodeAdded(m_Presenter_OnCertificateNodeAdded);

            m_Presenter.OnCertificateNameChanged +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnCertificateNameChanged);

            m_Presenter.OnCertificateDeleted +=
                new EventOnSingleCertificateNodeUpdated(m_Presenter_OnCertificateDeleted);

            m_Presenter.OnCertificatePurposeChanged += new 
                EventOnSingleCertificateNodeUpdated(m_Presenter_OnCertificatePurposeChanged);

            // The fetch reads CurrentPractice.Id from the session cast to NextMDSessionGlobals, so
            // a current practice must be set before this model is built.
            m_Manager = new CertificateManager(session);
            m_Certificates = new List<CertificateEntity>(
                m_Manager.FetchCertificate(((NextMDSessionGlobals)Session).CurrentPractice.Id));

            // Each loaded entity's IsDirty is reset to false, so the list starts with every entity
            // marked unchanged.
            foreach (CertificateEntity crt in m_Certificates)
                crt.IsDirty = false;

            m_Presenter.Certificates = m_Certificates;
        }

        /// <summary>
        /// Ignores both arguments. Because the flag was set on the line before, the ternary always
        /// yields "There are unsaved changes"; the same holds in each handler below that follows
        /// this pattern.
        /// </summary>
        private void m_Presenter_OnCertificatePurposeChanged(CertificateEntity cert, string val)
        {
            m_IsDirty = true;
            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
        }

        private void m_Presenter_OnCertificateDeleted(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// Besides marking the model dirty, it gives the same list to the presenter again and makes
        /// the renamed entity the current node.
        /// </summary>
        private void m_Presenter_OnCertificateNameChanged(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.Certificates = m_Certificates;
            m_Presenter.CurrentNode = cert;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";

        }

        private void m_Presenter_OnUserNameChanged(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";

        }

        private void m_Presenter_OnPasswordChanged(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";

        }

        private void m_Presenter_OnCertificatePEMFileAdded(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";

        }

        private void m_Presenter_OnCertificateP12PasswordChanged(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";

        }

        private void m_Presenter_OnCertificateP12FileAdded(CertificateEntity cert, string val)
        {
            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// A null entity is ignored and does not mark the model dirty. Otherwise the entity is
        /// appended without a duplicate check and becomes the current node.
        /// </summary>
        private void m_Presenter_OnCertificateNodeAdded(CertificateEntity cert)
        {
            if (cert == null)
                return;

            m_Certificates.Add(cert);

            m_Presenter.Certificates = m_Certificates;
            m_Presenter.CurrentNode = cert;

            m_IsDirty = true;

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";

        }

        /// <summary>
        /// An empty list only shows "There are no changes" and skips the manager, even if m_IsDirty
        /// is set. A non-empty list is always sent in full, changed or not.
        /// </summary>
        private void m_Presenter_OnCertificateNodeSaved()
        {
            if (m_Certificates.Count <= 0)
            {
                m_Presenter.ShowMessage("There are no changes");
                return;
            }

            if (m_Manager.SaveCertificate(m_Certificates))
            {
                // After a successful save the flag is cleared, so the status becomes "Ready".
                m_IsDirty = false;
                m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
                m_Presenter.ShowMessage("The changes have been saved successfully");
            }
            else
            {
                // Errors are read from the manager after the failed call. m_IsDirty and the status
                // text stay as they were, so the changes still show as unsaved.
                ValidationErrorsCollection errors = m_Manager.GetValidationErrors();

                m_Presenter.showErrorMessages(errors);
            }
        }

        /// <summary>
        /// A null selection is ignored. Otherwise every field shown for the certificate is
        /// overwritten, so values from the previous selection do not carry over.
        /// </summary>
        private void m_Presenter_OnCertificateNodeSelected(CertificateEntity cert)
        {
            if (cert == null)
                return;

            m_Presenter.CurrentNode = cert;

            m_Presenter.CertificateName = cert.Name;

            // The install password and Password are decrypted with the password key and UserName
            // with the user key. A null or empty stored value becomes an empty string and is not
            // decrypted.
            if (!string.IsNullOrEmpty(cert.CertInstallPwd))
                m_Presenter.CertificateInstallPassword =
                    GalraNo.Core.Cryptography.NGEncrypt.DecryptBlowfish(cert.CertInstallPwd,
                                                GalraNo.Core.Cryptography.NGEncrypt.sNG_PASSWORD_KEY);
            else
                m_Presenter.CertificateInstallPassword = string.Empty;
                    

            m_Presenter.CertificateFileName = cert.CertFileName;
            m_Presenter.CertificateRawData = cert.CertRawData;

            m_Presenter.CertificatePemFileName = cert.CertPemFileName;
            m_Presenter.CertificatePemRawData = cert.CertPemRawData;

            // The dates are nullable. They appear in the current culture's short date format, or
            // as empty text when absent.
            if (cert.CertStartDate != null)
                m_Presenter.CertificateStartDate = cert.CertStartDate.Value.ToShortDateString();
            else
                m_Presenter.CertificateStartDate = string.Empty;

            if (cert.CertExpDate != null)
                m_Presenter.CertificateEndDate = cert.CertExpDate.Value.ToShortDateString();
            else
                m_Presenter.CertificateEndDate = string.Empty;

            if (!string.IsNullOrEmpty(cert.UserName))
                m_Presenter.UserName = 
                    GalraNo.Core.Cryptography.NGEncrypt.DecryptBlowfish(cert.UserName,
                            GalraNo.Core.Cryptography.NGEncrypt.sNG_USER_KEY);
            else
                m_Presenter.UserName = string.Empty;

            if (!string.IsNullOrEmpty(cert.Password))
                m_Presenter.Password =
                    GalraNo.Core.Cryptography.NGEncrypt.DecryptBlowfish(cert.Password,
                            GalraNo.Core.Cryptography.NGEncrypt.sNG_PASSWORD_KEY);
            else
                m_Presenter.Password = string.Empty;

            // The purpose is copied as stored, with no conversion.
            m_Presenter.CertPurpose = cert.CertPurpose;
        }

    }


}
