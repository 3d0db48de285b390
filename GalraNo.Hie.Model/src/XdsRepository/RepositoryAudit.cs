/*
 * Audit block for repository entities: creator and modifier ids as ints, plus the creation and
 * modification times.
 */
using System;

namespace GalraNo.Hie.Model.XdsRepository
{
    public class RepositoryAudit
    {
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreatedTimestamp { get; set; }
        public DateTime ModifiedTimestamp { get; set; }
    }
}
