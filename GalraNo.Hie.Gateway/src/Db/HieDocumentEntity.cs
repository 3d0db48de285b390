/*
 * Maps a row of hie_document: a stored document with its owner ids, metadata and raw content
 * bytes. The CreationTime setter keeps an assigned minimum date within what the SQL datetime
 * column accepts.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "hie_document")]
    public class HieDocumentEntity
    {
        /// <summary>
        /// This is the backing field for CreationTime; it holds the value after the setter's
        /// adjustment.
        /// </summary>
        private DateTime creationTime;
        [Column(Name = "document_id", IsPrimaryKey = true)]
        public Guid DocumentId { get; set; }
        [Column(Name = "enterprise_id")]
        public string EnterpriseId { get; set; }
        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }
        [Column(Name = "person_id")]
        public Guid PersonId { get; set; }
        [Column(Name = "provider_id")]
        public Guid ProviderId { get; set; }
        [Column(Name = "source_id")]
        public string SourceId { get; set; }
        [Column(Name = "author")]
        public string Author { get; set; }

        [Column(Name = "creation_time")]
        public DateTime CreationTime
        {
            get { return creationTime; }
            set
            {
                // DateTime.MinValue, which is also default(DateTime), lies below the range of the
                // SQL datetime type, so it is replaced here. For example, assigning
                // default(DateTime) stores SqlDateTime.MinValue.Value, while any other value
                // passes through unchanged. The check runs only in the setter, so an entity whose
                // CreationTime is never assigned still holds DateTime.MinValue.
                creationTime = value == DateTime.MinValue
                                   ? System.Data.SqlTypes.SqlDateTime.MinValue.Value
                                   : value;

            }
        }
        [Column(Name = "type")]
        public string Type { get; set; }
        [Column(Name = "format")]
        public string Format { get; set; }
        [Column(Name = "content")]
        public byte[] Content { get; set; }
        [Column(Name = "description")]
        public string Description { get; set; }
        [Column(Name = "xsl_id")]
        public Guid XslId { get; set; }
        [Column(Name = "status")]
        public string Status { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
        [Column(Name = "source")]
        public string Source { get; set; }
    }
}
