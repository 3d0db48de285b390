/*
 * Repository record holding one document's bytes together with its identifiers, patient Empi,
 * enterprise and practice ids, binary type and description, and MIME type. Compression and
 * encryption flags sit beside the content, which is tied to one document source by SourceId and
 * the DocumentSource reference.
 */
using System;
using GalraNo.Hie.Model.XdsRepository.Contracts;

namespace GalraNo.Hie.Model.XdsRepository
{
    public class DocumentContent : IAudit
    {
        public DocumentContent()
        {
            AuditFields = new RepositoryAudit();
        }

        public int Id { get; set; }
        public Guid GalraNoId { get; set; }
        public string XdsId { get; set; }
        public string Empi { get; set; }
        public string OrphanInd { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string BinaryType { get; set; }
        public string BinaryDescription { get; set; }
        /// <summary>
        /// BinaryData holds the content as given; the Compressed and Encrypted flags only record
        /// its state, since this class does no compression or encryption itself.
        /// </summary>
        public byte[] BinaryData { get; set; }
        public byte[] RowTimestamp { get; set; }
        public string MimeType { get; set; }
        public bool Compressed { get; set; }
        public bool Encrypted { get; set; }
        public int SourceId { get; set; }
        public RepositoryAudit AuditFields { get; set; }

        public virtual DocumentSource DocumentSource { get; set; }
    }
}
