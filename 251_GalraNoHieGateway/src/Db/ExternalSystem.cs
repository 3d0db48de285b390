using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    /// <summary>
    /// One configured external system; its integer id is the ExternalSystemId used across the other
    /// tables.
    /// </summary>
    [Table(Name = "external_system")]
    public class ExternalSystem
    {
        /// <summary>
        /// Not marked IsPrimaryKey, so this entity can be queried but not updated through LINQ to
        /// SQL.
        /// </summary>
        [Column(Name = "external_system_id")]
        public int Id { get; set; }
        [Column(Name = "external_system_name")]
        public string Name { get; set; }
        [Column(Name = "external_type")]
        public string Type { get; set; }
        [Column(Name = "external_system_oid")]
        public string Oid { get; set; }
        /// <summary>
        /// Despite the name, this is a string column holding the flag's text, not a bool.
        /// </summary>
        [Column(Name = "EMPI_trusted_connection")]
        public string IsEmpiTrustedConnection { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
    }
}
