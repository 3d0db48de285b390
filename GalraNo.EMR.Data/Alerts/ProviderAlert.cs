using System;

namespace GalraNo.EMR.Data.Alerts.Providers
{
    /// <summary>An alert sent from one provider's session to another provider about a patient.</summary>
    public class ProviderAlert
    {
        public Guid AlertId { get; set; }
        public string PracticeId { get; set; }
        public string PersonId { get; set; }
        public string SenderUserId { get; set; }
        public string Recipient { get; set; }
        public string AlertText { get; set; }
    }
}
