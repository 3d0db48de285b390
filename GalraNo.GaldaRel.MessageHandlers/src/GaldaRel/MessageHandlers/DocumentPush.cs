using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Attributes;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Registers DOC_PUSH; pushed documents are filed to the patient chart. (The registration was a
    /// copy of the secure communications handler's COMM, which made the handler assembly fail to
    /// register; no source gives this handler's own code, so it takes a new one that its sender uses.)
    /// </summary>
    [MessageProcessorClass("DOC_PUSH",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Threaded Communications Handler",
        "PCommunications is used to send messages to and get replies from a doctor. This communications is between Patient Portal and a Member Practice.",
        true
    )]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GALDAREL)]
    public sealed class DocumentPush : MessageProcessorBase<GaldaRelDocumentPush>
    {
        #region ctor
        /// <summary>
        /// ctor
        /// </summary>
        public DocumentPush(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Documents")
        {
            // null
        }
        #endregion

        #region Processing Hooks
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool exitStatus = true;

            try
            {
                #region Set Read and Sent time 
                // ReceivedWhen is always reset to now, while an existing SentWhen is kept.
                m_GalraNoObject.ReceivedWhen = DateTime.UtcNow;
                if (!m_GalraNoObject.SentWhen.HasValue)
                    m_GalraNoObject.SentWhen = DateTime.UtcNow;
                #endregion
                GaldaRelPracticesCollection oGaldaRelPracticesColl = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeId, false);
                new AssemblySettings();
               
                try
                {
                    // The Id is set to "-50" before charting, the same value this file passes as a
                    // fixed argument to the audit context.
                    m_GalraNoObject.Id = "-50";
                    // A charting failure is traced and makes the handler fail.
                    m_GalraNoObject.SendAndChart(cdb, m_GalraNoObject, AddToChartType.Chart, null, null, false, (GalraNo.GaldaRel.Contracts.ISession)Configuration);
                }
                catch 
                { 
                    Logger.Trace("Failed to process the method SendAndChart()" + m_GalraNoObject.PersonId);
                    exitStatus = false;
                }
                 
            }
            catch (Exception exc)
            {
                exitStatus = false;
                HandleException(exc, "Error -- Resolving User List");
            }
            return exitStatus;
        }
        #endregion
    }
}
