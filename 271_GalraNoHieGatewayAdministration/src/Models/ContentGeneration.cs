using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ConfigSections;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// Settings for the agents that generate content and import documents, with optional
    /// impersonation.
    /// </summary>
    public class ContentGeneration
    {
        /// <summary>
        /// Hidden flag carried through the form to skip this configuration section.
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
        /// Required on its own. The message speaks of impersonation being enabled, but no attribute
        /// here ties the check to EnableImpersonation.
        /// </summary>
        [Display(Name = "Impersonation User Name", Description = "The name of the user that is used for impersonation")]
        [Required(ErrorMessage = "When Impersonation enabled, Impersonation User Name is required")]
        public string ImpersonationUserName { get; set; }

        [Display(Name = "Impersonation Domain", Description = "The domain name of the user that is used for impersonation")]
        [Required(ErrorMessage = "When Impersonation enabled, Impersonation Domain is required")]
        public string ImpersonationDomain { get; set; }

        [Display(Name = "Impersonation Password", Description = "Password of the user that is used for impersonation")]
        [UIHint("Password")]
        [PasswordPropertyText]
        [Required(ErrorMessage = "When Impersonation enabled, Impersonation Password is required")]
        public string ImpersonationPassword { get; set; }

        [Required]
        [Display(Name = "HIE document import agent", Description = "The name of the Rosetta agent importing HIE documents")]
        public string HieDocumentImportAgentName { get; set; }
        
        /// <summary>
        /// The only agent name that may be left empty.
        /// </summary>
        [Display(Name = "Alert Notification agent", Description = "The name of the Alert Notification agent sending alerts to other providers")]
        public string AlertNotificationAgentName { get; set; }
    }
}
