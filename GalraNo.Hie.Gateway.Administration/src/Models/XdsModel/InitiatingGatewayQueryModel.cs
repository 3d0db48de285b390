/*
 * Settings for querying through an XDS initiating gateway: a required endpoint URI checked by the
 * UriValidator and the URL regular expression, and a security section rendered with the Security
 * template and marked with ClientIdentifier.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Validators;
using GalraNo.Hie.Gateway.Administration.Core.CustomAttribute;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    public class InitiatingGatewayQueryModel
    {
        [DataMember]
        [Display(Name = "Initiating Gateway Query URL", Description = "URL of the XDS Gateway to use for Query transactions.")]
        [UriValidator]
        [RegularExpression("^(((ht|f)tp(s?))|(net.msmq))\\:\\/\\/[0-9a-zA-Z]([-.\\w]*[0-9a-zA-Z])*(:(0-9)*)*(\\/?)([a-zA-Z0-9\\-\\.\\?\\,\\'\\/\\\\\\+&amp;%\\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        [Required]
        public Uri InitiatingGatewayQueryUri { get; set; }

        /// <summary>
        /// Not marked Required, so a null security section passes validation.
        /// </summary>
        [DataMember]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [UIHint("Security")]
        [ClientIdentifier]
        public SecurityElementModel Security { get; set; }
    }
}
