namespace GalraNo.Hie.Gateway
{
    /// <summary>The logger name that the gateway's services log under (the name their behaviours give elsewhere).</summary>
    public static class HieGatewayInstanceNames
    {
        public const string InstanceName = "HieGateway";
    }
}
