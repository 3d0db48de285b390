/*
 * View model for the XDS publishing repository endpoint. It holds a required URL, which must
 * satisfy both UriValidator and the scheme regular expression, plus optional security settings
 * edited through the Security template.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Validators;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    /// <summary>
    /// The class-level DisplayName and Description attach a title and a description to the whole
    /// model as type metadata. The accepted URL schemes are http, https, ftp, ftps and net.msmq.
    /// </summary>
    [DisplayName("XDS Service")]
    [Description("This service provides support for Cross Document Sharing (XDS).  Clinical document retrieval and publishing services.")]
    public class PublishingRepositoryModel
    {
        #region Properties

        /// <summary>
        /// Gets or sets the PublishingRepositoryUri.
        /// </summary>
        /// <value>The PublishingRepositoryUri.</value>
        [DataMember]
        [Required]
        [Display(Name = "Publishing Repository URL", Description = "URL of the publishing repository.")]
        [UriValidator]
        [RegularExpression(@"^(((ht|f)tp(s?))|(net.msmq))\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)([a-zA-Z0-9\-\.\?\,\'\/\\\+&amp;%\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        public Uri PublishingRepositoryUri { get; set; }

        /// <summary>
        /// Gets or sets the Security.
        /// </summary>
        /// <value>The Security.</value>
        [DataMember]
        [UIHint("Security")]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        public SecurityElementModel Security { get; set; }

        #endregion Properties
    }
}
