/*
 * View model for the PDQ endpoint, holding a required URL and optional security settings.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Validators;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    public class PdqModel
    {
        /// <summary>
        /// The URL must pass both the regular expression, which allows the http, https, ftp, ftps
        /// and net.msmq schemes, and UriValidator.
        /// </summary>
        [DataMember]
        [Display(Name = "PDQ URL", Description = "The URL of the Patient Demographics Query operation")]
        [Required]
        [RegularExpression(@"^(((ht|f)tp(s?))|(net.msmq))\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)([a-zA-Z0-9\-\.\?\,\'\/\\\+&amp;%\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        [UriValidator]
        public Uri PdqUri { get; set; }

        [DataMember]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [UIHint("Security")]
        public SecurityElementModel Security { get; set; }
    }
}
