/*
 * Header model for the gateway configuration page: a required discovery service URL checked by
 * both the UriValidator and the URL regular expression, which admits http, https, ftp, ftps and
 * net.msmq schemes, plus a gateway version shown read-only.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Configuration.Validators;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class HieConfigHeader
    {
        [Display(Name = "HieGateway Discovery Service URL",
            Description = "Hie Gateway Discovery Service URL")]
        [Required]
        [UriValidator]
        [RegularExpression("^(((ht|f)tp(s?))|(net.msmq))\\:\\/\\/[0-9a-zA-Z]([-.\\w]*[0-9a-zA-Z])*(:(0-9)*)*(\\/?)([a-zA-Z0-9\\-\\.\\?\\,\\'\\/\\\\\\+&amp;%\\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        public Uri DiscoveryServiceUrl { get; set; }

        [Display(Name = "HieGateway Version",
            Description = "Hie Gateway Version")]
        [ReadOnly(true)]
        [UIHint("ReadOnly")]
        public string HieGatewayVersion { get; set; }
    }
}
