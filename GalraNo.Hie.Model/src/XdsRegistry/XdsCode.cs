/*
 * Registry code entry: a code with display text, scheme and type, a deprecation flag, and links to
 * the folders and document entries that use it.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class XdsCode : IAudit
    {
        public XdsCode()
        {
            // Both sets and the audit block start non-null; IsDeprecated starts false, so a new
            // code counts as current until flagged.
            XdsFolders = new HashSet<XdsFolder>();
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            AuditFields = new RegistryAudit();
        }

        public int Id { get; set; }
        public string Code { get; set; }
        public string Display { get; set; }
        public string CodeScheme { get; set; }
        public string CodeType { get; set; }
        public bool IsDeprecated { get; set; }
        public RegistryAudit AuditFields { get; set; }

        public virtual ICollection<XdsFolder> XdsFolders { get; set; }
        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
    }
}
