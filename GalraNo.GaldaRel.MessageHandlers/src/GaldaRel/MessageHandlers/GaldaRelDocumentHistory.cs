/*
 * Handles a document-read message on the client side by recording an audit entry after the base
 * class's own client processing succeeds. It loads the practice for the message's practice id and
 * configures the shared audit instance with that practice's enterprise and practice ids and the
 * connection's credentials. It then logs that the patient read the document. Audit failures are
 * swallowed, so the method returns exactly what the base processing returned.
 */
using System;

using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Attributes; 
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.ClientSchema;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Logging;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Security;
using GalraNo.GaldaRel.Utilities; 

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("DOC_HIST", "A008110D-5C45-4753-A286-0C88DAD7526A", "Update Document Read Status", "Update document read status on client side", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public sealed class GaldaRelDocumentHistory : MessageProcessorBase<GaldaRelDocumentAction>
	{
		#region CONSTRUCTOR
        /// <summary>
        /// Passes config and message by reference to the base along with the display name, and only
        /// traces the incoming message id.
        /// </summary>
        public GaldaRelDocumentHistory(ref iQueueProcessorConfig cfg,ref iGaldaRelMessage msg,bool isPartOfBulkMessage)
			: base(ref cfg,ref msg,isPartOfBulkMessage,"Update Document Read Status")
		{
            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName,string.Format("Updating document read status.., message id: {0}",msg.Id));
        }
    

		#endregion

		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool bRetCode = base.ClientMessageSpecificProcessing(cdb);
			try
			{
				// The audit is written only when the base processing reported success; otherwise
				// the failed result is returned unchanged.
				if(bRetCode)
				{
					// Save Document Audit 
                    // Document Audit add information about the staff personnel who viewed the document 
                    // In order to obtain NEnterpriseID and NGPraacticeID we need to get practice first 
                    try
                    {
                        // The audit context needs the enterprise and practice ids, which come from
                        // the first practice loaded for the message's practice id. If none is
                        // found, the failure falls into the empty catch and no audit is written.
                        GaldaRelPracticesCollection Practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeId, false);
                        Audit a = Audit.GetInstance();                        
                        // The trailing literal arguments are passed as fixed values.
                        a.SetContext(Practices[0].EnterpriseId, Practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                        // Two arguments are passed as empty strings; only the document id, person
                        // id, title and patient name come from the message.
                        a.DocumentReadByPatient(m_GalraNoObject.Id, m_GalraNoObject.PersonId, "", m_GalraNoObject.DocTitle, m_GalraNoObject.DocPatientName, "");
                    }
                    catch
                    {
                    }
                }
			}
			catch(Exception ex)
			{
				HandleException(ex, "Client Message Specific Processing");
			}
			return bRetCode;
		}
	}
}
