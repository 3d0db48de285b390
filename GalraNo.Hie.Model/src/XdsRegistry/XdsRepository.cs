/*
 * Registry record for a document repository, named and identified by RepositoryOid, linked to the
 * document entries stored under it.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class XdsRepository : IAudit
    {
        public XdsRepository()
        {
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            AuditFields = new RegistryAudit();
        }

        public string RepositoryOid { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// DeleteInd is a string rather than a bool, so this class puts no limit on its values.
        /// </summary>
        public string DeleteInd { get; set; }
        public int Id { get; set; }
        public RegistryAudit AuditFields { get; set; }

        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
    }
}
