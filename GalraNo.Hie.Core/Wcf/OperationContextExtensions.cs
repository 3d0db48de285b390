using System.ServiceModel;
using System.ServiceModel.Channels;

namespace GalraNo.Hie.Core.Wcf
{
    /// <summary>Who called the current operation: the remote endpoint and the WS-Addressing reply address.</summary>
    public static class OperationContextExtensions
    {
        /// <summary>The caller's address and port; null outside an operation or where the binding gives none.</summary>
        public static RemoteEndpointMessageProperty GetRemoteEndpoint(this OperationContext context)
        {
            if (context == null || context.IncomingMessageProperties == null) return null;
            object property;
            return context.IncomingMessageProperties.TryGetValue(RemoteEndpointMessageProperty.Name, out property)
                ? property as RemoteEndpointMessageProperty
                : null;
        }

        /// <summary>The caller's IP address; empty where it is not known.</summary>
        public static string GetClientIp(this OperationContext context)
        {
            var endpoint = GetRemoteEndpoint(context);
            return endpoint == null ? string.Empty : endpoint.Address;
        }

        /// <summary>The address the reply goes to (the ReplyTo header); null where the message names none.</summary>
        public static string GetReplyTo(this OperationContext context)
        {
            if (context == null || context.IncomingMessageHeaders == null || context.IncomingMessageHeaders.ReplyTo == null)
                return null;
            return context.IncomingMessageHeaders.ReplyTo.Uri.AbsoluteUri;
        }
    }
}
