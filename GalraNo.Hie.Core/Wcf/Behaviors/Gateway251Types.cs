using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using GalraNo.Core.Logging;

namespace GalraNo.Hie.Core.Wcf.Behaviors
{
    /// <summary>A client behavior that runs one message inspector on every request and reply.</summary>
    public abstract class ClientInspectorBehavior : IEndpointBehavior, IClientMessageInspector
    {
        public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters)
        {
        }

        public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime)
        {
            clientRuntime.MessageInspectors.Add(this);
        }

        public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher)
        {
        }

        public void Validate(ServiceEndpoint endpoint)
        {
        }

        public abstract object BeforeSendRequest(ref Message request, IClientChannel channel);

        public virtual void AfterReceiveReply(ref Message reply, object correlationState)
        {
        }
    }

    /// <summary>Adds the SAML assertion header to every request.</summary>
    public class Saml2InjectionBehavior : ClientInspectorBehavior
    {
        private readonly ICoreLogger logger;
        private readonly MessageHeader samlHeader;

        public Saml2InjectionBehavior(ICoreLogger logger, MessageHeader samlHeader)
        {
            this.logger = logger;
            this.samlHeader = samlHeader;
        }

        public override object BeforeSendRequest(ref Message request, IClientChannel channel)
        {
            request.Headers.Add(samlHeader);
            if (logger != null) logger.Trace("SAML assertion header added to " + request.Headers.Action);
            return null;
        }
    }

    /// <summary>
    /// Sets the WS-Addressing From header to the configured address, and the To header to the
    /// address the channel sends to when asked.
    /// </summary>
    public class CustomSoapHeaderBehavior : ClientInspectorBehavior
    {
        private readonly string fromAddress;
        private readonly bool useToAddress;
        private readonly ICoreLogger logger;

        public CustomSoapHeaderBehavior(string fromAddress, bool useToAddress, ICoreLogger logger)
        {
            this.fromAddress = fromAddress;
            this.useToAddress = useToAddress;
            this.logger = logger;
        }

        public override object BeforeSendRequest(ref Message request, IClientChannel channel)
        {
            if (request.Version.Addressing == AddressingVersion.None)
            {
                if (logger != null) logger.Warning("The binding sends no WS-Addressing headers; From/To are not set.");
                return null;
            }
            if (!string.IsNullOrEmpty(fromAddress))
            {
                request.Headers.From = new EndpointAddress(fromAddress);
            }
            if (useToAddress && channel != null && channel.RemoteAddress != null)
            {
                request.Headers.To = channel.RemoteAddress.Uri;
            }
            return null;
        }
    }

    /// <summary>Writes each request and reply the client sends and receives to the trace log.</summary>
    public class LoggableClientBehavior : ClientInspectorBehavior
    {
        private readonly ICoreLogger logger;

        public LoggableClientBehavior(ICoreLogger logger)
        {
            this.logger = logger;
        }

        public override object BeforeSendRequest(ref Message request, IClientChannel channel)
        {
            request = Log("Request", request);
            return null;
        }

        public override void AfterReceiveReply(ref Message reply, object correlationState)
        {
            reply = Log("Reply", reply);
        }

        private Message Log(string kind, Message message)
        {
            if (logger == null || message == null) return message;
            MessageBuffer buffer = message.CreateBufferedCopy(int.MaxValue);
            logger.Trace(kind + ": " + buffer.CreateMessage());
            return buffer.CreateMessage();
        }
    }
}
