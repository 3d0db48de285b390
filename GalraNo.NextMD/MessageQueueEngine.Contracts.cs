using System.IO;
using System.Xml.Serialization;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Engines
{
    public partial class MessageQueueEngine
    {
        /// <summary>The message type of an export audit row sent to the portal (the medications' initial load).</summary>
        public const string ExportAuditType = "EXP_AUDIT";

        /// <summary>Queues an export audit row, its XML as the body.</summary>
        public void EnQueue(ExportAudit audit)
        {
            string xml;
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(ExportAudit)).Serialize(w, audit);
                xml = w.ToString();
            }
            EnQueue(new QueuedMessage { Type = ExportAuditType, MessageTypeGUID = SyncCancelReasonsTypeGUID, Message = xml });
        }

        /// <summary>The message type of a practice's appointment cancel reasons (the SYNC_RSN handler's).</summary>
        public const string SyncCancelReasonsType = "SYNC_RSN";

        public const string SyncCancelReasonsTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";

        /// <summary>Queues each cancel reason as a message of its own, the reason's XML as the body.</summary>
        public void EnQueue(ApptCancelReason[] reasons)
        {
            if (reasons == null)
                return;
            XmlSerializer serializer = new XmlSerializer(typeof(ApptCancelReason));
            foreach (ApptCancelReason reason in reasons)
            {
                string xml;
                using (StringWriter w = new StringWriter())
                {
                    serializer.Serialize(w, reason);
                    xml = w.ToString();
                }
                EnQueue(new QueuedMessage
                {
                    Type = SyncCancelReasonsType,
                    MessageTypeGUID = SyncCancelReasonsTypeGUID,
                    NxPracticeId = reason.NxPracticeId,
                    Message = xml
                });
            }
        }
    }
}
