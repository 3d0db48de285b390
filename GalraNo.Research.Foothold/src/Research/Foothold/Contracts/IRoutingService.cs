using System.ServiceModel;
using System.ServiceModel.Channels;

namespace GalraNo.Research.Foothold.Contracts
{
    /// <summary>
    /// The central router: a forwarder registers (its enterprise id in a ClientHeader) with a callback
    /// channel, pings it, and unregisters; any other message is routed to the forwarder of the enterprise
    /// its ClientHeader names.
    /// </summary>
    [ServiceContract(Namespace = "http://www.routing.example/Research/Foothold", Name = "RoutingService", CallbackContract = typeof(IRoutingCallback), SessionMode = SessionMode.Required)]
    public interface IRoutingService
    {
        [OperationContract]
        void Register();

        [OperationContract]
        void Unregister();

        [OperationContract]
        void Pong(string clientId);

        [OperationContract(Action = "*", ReplyAction = "*")]
        Message ProcessMessage(Message request);
    }

    /// <summary>What the router calls on a registered forwarder: a routed message (answered with its reply) and a keep-alive ping.</summary>
    public interface IRoutingCallback
    {
        [OperationContract(Action = "*", ReplyAction = "*")]
        Message OnCallback(Message request);

        [OperationContract]
        void Ping();
    }

    /// <summary>A status line of the router or a forwarder (registration, routing, connection state).</summary>
    public delegate void StatusMessageHandler(string msg);
}
