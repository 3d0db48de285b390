namespace GalraNo.Hie.Gateway.Proxy
{
    /// <summary>Who asks: the enterprise, practice and user, and the external system (exchange) asked.</summary>
    public class ProxyUserContext
    {
        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public string UserId { get; set; }

        public string ExternalSystemId { get; set; }
    }
}
