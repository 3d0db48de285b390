/*
 * Subclasses HieGatewayTransportProvider and replaces Send with an empty method, so tests can
 * build the provider without sending anything.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTests.Interfaces.TransportLayer
{
    internal class SubClassHieGatewayTransportProvider : HieGatewayTransportProvider
    {
        public SubClassHieGatewayTransportProvider(AgentInfo agentInfo)
            : base(agentInfo)
        {
        }

        public override void Send(string message)
        {
        }
    }
}
