/*
 * Records one validation error found in an archived audit message: its error text, its location
 * and the AuditArchive it belongs to.
 */
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    public class ValidationError
    {
        public int Id { get; set; }

        public string Error { get; set; }

        public string Location { get; set; }

        /// <summary>
        /// Pointer to the AuditArchive table.
        /// </summary>
        public virtual AuditArchive AuditArchive { get; set; }
    }
}
