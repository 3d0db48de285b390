/*
 * Wraps a caller-supplied request call in a WS-ReliableMessaging sequence so a disposition
 * notification can be tracked for it later. Invoke first sends a CreateSequence message over the
 * given channel through the communicator and reads the sequence Identifier from the reply. It then
 * registers that id with the ack broker, runs the action, and finally hands the id to the queue
 * entry manager. The id is registered before the action runs, and the queue entry is written only
 * after the action returns, so an action that throws leaves no queue entry.
 */
using System;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Xml;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.Core.Wcf.ReliableMessaging;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;
using GalraNo.Hie.Gateway.Contracts.uddi.Organization._2007;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public class MdnManager<TRequest, TResponse> : IMdnManager<TRequest, TResponse> where TRequest : class
                                                                                     where TResponse : class
    {
        private readonly IAckBroker ackBroker;
        private readonly ICommunicator communicator;
        private readonly IMdnQueueEntryManager mdnQueueEntryManager;


        public MdnManager(ICommunicator communicator, IAckBroker ackBroker, IMdnQueueEntryManager mdnQueueEntryManager)
        {
            this.communicator = communicator;
            this.ackBroker = ackBroker;
            this.mdnQueueEntryManager = mdnQueueEntryManager;
        }

        #region IMdnManager<TRequest,TResponse> Members

        /// <summary>
        /// Throws before the action is called when no sequence id came back; this covers a fault
        /// reply and an Identifier element with an empty value.
        /// </summary>
        public TResponse Invoke(IRequestChannel channel, TRequest request, Func<TRequest, TResponse> action,
                                ICoreLogger logger, Contracts.Configuration.Xds.Mdn mdnConfig, UserContextBo userContext, string msgTo,
                                Guid referralId)
        {
            logger.Trace("Creating Sequence for MDN");
            string externalSeqId = CreteSequence(channel,
                               mdnConfig,
                               logger);

            if (externalSeqId.IsNullOrEmpty())
            {
                throw new Exception("Unable create sequence needed for MDN.");
            }
            logger.Trace(string.Format("externalSeqId is '{0}'", externalSeqId));

            ackBroker.RegisterSequenceId(logger, externalSeqId);
            TResponse result = action(request);

            // msgTo and referralId play no part in the request; they are only stored with the
            // queue entry next to the sequence id.
            mdnQueueEntryManager.AddQueueEntry(externalSeqId,
                                               mdnConfig,
                                               logger,
                                               userContext,
                                               msgTo,
                                               referralId);
            return result;
        }

        #endregion

        /// <summary>
        /// Returns an empty string for a fault reply, and throws when a reply that is not a fault
        /// has no element named Identifier.
        /// </summary>
        private string CreteSequence(IRequestChannel channel, Contracts.Configuration.Xds.Mdn mdnConfig, ICoreLogger logger)
        {
            // When no AcksTo address is configured, the WS-Addressing anonymous URI is sent in its
            // place.
            Message createSeqMessage =
                Message.CreateMessage(MessageVersion.Default, "http://docs.oasis-open.org/ws-rx/wsrm/200702/CreateSequence",
                                      new CreateSequenceBodyWriter(mdnConfig.AcksToUri == null
                                                                       ? "http://www.w3.org/2005/08/addressing/anonymous"
                                                                       : mdnConfig.AcksToUri.ToString()));

            Message response =
                communicator.Communicate(mdnConfig.Security, x => channel.Request(x), logger, createSeqMessage);

            if (response.IsFault)
            {
                return "";
            }

            // The reply is buffered so it can be read through an XPath navigator; Int32.MaxValue
            // is the largest buffer size the copy may use.
            MessageBuffer messageCopy = response.CreateBufferedCopy(Int32.MaxValue);
            XPathNavigator xPathNavigator = messageCopy.CreateNavigator();

            // The navigator's subtree is written into a memory stream, which is rewound to
            // position 0 so XDocument.Load reads it from the start.
            using (var responseStream = new MemoryStream())
            {
                XmlWriter responseWriter = XmlWriter.Create(responseStream);
                xPathNavigator.WriteSubtree(responseWriter);
                responseWriter.Flush();
                responseWriter.Close();
                responseStream.Position = 0;
                XDocument responseDocument = XDocument.Load(XmlReader.Create(responseStream));

                // Matches on local name only, so the first Identifier element in any namespace,
                // anywhere in the reply, is taken.
                String externalSeqId = responseDocument.Descendants().Where(d => d.Name.LocalName == "Identifier").
                    Select(c => c.Value).FirstOrDefault();

                if (externalSeqId == null)
                {
                    throw new Exception("CreateSequenceResponse Identifier is not found ins response to create sequence");
                }
                return externalSeqId;
            }
        }

        #region Nested type: CreateSequenceBodyWriter

        /// <summary>
        /// Writes the CreateSequence body: a CreateSequence element holding AcksTo, whose Address
        /// child in the WS-Addressing namespace carries the acknowledgement URI. Passing false to
        /// the base constructor marks the body as not buffered.
        /// </summary>
        private class CreateSequenceBodyWriter : BodyWriter
        {
            private readonly string acksToUri;

            public CreateSequenceBodyWriter(string acksToUri)
                : base(false)
            {
                this.acksToUri = acksToUri;
            }

            protected override void OnWriteBodyContents(XmlDictionaryWriter writer)
            {
                writer.WriteStartElement("CreateSequence", "http://docs.oasis-open.org/ws-rx/wsrm/200702");
                writer.WriteStartElement("AcksTo", "http://docs.oasis-open.org/ws-rx/wsrm/200702");
                writer.WriteElementString("Address", "http://www.w3.org/2005/08/addressing", acksToUri);
                writer.WriteEndElement();
                writer.WriteEndElement();
            }
        }

        #endregion
    }
}
