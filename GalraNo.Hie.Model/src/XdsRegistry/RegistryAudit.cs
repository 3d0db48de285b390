/*
 * Audit block shared by registry entities: who created and last modified a record, as int ids, and
 * when.
 */
using System;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class RegistryAudit
    {
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreatedTimestamp { get; set; }
        public DateTime ModifiedTimestamp { get; set; }
    }
}
