using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// Keeps the raw audit payload as received, together with any schema errors found in it.
    /// </summary>
    public class AuditArchive
    {
        public AuditArchive()
        {
            // Starts empty, so an archive with no errors has an empty set rather than null.
            ValidationErrors = new HashSet<ValidationError>();
        }

        public int Id { get; set; }

        /// <summary>
        /// Does the payload validate against an ATNA RFC3881 compliant schema?
        /// </summary>
        public bool IsValid { get; set; }

        /// <summary>
        /// Where did this message come from?
        /// </summary>
        public string Source { get; set; }

        /// <summary>
        /// The raw XML message is here.
        /// </summary>
        public byte[] Payload { get; set; }

        /// <summary>
        /// Pointer to the AuditMessage table.
        /// </summary>
        public virtual AuditMessage AuditMessage { get; set; }

        /// <summary>
        /// Errors found when checking the payload.
        /// </summary>
        public virtual ICollection<ValidationError> ValidationErrors { get; set; }
    }
}
