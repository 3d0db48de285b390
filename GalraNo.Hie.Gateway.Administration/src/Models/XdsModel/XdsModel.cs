/*
 * Top-level XDS service configuration: a publishing repository, a required mode, cross-community
 * and local-community sections, SAML settings, an audit switch, an on-demand source, a custom SOAP
 * header and a hidden skip flag. The type carries DependencyValidation along with the display name
 * and description that present the service.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Attributes;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    [DependencyValidation]
    [DisplayName("XDS Service")]
    [Description(
        "This service provides support for Cross Document Sharing (XDS).  Clinical document retrieval and publishing services.")]
    public class XdsModel
    {
        [DataMember]
        [Display(Name = "Publishing Repository Configuration", Description = "Configure Publishing Repository.")]
        public PublishingRepositoryModel PublishingRepository { get; set; }

        /// <summary>
        /// The description sets the rule: CrossCommunity uses the initiating gateway section,
        /// LocalCommunity the list of known repositories.
        /// </summary>
        [DataMember]
        [Display(Name = "XDS Mode",
            Description =
                "Specify 'CrossCommunity' to use an Initiating Gateway for Query and Retrieval, or 'LocalCommunity' when specifying a list of known repositories.")]
        [Required]
        public XdsModeModel Mode { get; set; }

        /// <summary>
        /// Neither community section is marked Required, so the one the mode does not use may be
        /// null.
        /// </summary>
        [DataMember]
        [Display(Name = "Cross Community Configuration",
            Description = "Configure if using an Initiating Gateway.")]
        public CrossCommunityModel CrossCommunity { get; set; }

        [Display(Name = "Local Community Configuration",
            Description = "Configure for local community mode if not using an Initiating Gateway.")]
        [DataMember]
        public LocalCommunityModel LocalCommunity { get; set; }

        /// <summary>
        /// Rendered through the Saml editor template and must be non-null.
        /// </summary>
        [Display(Name = "SAML", Description = "Configuration for Saml security header.")]
        [UIHint("Saml")]
        [DataMember]
        [Required]
        public SamlModel Saml { get; set; }

        [DataMember]
        [Display(Name = "Use Audit", Description = "Enables/Disables generating audit messages for XDS operations.")]
        [Required]
        public bool UseAudit { get; set; }

        [Display(Name = "On-Demand Configuration",
            Description = "Configuration for On-Demand document source")]
        [DataMember]
        public OnDemandModel OnDemand { get; set; }

        [DataMember]
        [Required]
        [Display(Name = "Custom SOAP Header",
            Description = "Configuration for custom SOAP Header.")]
        public CustomSoapHeaderModel CustomSoapHeaderModel { get; set; }

        /// <summary>
        /// A blank label and the Hidden template keep this flag out of view; DataMemberAttribute is
        /// the same attribute as DataMember.
        /// </summary>
        [DisplayName(" ")]
        [DataMemberAttribute]
        [UIHint("Hidden")]
        public bool SkipConfiguration { get; set; }
    }
}
