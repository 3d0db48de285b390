using System;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>The item an export audit row is written for: its id and when it was made and changed.</summary>
    [Serializable]
    public class ExportAuditKeyValues
    {
        public string UniqId { get; set; }

        public DateTime ItemCreateTimestamp { get; set; }

        public DateTime ItemModifyTimestamp { get; set; }
    }
}
