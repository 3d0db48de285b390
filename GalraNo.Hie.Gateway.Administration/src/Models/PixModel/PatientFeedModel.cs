/*
 * PIX patient feed settings: the registration endpoint URI, required and checked by both the
 * UriValidator and the URL regular expression, and a security section rendered with the Security
 * editor template.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Validators;

namespace GalraNo.Hie.Gateway.Administration.Models.PixModel
{
    public class PatientFeedModel
    {
        [DataMember]
        [Display(Name = "Patient Registration URL",
            Description = "The URL of the Patient Registration operation")]
        [UriValidator]
        [RegularExpression("^(((ht|f)tp(s?))|(net.msmq))\\:\\/\\/[0-9a-zA-Z]([-.\\w]*[0-9a-zA-Z])*(:(0-9)*)*(\\/?)([a-zA-Z0-9\\-\\.\\?\\,\\'\\/\\\\\\+&amp;%\\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        [Required]
        public Uri PatientFeedUri { get; set; }

        /// <summary>
        /// Not marked Required, so a null security section passes validation.
        /// </summary>
        [DataMember]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [UIHint("Security")]
        public SecurityElementModel Security { get; set; }
    }
}
