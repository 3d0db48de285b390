/*
 * View model for an XDS repository entry: name, OID, endpoint URI and an optional security
 * section. Data annotations drive validation and labels in MVC forms, and ToString gives the name
 * with spaces replaced by underscores.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.Hie.Configuration.Validators;
using GalraNo.Hie.Gateway.Administration.Core.CustomAttribute;

namespace GalraNo.Hie.Gateway.Administration.Models.XdsModel
{
    public class RepositoryModel
    {
        [DataMember]
        [Required]
        [Display(Name = "Repository Name", Description = "The name of the repository.")]
        public String Name { get; set; }

        [Required]
        [Display(Name = "Repository OID", Description = "The Object Identifier (OID) of the repository.")]
        [DataMember]
        public String Oid { get; set; }

        /// <summary>
        /// The pattern accepts http, https, ftp, ftps or net.msmq schemes, and Required and
        /// UriValidator also apply to this property.
        /// </summary>
        [RegularExpression(@"^(((ht|f)tp(s?))|(net.msmq))\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)([a-zA-Z0-9\-\.\?\,\'\/\\\+&amp;%\$#_]*)?$", ErrorMessage = "The Url field is Invalid")]

        [DataMember]
        [Display(Name = "URL", Description = "Repository URL, secure or unsecure.")]
        [Required]
        [UriValidator]
        public Uri Uri { get; set; }

        /// <summary>
        /// UIHint selects the "Security" editor template for this nested model; it has no Required,
        /// so the section may be left empty.
        /// </summary>
        [UIHint("Security")]
        [DataMember]
        [Display(Name = "Security", Description = "Configure this section if the transactions need to be secure")]
        [ClientIdentifier]
        public SecurityElementModel Security { get; set; }

        public override string ToString()
        {
            // A null Name gives an empty string, and spaces become underscores, e.g. "Main Repo"
            // becomes "Main_Repo".
            return (Name ?? "").Replace(" ", "_");
        }
    }
}
