/*
 * Maps a row of hie_recipient: an email recipient of a given type for one external system, keyed
 * by Guid.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.ReferralRecipient
{
    [Table(Name = "hie_recipient")]
    public class HieRecipient
    {
        /// <summary>
        /// InboundReferral and OutboundReferral store this id in their email_id column as
        /// HieRecipientId; nothing here generates it.
        /// </summary>
        [Column(Name = "id", IsPrimaryKey = true)]
        public Guid Id { get; set; }
        
        [Column(Name = "email")]
        public string Email { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }

        [Column(Name = "recipient_type")]
        public string RecipientType { get; set; }

        [Column(Name = "external_system_id")]
        public int ExternalSystemId { get; set; }
    }

}
