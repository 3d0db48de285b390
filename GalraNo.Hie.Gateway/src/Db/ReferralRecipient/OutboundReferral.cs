/*
 * Maps a row of outbound_referral_rcpt, linking an external practice and a local practice to an
 * HIE recipient, optionally for one provider.
 */
using System;
using System.Data.Linq.Mapping;
using System.Data.SqlTypes;

namespace GalraNo.Hie.Gateway.Db.ReferralRecipient
{
    [Table(Name = "outbound_referral_rcpt")]
    public class OutboundReferral
    {
        [Column(Name = "uniq_id", IsPrimaryKey = true)]
        public Guid UniqueId { get; set; }

        [Column(Name = "external_practice_id")]
        public string ExternalPracticeId { get; set; }

        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }

        /// <summary>
        /// This holds a HieRecipient id under the email_id column, as in InboundReferral.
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
