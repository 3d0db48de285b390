/*
 * Certificate settings with cross-field checks: attributes require a certificate name and remote
 * details, and Validate adds rules that apply only when VerifyRemoteCertificate is on, which the
 * constructor sets as the starting value.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{

    public class SecurityElementModel : IValidatableObject
    {
        [Required(ErrorMessage = "Please select a certificate.")]
        [UIHint("SecurityCertificateDropdown")]
        [Display(Name = "Private Certificate", Description = "The name of the x509 certificate")]
        public string CertificateName { get; set; }

        [Required]
        [Display(Name = "Verify Remote Certificate", Description = "Check this to verify remote certificate details")]
        public bool VerifyRemoteCertificate { get; set; }

        [Display(Name = "Remote Certificate Details", Description = "Configure remote certificate details")]
        [Required]
        [UIHint("RemoteCertificateDetails")]
        public RemoteCertificateDetailsModel RemoteCertificateDetails { get; set; }

        /// <summary>
        /// Reads RemoteCertificateDetails only when VerifyRemoteCertificate is true, so it must be
        /// non-null in that case. Example: verify on, IssuerName empty, TargetCn set,
        /// BypassThumbprintValidation false and Thumprint null yield the issuer and thumbprint
        /// messages. The results name no member, so they are model-level errors.
        /// </summary>
        public IEnumerable<ValidationResult> Validate(ValidationContext validationContext)
        {
            if (VerifyRemoteCertificate && string.IsNullOrEmpty(RemoteCertificateDetails.IssuerName))
            {
                yield return new ValidationResult(" Issuer Name is required.");
            }
            if (VerifyRemoteCertificate && string.IsNullOrEmpty(RemoteCertificateDetails.TargetCn))
            {
                yield return new ValidationResult(" Certificate CN Name is required.");
            }

            if (VerifyRemoteCertificate && !RemoteCertificateDetails.BypassThumbprintValidation && (string.IsNullOrEmpty(RemoteCertificateDetails.Thumprint)))
            {
                yield return new ValidationResult(" Thumprint is required.");
            }

        }

        public SecurityElementModel()
        {
            VerifyRemoteCertificate = true;
        }
    }
}
