/*
 * Maps a row of email_credentials: a server address, user name and password for a mail account,
 * keyed by its own Guid.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.ReferralRecipient
{
    [Table(Name = "email_credentials")]
    public class EmailCredentials
    {
        [Column(Name = "uniq_id", IsPrimaryKey = true)]
        public Guid UniqueId { get; set; }

        /// <summary>
        /// This is column email_id, the same column name that InboundReferral and OutboundReferral
        /// map to HieRecipientId.
        /// </summary>
        [Column(Name = "email_id")]
        public Guid EmailId { get; set; }

        [Column(Name = "server_address")]
        public string ServerAddress { get; set; }

        [Column(Name = "user_name")]
        public string UserName { get; set; }

        [Column(Name = "password")]
        public string Password { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
    }

}
