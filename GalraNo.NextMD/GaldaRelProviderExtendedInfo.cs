using System;
using System.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A provider of a practice with the portal practice it is sent for.</summary>
    [Serializable]
    public class GaldaRelProviderExtendedInfo : GaldaRelProvider
    {
        public GaldaRelProviderExtendedInfo()
        {
            NXPracticeId = string.Empty;
        }

        public GaldaRelProviderExtendedInfo(IDataReader reader)
            : base(reader)
        {
            if (NXPracticeId == null)
                NXPracticeId = string.Empty;
        }

        public string NXPracticeId { get; set; }
    }
}
