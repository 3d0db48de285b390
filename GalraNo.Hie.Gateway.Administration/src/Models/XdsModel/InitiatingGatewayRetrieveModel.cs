/*
 * View model for the XDS initiating gateway used by retrieve transactions, holding a required URL
 * and optional security settings.
 */
using GalraNo.Hie.Gateway.Administration.Core.CustomAttribute;
using GalraNo.Hie.Configuration.Validators;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    /// <summary>
    /// The URL must match the scheme regular expression and also pass UriValidator; both checks
    /// run.
    /// </summary>
    public class InitiatingGatewayRetrieveModel
    {
        #region Properties
        /// <summary>
        /// Gets or sets the InitiatingGatewayRetrieveUri.
        /// </summary>
        /// <value>The InitiatingGatewayRetrieveUri.</value>
        [DataMember]
        [Display(Name = "Initiating Gateway Retrieve URL", Description = "URL of the XDS Gateway to use for Retrieve transactions.")]
        [Required]
        [RegularExpression(@"^(((ht|f)tp(s?))|(net.msmq))\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)([a-zA-Z0-9\-\.\?\,\'\/\\\+&amp;%\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        [UriValidator]
        public Uri InitiatingGatewayRetrieveUri { get; set; }

        /// <summary>
        /// Security also carries ClientIdentifier and, unlike the URL, has no DataMember.
        /// </summary>
        [ClientIdentifier]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [UIHint("Security")]
        public SecurityElementModel Security { get; set; }

        #endregion Properties
    }
}
