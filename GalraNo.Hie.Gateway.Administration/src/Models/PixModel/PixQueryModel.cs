/*
 * Configuration model for a PIX query endpoint: a required URI that is validated twice, plus a
 * security section rendered by the Security editor template.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Validators;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    public class PixQueryModel
    {
        [Required]
        [Display(Name = "PIX URL", Description = "The URL of the Patient Identity Cross-Reference Query operation")]
        [RegularExpression(@"^(((ht|f)tp(s?))|(net.msmq))\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)([a-zA-Z0-9\-\.\?\,\'\/\\\+&amp;%\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        [DataMember]
        [UriValidator]
        public Uri PixQueryUri { get; set; }

        [UIHint("Security")]
        [DataMember]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        public SecurityElementModel Security { get; set; }
    }
}
