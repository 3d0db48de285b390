/*
 * Maps a row of provider_mstr: a provider keyed by Guid, with name, address, phone, national
 * provider id, delete indicator and audit users.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.ReferralRecipient
{
    [Table(Name = "provider_mstr")]
    public class ProviderMaster
    {
        [Column(Name = "provider_id", IsPrimaryKey = true)]
        public Guid ProviderId { get; set; }

        [Column(Name = "first_name")]
        public string FirstName { get; set; }

        [Column(Name = "last_name")]
        public string LastName { get; set; }

        [Column(Name = "middle_name")]
        public string MiddleName { get; set; }

        [Column(Name = "address_line_1")]
        public string Address1 { get; set; }

        [Column(Name = "address_line_2")]
        public string Address2 { get; set; }

        [Column(Name = "phone")]
        public string Phone { get; set; }

        /// <summary>
        /// This is kept as a string, so no length or check-digit validation happens here.
        /// </summary>
        [Column(Name = "national_provider_id")]
        public string Npi { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }

        /// <summary>
        /// This is a string flag column, and this class does not filter on it.
        /// </summary>
        [Column(Name = "delete_ind")]
        public string DeleteIndicator { get; set; }
    }
}
