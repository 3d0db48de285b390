/*
 * Maps a row of hie_xsl: an XSL stylesheet stored by unique id, with its location and raw content
 * bytes.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "hie_xsl")]
    public class HieXslEntity
    {
        /// <summary>
        /// This key is not database generated, so set it before insert.
        /// </summary>
        [Column(Name = "uniq_id", IsPrimaryKey = true)]
        public Guid UniqId { get; set; }
        [Column(Name = "location")]
        public string Location { get; set; }
        [Column(Name = "content")]
        public byte[] Content { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
    }
}
