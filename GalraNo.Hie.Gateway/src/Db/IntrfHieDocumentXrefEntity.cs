/*
 * Maps a row of intrf_hie_document_xref, pairing a document's record id in an external system with
 * an internal Guid.
 */
using System;
using System.Data.Linq.Mapping;


namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "intrf_hie_document_xref")]
    public class IntrfHieDocumentXrefEntity
    {
        [Column(Name = "external_system_id", IsPrimaryKey = true)]
        public int ExternalSystemId { get; set; }
        /// <summary>
        /// This is not part of the key, which is external system id plus external record id, so
        /// each external record maps to one internal id.
        /// </summary>
        [Column(Name = "internal_rec_id")]
        public Guid InternalId { get; set; }
        [Column(Name = "external_rec_id", IsPrimaryKey = true)]
        public string ExternalId { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
    }
}
