/*
 * Editable recipient for outbound referrals: the IHieReferralRecipient members plus a UniqueId and
 * an external practice, each id kept in a Hidden-template field next to a SelectedItemList
 * property.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// This recipient is used to represent a outbound notification recipient
    /// </summary>
    public class OutboundReferralRecipientModel : IHieReferralRecipient
    {
        [DisplayName(" ")]
        [UIHint("Hidden")]
        public Guid UniqueId { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public Guid HieRecipientId { get; set; }

        [RegularExpression(@"^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$",
            ErrorMessage = "Invalid Email Address")]
        [DisplayName("Email Address")]
        [Required]
        public string Email { get; set; }

        /// <summary>
        /// Non-nullable enum, so Required is always met; the default is Provider, value 0.
        /// </summary>
        [DisplayName("Recipient Type")]
        [Required]
        public HieRecipientType RecipientType { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public string PracticeId { get; set; }

        [DisplayName("Practice")]
        public SelectedItemList Practices { get; set; }

        [UIHint("Hidden")]
        [DisplayName(" ")]
        public Guid? ProviderId { get; set; }

        [DisplayName("Provider")]
        public SelectedItemList Providers{ get; set; }
        
        /// <summary>
        /// Hidden like PracticeId and ProviderId, with ExternalPractices next to it as a
        /// SelectedItemList.
        /// </summary>
        [UIHint("Hidden")]
        [DisplayName(" ")]
        public string ExternalPracticeId { get; set; }
        
        [DisplayName("External Practice")]
        public SelectedItemList ExternalPractices { get; set; }
    }
}
