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

        public ExportAuditKeyValues()
        { }

        /// <summary>Reads "practice,person,medication"; an item of another form throws.</summary>
        public ExportAuditKeyValues(string item)
        {
            string[] parts = (item ?? string.Empty).Split(',');
            if (parts.Length != 3)
                throw new FormatException("Not an export item: " + item);
            NxPracticeId = parts[0];
            PersonId = parts[1];
            MedicationId = parts[2];
        }

        public string NxPracticeId { get; set; }

        public string PersonId { get; set; }

        public string MedicationId { get; set; }
    }
}
