/*
 * Maps a row of person_external_xref, linking a person Guid to that person's id in an external
 * system, with a second external id column.
 */
using System.ComponentModel.DataAnnotations;
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "person_external_xref")]
    public class PersonExternalXref
    {
        /// <summary>
        /// The key is marked twice, by the DataAnnotations Key attribute and by Column
        /// IsPrimaryKey, across person id, external id and external system id.
        /// </summary>
        [Key]
        [Column(Name = "person_id", IsPrimaryKey = true)]
        public Guid PersonId { get; set; }
        [Key]
        [Column(Name = "external_id", IsPrimaryKey = true)]
        public string ExternalId { get; set; }
        [Column(Name = "external_system_id", IsPrimaryKey = true)]
        [Key]
        public int ExternalSystemId { get; set; }
        [Column(Name = "external_id_2")]
        public string ExternalId2 { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
    }
}
