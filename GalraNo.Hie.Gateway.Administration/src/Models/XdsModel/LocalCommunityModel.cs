/*
 * Local-community XDS settings: a required registry URI checked by the UriValidator and the URL
 * regular expression, an optional security section, and the list of known repositories to retrieve
 * documents from.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using System.Web.Mvc;
using GalraNo.Hie.Configuration.Validators;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    public class LocalCommunityModel
    {
        [DataMember]
        [Display(Name = "XDS Registry URL", Description = "The URL of the registry endpoint.")]
        [UriValidator]
        [RegularExpression("^(((ht|f)tp(s?))|(net.msmq))\\:\\/\\/[0-9a-zA-Z]([-.\\w]*[0-9a-zA-Z])*(:(0-9)*)*(\\/?)([a-zA-Z0-9\\-\\.\\?\\,\\'\\/\\\\\\+&amp;%\\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]
        [Required]
        public Uri RegistryUri { get; set; }

        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [UIHint("Security")]
        [DataMember]
        public SecurityElementModel Security { get; set; }

        /// <summary>
        /// AdditionalMetadata hands the view a TemplateName of Repository; Required fails only on a
        /// null list, so an empty list passes.
        /// </summary>
        [DataMember]
        [Display(Name = "XDS Repositories", Description = "XDS document repositories to retrieve documents from.")]
        [AdditionalMetadata("TemplateName", "Repository")]
        [Required]
        public List<RepositoryModel> Repositories { get; set; }
    }
}
