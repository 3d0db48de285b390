using System;

namespace GalraNo.EMR.Data
{
    /// <summary>The encounter's date, providers, location and remarks, as the ICD mapping screen shows them.</summary>
    public partial class EncounterData
    {
        public DateTime EncTimestamp { get; set; }
        public int EncTimestampTimeZone { get; set; }
        public string RenderingProviderId { get; set; }
        public string ReferProviderId { get; set; }
        public string LocationId { get; set; }
        public string Remarks { get; set; }
    }
}
