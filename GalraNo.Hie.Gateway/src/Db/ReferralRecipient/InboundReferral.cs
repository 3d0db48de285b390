/*
 * Maps a row of inbound_referral_rcpt, assigning an HIE recipient to an enterprise and practice,
 * optionally for one provider.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.ReferralRecipient
{
    [Table(Name = "inbound_referral_rcpt")]
    public class InboundReferral
    {
        [Column(Name = "uniq_id", IsPrimaryKey = true)]
        public Guid UniqueId { get; set; }

        [Column(Name = "enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }

        /// <summary>
        /// The property name differs from its email_id column; it holds a HieRecipient id.
        /// </summary>
        [Column(Name="email_id")]
        public Guid HieRecipientId { get; set; }

        [Column(Name = "delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }

        /// <summary>
        /// This is nullable, so a row need not name a provider.
        /// </summary>
        [Column(Name = "provider_id")]
        public Guid? ProviderId { get; set; }
    }
}
