/*
 * View model for the PIX v3 configuration. It groups application info, the message header, the
 * patient feed, PIX query and PDQ endpoints, the audit switch, and the SAML and custom SOAP header
 * sections. AutoMapperConfig maps it to and from the PixV3 contract.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    public class PixV3Model
    {
        [DataMember]
        [Required]
        [Display(Name = "Application information", Description = "Applications information section")]
        public ApplicationInfoModel ApplicationInfo { get; set; }

        [DataMember]
        [Display(Name = "Message Header", Description = "Message header information section")]
        [Required]
        public MessageHeaderModel MessageHeader { get; set; }

        /// <summary>
        /// Patient feed, PIX query and PDQ have no Required attribute, unlike the application info,
        /// message header, SAML and SOAP header sections.
        /// </summary>
        [Display(Name = "PatientFeed", Description = "Configure the patient feed ")]
        [DataMember]
        public PatientFeedModel PatientFeed { get; set; }

        [Display(Name = "PIXQuery", Description = "Configure the pix query")]
        [DataMember]
        public PixQueryModel PixQuery { get; set; }

        [Display(Name = "PDQ", Description = "Configure the pdq")]
        [DataMember]
        public PdqModel Pdq { get; set; }

        [Display(Name = "Use Audit", Description = "Enables/Disables generating audit messages for patient services operations.")]
        [Required]
        [DataMember]
        public bool UseAudit { get; set; }

        [DataMember]
        [UIHint("Saml")]
        [Display(Name = "SAML", Description = "Configuration for Saml security header.")]
        [Required]
        public SamlModel Saml { get; set; }

        /// <summary>
        /// Named differently from the contract's CustomSoapHeader, which is why AutoMapperConfig
        /// pairs the two explicitly.
        /// </summary>
        [Display(Name = "Custom SOAP Header", Description = "Configuration for custom SOAP Header.")]
        [Required]
        [DataMember]
        public CustomSoapHeaderModel CustomSoapHeaderModel { get; set; }
    }
}
