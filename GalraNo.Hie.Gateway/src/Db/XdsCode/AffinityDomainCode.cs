/*
 * Maps a row of affinity_domain_code: a code with display name, coding scheme and code type for
 * one external system, plus audit users and timestamps.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.XdsCode
{

    [Table(Name = "affinity_domain_code")]
    public class AffinityDomainCode
    {
        /// <summary>
        /// IsDbGenerated means the database supplies the Guid on insert and LINQ to SQL reads it
        /// back, so new rows leave it unset.
        /// </summary>
        [Column(Name = "uniq_id", IsPrimaryKey = true, IsDbGenerated = true)]
        public Guid CodeId { get; set; }
        [Column(Name = "code")]
        public string Code { get; set; }
        [Column(Name = "display_name")]
        public string DisplayName { get; set; }
        [Column(Name = "coding_scheme")]
        public string CodeScheme { get; set; }
        [Column(Name = "code_type")]
        public string CodeType { get; set; }
        [Column(Name = "external_system_id")]
        public int ExternalSystemId { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
        [Column(Name = "create_timestamp")]
        public DateTime CreateTimestamp { get; set; }
        [Column(Name = "modify_timestamp")]
        public DateTime ModifyTimestamp { get; set; }

    }
}
