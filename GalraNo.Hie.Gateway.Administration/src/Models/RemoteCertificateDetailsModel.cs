/*
 * Describes a remote certificate by issuer name, CN and thumbprint, with a flag to bypass
 * thumbprint validation. No property carries a validation attribute, so any field may be left
 * empty, and the Display attributes only supply labels and descriptions for the form.
 */
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class RemoteCertificateDetailsModel
    {
        [Display(Name = "Issuer Name",
            Description = "Certificate issuer name")]
        public string IssuerName { get; set; }

        [Display(Name = "Certificate CN Name",
            Description = "The certificate name (CN) of the remote certificate")]
        public string TargetCn { get; set; }

        [Display(Name = "Thumbprint",
            Description = "Certificate thumbprint")]
        public string Thumprint { get; set; }

        [Display(Name = "Bypass Thumbprint Validation",
            Description = "check this to bypass thumbprint validation")]
        public bool BypassThumbprintValidation { get; set; }
    }
}
