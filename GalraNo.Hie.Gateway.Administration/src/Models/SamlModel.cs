/*
 * SAML security header settings, serialized as a data contract with an empty namespace. Under that
 * contract only DataMember properties are written, so the certificate dropdown list and the hidden
 * certificate name stay out of the serialized form.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.Configuration;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    [DataContract(Namespace = "")]
    public class SamlModel
    {
        [Required]
        [Display(Name = "Sign SAML security header", Description = "If set to true, will provide the signature with the SAML message")]
        [DataMember]
        public bool IncludeSignature { get; set; }

        [DataMember]
        [Display(Name = "Use SAML", Description = "Indicates whether or not to use SAML")]
        [Required]
        public bool Enabled { get; set; }

        [DataMember]
        [Display(Name = "Lifetime Duration", Description = "Indicates the time in seconds before security header will be expired")]
        [RegularExpression("^\\d*$", ErrorMessage = "Please enter positive integer value")]
        public int LifetimeDuration { get; set; }

        /// <summary>
        /// Feeds the certificate dropdown; the name itself sits in the hidden CertificateName field
        /// below.
        /// </summary>
        [Display(Name = "Certificate Name", Description = "The name of the x509 certificate")]
        public SelectedItemList CertificateList { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public string CertificateName { get; set; }

        [DataMember]
        [Display(Name = "SAML Spec", Description = "Specification to follow.")]
        public SamlSpec SamlSpec { get; set; }

        [DataMember]
        [Display(Name = "User RHIO", Description = "The name of the RHIO.")]
        public string UserRhio { get; set; }

        [Display(Name = "User Category",
            Description = "User Category.")]
        [DataMember]
        public CodeDto UserCategory { get; set; }
    }
}
