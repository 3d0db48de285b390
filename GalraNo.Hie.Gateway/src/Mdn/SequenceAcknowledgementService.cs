/*
 * Handles WS-ReliableMessaging traffic with the MDN endpoint. SequenceAcknowledgement reads an
 * incoming SequenceAcknowledgement header and, on a full acknowledgement without a Nack, records
 * the sequence as delivered through the service provider. QueryForAckStatus sends an AckRequested
 * message, and TerminatreSequence sends a TerminateSequence message. Both register the sequence id
 * with the ack broker first, build a request channel from the MDN URI, the local private-key
 * certificate and GetMdnBehaviors, and abort the channel once the call ends. The nested header and
 * body writer classes produce the WS-RM XML for those two outgoing messages.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Xml;
using System.Xml.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.Core.Wcf.Behaviors;
using GalraNo.Hie.Core.Wcf.ReliableMessaging;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.MdnServices;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;
using GalraNo.Interfaces.Common;

namespace GalraNo.Hie.Gateway.Mdn
{
    [LoggableBehavior("HieGateway")]
    [HieGatewayBehavior]
    public class SequenceAcknowledgementService : HieGatewayEnvDescriptor, ISequenceAcknowledgementService
    {
        /// <summary>
        /// Taken from the resolver's default logger and used only by SequenceAcknowledgement. The
        /// outbound methods log through the inherited RhioLogger instead.
        /// </summary>
        private readonly ICoreLogger logger;
        private readonly IGalraNoServiceProvider galraNoServiceProvider;
        private readonly ICommunicator communicator;
        /// <summary>
        /// Receives the sequence id before every outbound call. QueryForAckStatus turns its GetAck
        /// result into the reported status.
        /// </summary>
        private readonly IAckBroker ackBroker;
        private readonly IServiceFactory serviceFactory;

        public SequenceAcknowledgementService(
            IRhioConfigurationResolver configurationResolver,
            IGalraNoServiceProvider galraNoServiceProvider,
            ICommunicator communicator,
            IAckBroker ackBroker, 
            IServiceFactory serviceFactory) : base(configurationResolver)
        {
            this.galraNoServiceProvider = galraNoServiceProvider;
            this.communicator = communicator;
            this.ackBroker = ackBroker;
            this.serviceFactory = serviceFactory;
            logger = configurationResolver.DefaultLogger;
        }

        /// <summary>
        /// Returns without doing anything at the first missing piece: no header found by FindHeader
        /// (which gives -1), no Header element, or no SequenceAcknowledgement element.
        /// </summary>
        public void SequenceAcknowledgement(Message request)
        {
            var headerLocation = request.Headers.FindHeader("SequenceAcknowledgement", "http://docs.oasis-open.org/ws-rx/wsrm/200702");
            if (headerLocation <= -1)
            {
                return;
            }
            // The whole message is reparsed as XML and elements are matched by local name only, so
            // namespace prefixes do not affect the lookup.
            var headerDoc = XDocument.Parse(request.ToString());
            var header = headerDoc.Descendants().FirstOrDefault(d => d.Name.LocalName == "Header");
            if (header == null)
            {
                return;
            }
            var ackHeader = header.Descendants().FirstOrDefault(d => d.Name.LocalName == "SequenceAcknowledgement");
            if (ackHeader == null)
            {
                return;
            }
            // If there is no Identifier element, seqId is null and is still logged and passed on.
            var seqId = ackHeader.Descendants().Where(d => d.Name.LocalName == "Identifier").Select(c => c.Value).FirstOrDefault();
            logger.Trace("Received Status for sequence '{0}'".FormatStr(seqId));

            // Only the first AcknowledgementRange is read. When there is none, acknowledged stays
            // false.
            var ackRange = ackHeader.Descendants().FirstOrDefault(d => d.Name.LocalName == "AcknowledgementRange");
            var acknowledged = false;
            if (ackRange != null)
            {
                // The explicit int casts throw if the Lower or Upper attribute is missing or not
                // numeric.
                var lowerVal = (int)ackRange.Attribute("Lower");
                var upperVal = (int)ackRange.Attribute("Upper");
                // The product is 1 only for Lower=1, Upper=1 (or both -1). For example, a range of
                // 1 to 3 gives 3, which is not treated as acknowledged. This matches the
                // single-message sequences that TerminateSequenceBodyWriter describes.
                acknowledged = (lowerVal * upperVal) == 1;
            }

            var nack = ackHeader.Descendants().FirstOrDefault(d => d.Name.LocalName == "Nack");

            // Any Nack element blocks the delivered status even when the range matches. Otherwise
            // nothing is recorded.
            if (acknowledged && nack == null)
            {
                logger.Trace("Message identified as delivered!");
                // The status is set under a user context whose UserId is "0", with an empty string
                // as the final argument.
                var result = galraNoServiceProvider.SetDeliveryStatus(seqId, MdnStatus.Delivered, new UserContextBo { UserId = "0" }, string.Empty);

                // A failed status update is only logged as a warning, and only when it carries a
                // message; it is never thrown.
                if (!result.Status && !result.Message.IsNullOrEmpty())
                {
                    logger.Warning(result.Message);
                }
            }
        }

        /// <summary>
        /// Writes an AckRequested header in the WS-RM namespace whose only content is an Identifier
        /// element holding the sequence id.
        /// </summary>
        private class AckRequestedHeader : MessageHeader
        {
            private readonly string seqId;

            public AckRequestedHeader(string seqId)
            {
                this.seqId = seqId;
            }

            public override string Name => "AckRequested";

            public override string Namespace => "http://docs.oasis-open.org/ws-rx/wsrm/200702";

            protected override void OnWriteHeaderContents(XmlDictionaryWriter writer, MessageVersion messageVersion)
            {
                writer.WriteElementString("Identifier", Namespace, seqId);
            }
        }

        /// <summary>
        /// Writes a TerminateSequence body with the sequence id and a LastMsgNumber that is always
        /// "1". The base(false) call marks the body as unbuffered.
        /// </summary>
        private class TerminateSequenceBodyWriter : BodyWriter
        {
            private readonly string seqId;

            public TerminateSequenceBodyWriter(string seqId) : base(false)
            {
                this.seqId = seqId;
            }

            protected override void OnWriteBodyContents(XmlDictionaryWriter writer)
            {
                writer.WriteStartElement("TerminateSequence", "http://docs.oasis-open.org/ws-rx/wsrm/200702");
                writer.WriteElementString("Identifier", "http://docs.oasis-open.org/ws-rx/wsrm/200702", seqId);
                writer.WriteElementString("LastMsgNumber", "http://docs.oasis-open.org/ws-rx/wsrm/200702", "1");
                writer.WriteEndElement();
            }
        }

        [HieGatewayRequestValidation]
        public GetDeliveryHieStatusResponse QueryForAckStatus(SequenceRequest request)
        {
            // The message has the AckRequested action and no body; the sequence id travels only in
            // the header added next.
            var msg = Message.CreateMessage(MessageVersion.Default, "http://docs.oasis-open.org/ws-rx/wsrm/200702/AckRequested");
            msg.Headers.Add(new AckRequestedHeader(request.SequenceId));
            var channel = serviceFactory.Create<IRequestChannel>(
                RhioConfig.Xds.Mdn.MDNUri, 
                SecurityHelper.GetCertificateDetails(RhioConfig.Xds.Mdn.Security, CertificateDetail.PrivateLocalThumbPrint),
                GetMdnBehaviors, 
                WSMessageEncoding.Mtom);
            // The id is registered before the request goes out. GetAck is read only after the
            // channel has been aborted.
            ackBroker.RegisterSequenceId(RhioLogger, request.SequenceId);
            try
            {
                communicator.Communicate(RhioConfig.Xds.Mdn.Security, arg => channel.Request(arg), RhioLogger, msg);
            }
            finally
            {
                // The channel is aborted in every case. If Communicate throws, the exception still
                // propagates, GetAck is never reached and no response is built.
                channel.Abort();
            }
            var syncReceived = ackBroker.GetAck();
            // The service status is always Success. GetAck true maps to Delivered and false maps
            // to PendingDelivery.
            return new GetDeliveryHieStatusResponse(ServiceStatus.Success) { MdnStatus = syncReceived ? MdnStatus.Delivered : MdnStatus.PendingDelivery };
        }

        [HieGatewayRequestValidation]
        public void TerminatreSequence(SequenceRequest request)
        {
            var msg = Message.CreateMessage(MessageVersion.Default, "http://docs.oasis-open.org/ws-rx/wsrm/200702/TerminateSequence", new TerminateSequenceBodyWriter(request.SequenceId));
            var channel = serviceFactory.Create<IRequestChannel>(
                RhioConfig.Xds.Mdn.MDNUri,
                SecurityHelper.GetCertificateDetails(RhioConfig.Xds.Mdn.Security, CertificateDetail.PrivateLocalThumbPrint),
                GetMdnBehaviors,
                WSMessageEncoding.Mtom);
            ackBroker.RegisterSequenceId(RhioLogger, request.SequenceId);
            try
            {
                communicator.Communicate(RhioConfig.Xds.Mdn.Security, arg => channel.Request(arg), RhioLogger, msg);
            }
            finally
            {
                channel.Abort();
            }
        }

        /// <summary>
        /// Passed to the channel factory as a delegate, and builds a new list on each call:
        /// reliable messaging, a custom SOAP header for the Mdn namespace, and client logging.
        /// </summary>
        private List<System.ServiceModel.Description.IEndpointBehavior> GetMdnBehaviors()
        {
            var behaviors = new List<System.ServiceModel.Description.IEndpointBehavior>
            {
                new ReliableMessagingBehavior(RhioLogger),
                new CustomSoapHeaderBehavior(Namespaces.Mdn, true, RhioLogger),
                new LoggableClientBehavior(RhioLogger),
            };
            return behaviors;
        }
    }

    /// <summary>
    /// Behaves exactly like its base class under a separate type name; the constructor only
    /// forwards its arguments.
    /// </summary>
    public class SecureSequenceAcknowledgementService : SequenceAcknowledgementService
    {
        public SecureSequenceAcknowledgementService(IRhioConfigurationResolver configurationResolver, IGalraNoServiceProvider galraNoServiceProvider, ICommunicator communicator, IAckBroker ackBroker, IServiceFactory serviceFactory) : base(configurationResolver, galraNoServiceProvider, communicator, ackBroker, serviceFactory)
        {
        }
    }
}
