/*
 * Repository-side document source with name, description, value and active flag, owning the
 * document contents stored for it; it is a separate type from the registry DocumentSource of the
 * same name.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRepository.Contracts;

namespace GalraNo.Hie.Model.XdsRepository
{
    public class DocumentSource : IAudit
    {
        public DocumentSource()
        {
            // DocumentContents and AuditFields start non-null, and Active starts false.
            DocumentContents = new HashSet<DocumentContent>();
            AuditFields = new RepositoryAudit();
        }

        public int Id { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Value { get; set; }
        public bool Active { get; set; }
        public RepositoryAudit AuditFields { get; set; }
        public virtual ICollection<DocumentContent> DocumentContents { get; set; }
    }
}
