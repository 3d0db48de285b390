/*
 * View model for content generation settings: agent names plus optional impersonation credentials
 * for reaching remote shared resources. Attribute validation covers the agent names that are
 * always required. Validate adds the conditional rule that all three impersonation fields must be
 * filled once impersonation is enabled.
 */
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ConfigSections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class ContentGeneration : IValidatableObject
    {
        /// <summary>
        /// Hidden field with a blank label, carried through the form round trip.
        /// </summary>
        [DisplayName(" ")]
        [UIHint("Hidden")]
        public bool SkipConfiguration { get; set; }

        [Required]
        [Display(Name = "Formatting agent", Description = "The name of the Rosetta agent generating the content")]
        public string FormattingAgent { get; set; }

        [Display(Name = "Enable Impersonation", Description = "Enable impersonation to access remote shared resources")]
        [DefaultValue(false)]
        [Required]
        public bool EnableImpersonation { get; set; }

        /// <summary>
        /// Required only when EnableImpersonation is set; the check is done in Validate.
        /// </summary>
        [Display(Name = "Impersonation User Name", Description = "The name of the user that is used for impersonation")]
        public string ImpersonationUserName { get; set; }

        [Display(Name = "Impersonation Domain", Description = "The domain name of the user that is used for impersonation")]
        public string ImpersonationDomain { get; set; }

        /// <summary>
        /// Rendered through the Password editor template; no length or format rule applies.
        /// </summary>
        [Display(Name = "Impersonation Password", Description = "Password of the user that is used for impersonation")]
        [UIHint("Password")]
        [PasswordPropertyText]
        public string ImpersonationPassword { get; set; }

        [Required]
        [Display(Name = "HIE document import agent", Description = "The name of the Rosetta agent importing HIE documents")]
        public string HieDocumentImportAgentName { get; set; }
        
        [Display(Name = "Alert Notification agent", Description = "The name of the Alert Notification agent sending alerts to other providers")]
        public string AlertNotificationAgentName { get; set; }

        /// <summary>
        /// Yields nothing when impersonation is off, whatever the credential fields hold. Otherwise
        /// each blank field gets its own result, keyed to that property so the message shows beside
        /// it. Null, empty and whitespace-only values all count as blank. For example, user name
        /// "svc", domain " " and no password give two results, one for domain and one for password.
        /// </summary>
        public IEnumerable<ValidationResult> Validate(ValidationContext validationContext)
        {
            if (!EnableImpersonation)
                yield break;
            if (string.IsNullOrWhiteSpace(ImpersonationUserName))
                yield return new ValidationResult("When Impersonation enabled, Impersonation User Name is required", new[] { nameof(ImpersonationUserName) });
            if (string.IsNullOrWhiteSpace(ImpersonationDomain))
                yield return new ValidationResult("When Impersonation enabled, Impersonation Domain is required", new[] { nameof(ImpersonationDomain) });
            if (string.IsNullOrWhiteSpace(ImpersonationPassword))
                yield return new ValidationResult("When Impersonation enabled, Impersonation Password is required", new[] { nameof(ImpersonationPassword) });
        }
    }
}
