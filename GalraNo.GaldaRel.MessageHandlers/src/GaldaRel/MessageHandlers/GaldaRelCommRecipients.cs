/*
 * Records a message-read event for a secure communication carried as GaldaRelBulkEmailRecipients.
 * The client hook runs base processing first. It then looks up the practice and the patient named
 * by PersonId and writes a MessageRead audit entry with the patient's name. The base result is
 * returned regardless of the audit, whose exceptions are discarded.
 */
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Attributes;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("COMM_RECPT",
                            "A008110D-5C45-4753-A286-0C88DAD7526A",
                            "Threaded Communications Read Receipt Handler",
                            "When patient opens a communication message, a read receipt notification will be sent back to practice.",
                            true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class GaldaRelCommRecipients : MessageProcessorBase<GaldaRelBulkEmailRecipients>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public GaldaRelCommRecipients(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Secure Communications")
        {
            // Traces the incoming message's Id each time the handler is constructed, before any
            // processing.
            Logger.Trace(Configuration.LogTargetName, string.Format("Updating message read status.., message id: {0}", msg.Id));
        }


        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
           {
               bool exitStatus = true;

            exitStatus = base.ClientMessageSpecificProcessing(cdb);
            try
            {
                #region Audit code

                GaldaRelPracticesCollection l_Practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeId, false);
                GaldaRelPatient oPatient = new GaldaRelPatient(cdb, m_GalraNoObject.PersonId);
                var audit = Audit.GetInstance();
                // Indexing [0] assumes the practice lookup returned a row; if it did not, the
                // error ends the audit silently in the empty catch.
                audit.SetContext(l_Practices[0].EnterpriseId, l_Practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                // The audit records the message Id, the patient's PersonId, the name from
                // BuildNameString, and the source application as the name of the SourceApp.NXPP
                // enum member.
                audit.MessageRead(m_GalraNoObject.Id, m_GalraNoObject.PersonId, oPatient.BuildNameString(), Auditing.Audit.SourceApp.NXPP.ToString());
                #endregion
            }
            catch
            {
            }

            return exitStatus;

        }
        #endregion
    }
}
