/*
 * Contract for the certificate list and editor. Selection, addition and save each have their own
 * delegate. Eight field-level changes share EventOnSingleCertificateNodeUpdated: name, P12 file,
 * P12 password, PEM file, user name, password, purpose and deletion. The event a handler is
 * attached to is therefore what says what val holds. Certificate details, including start and end
 * dates, are pushed in as strings.
 */
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{    
    public interface IPresenterCertificateMaster : IPresenterMessage
    {
        event EventOnCertificateNodeSelected OnCertificateNodeSelected;
        event EventOnCertificateNodeAdded OnCertificateNodeAdded;
        event EventOnCertificateNodeSaved OnCertificateNodeSaved;
        event EventOnSingleCertificateNodeUpdated OnCertificateNameChanged;
        event EventOnSingleCertificateNodeUpdated OnCertificateP12FileAdded;
        event EventOnSingleCertificateNodeUpdated OnCertificateP12PasswordChanged;
        event EventOnSingleCertificateNodeUpdated OnCertificatePEMFileAdded; 
        event EventOnSingleCertificateNodeUpdated OnUserNameChanged;
        event EventOnSingleCertificateNodeUpdated OnPasswordChanged;
        event EventOnSingleCertificateNodeUpdated OnCertificateDeleted;
        event EventOnSingleCertificateNodeUpdated OnCertificatePurposeChanged;

        List<CertificateEntity> Certificates { set; }
        /// <summary>
        /// CurrentNode is the only member here that can be read back; every other property is
        /// set-only.
        /// </summary>
        CertificateEntity CurrentNode { get; set; }
        string CertificateName { set; }
        string CertificateInstallPassword { set; }
        string CertificateFileName { set; }
        string CertificateRawData { set; }
        string CertificatePemFileName { set; }
        string CertificatePemRawData { set; }
        string CertificateStartDate { set; }
        string CertificateEndDate { set; }
        string UserName { set; }
        string Password { set; }
        CertificatePurpose CertPurpose { set;}
        string CurrentStatus { set; }
    }
}
