using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading;
using System.Xml;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.Wcf.Behaviors;

namespace GalraNo.Hie.Core.Wcf.ReliableMessaging
{
    public static class Namespaces
    {
        /// <summary>WS-ReliableMessaging 1.2, which the delivery notifications (MDN) use.</summary>
        public const string Mdn = "http://docs.oasis-open.org/ws-rx/wsrm/200702";
    }

    /// <summary>Waits for the acknowledgement of a reliable-messaging sequence.</summary>
    public interface IAckBroker
    {
        /// <summary>Names the sequence whose acknowledgement GetAck waits for.</summary>
        void RegisterSequenceId(ICoreLogger logger, string sequenceId);

        /// <summary>True when the registered sequence was acknowledged (within the wait).</summary>
        bool GetAck();
    }

    /// <summary>
    /// Acknowledgements arrive as SequenceAcknowledgement headers on replies (see
    /// ReliableMessagingBehavior), on whichever channel; the broker matches them to the sequence a
    /// caller registered.
    /// </summary>
    public class AckBroker : IAckBroker
    {
        // How long GetAck waits; no source gives it.
        private static readonly TimeSpan AckWait = TimeSpan.FromSeconds(30);

        private static readonly Dictionary<string, ManualResetEvent> Pending = new Dictionary<string, ManualResetEvent>();

        private string sequenceId;
        private ICoreLogger logger;

        public void RegisterSequenceId(ICoreLogger logger, string sequenceId)
        {
            this.logger = logger;
            this.sequenceId = sequenceId;
            lock (Pending)
            {
                if (!Pending.ContainsKey(sequenceId)) Pending[sequenceId] = new ManualResetEvent(false);
            }
        }

        public bool GetAck()
        {
            ManualResetEvent signal;
            lock (Pending)
            {
                if (sequenceId == null || !Pending.TryGetValue(sequenceId, out signal)) return false;
            }
            bool acknowledged = signal.WaitOne(AckWait);
            lock (Pending)
            {
                Pending.Remove(sequenceId);
            }
            if (logger != null) logger.Trace(string.Format("Sequence '{0}' acknowledged: {1}", sequenceId, acknowledged));
            return acknowledged;
        }

        /// <summary>Marks the sequence acknowledged.</summary>
        public static void Acknowledge(string sequenceId)
        {
            if (sequenceId == null) return;
            lock (Pending)
            {
                ManualResetEvent signal;
                if (!Pending.TryGetValue(sequenceId, out signal))
                {
                    signal = new ManualResetEvent(false);
                    Pending[sequenceId] = signal;
                }
                signal.Set();
            }
        }
    }

    /// <summary>Reads SequenceAcknowledgement headers from replies and hands them to the AckBroker.</summary>
    public class ReliableMessagingBehavior : ClientInspectorBehavior
    {
        private readonly ICoreLogger logger;

        public ReliableMessagingBehavior(ICoreLogger logger)
        {
            this.logger = logger;
        }

        public override object BeforeSendRequest(ref Message request, IClientChannel channel)
        {
            return null;
        }

        public override void AfterReceiveReply(ref Message reply, object correlationState)
        {
            if (reply == null) return;
            int index = reply.Headers.FindHeader("SequenceAcknowledgement", Namespaces.Mdn);
            if (index < 0) return;
            using (XmlDictionaryReader reader = reply.Headers.GetReaderAtHeader(index))
            {
                while (reader.Read())
                {
                    if (reader.NodeType == XmlNodeType.Element && reader.LocalName == "Identifier")
                    {
                        string identifier = reader.ReadElementContentAsString();
                        if (logger != null) logger.Trace("SequenceAcknowledgement received for " + identifier);
                        AckBroker.Acknowledge(identifier);
                        break;
                    }
                }
            }
        }
    }
}
