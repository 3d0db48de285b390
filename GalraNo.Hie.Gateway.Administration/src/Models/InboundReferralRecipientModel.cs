/*
 * Editable recipient for inbound referrals that implements IHieReferralRecipient and adds its own
 * UniqueId and NAV email credentials; identifiers use the Hidden template, and practice and
 * provider choices come as SelectedItemList values.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    /// <summary>
    /// This recipient is used to represent a inbound notification recipient
    /// </summary>
    public class InboundReferralRecipientModel: IHieReferralRecipient
    {
        /// <summary>
        /// UIHint selects a template named Hidden, and the single-space DisplayName keeps the label
        /// text blank, the same pairing used on each id field here.
        /// </summary>
        [UIHint("Hidden")]
        [DisplayName(" ")]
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
        /// Required never fails on this non-nullable enum; an unset value is Provider.
        /// </summary>
        [DisplayName("Recipient Type")]
        [Required]
        public HieRecipientType RecipientType { get; set; }
        
        [UIHint("Hidden")]
        [DisplayName(" ")]
        public string PracticeId { get; set; }

        [DisplayName("Practice")]
        public SelectedItemList Practices { get; set; }

        [DisplayName(" ")]
        [UIHint("Hidden")]
        public Guid? ProviderId { get; set; }

        [DisplayName("Provider")]
        public SelectedItemList Providers{ get; set; }
        
        [DisplayName("NAV Email Credentials")]
        public EmailCredential NavEmailCredentials { get; set; }
    }
}
