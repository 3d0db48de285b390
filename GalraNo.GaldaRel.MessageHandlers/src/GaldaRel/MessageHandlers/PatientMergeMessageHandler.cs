/*
 * Applies a person merge, keeping KeepPersonId and dropping DropPersonId, through
 * ProcesPersonMerge of MergedPatientsManager on both the server and the client. On the client the
 * merge runs in PreProcessClientMessage, before the base pre-processing, after the merged record
 * is loaded from the attachment if needed. On the server it runs in
 * ServerMessageSpecificProcessing, where any failure is logged and not rethrown.
 */
using System;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Interface;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("PAT_MRG", "A008110D-5C45-4753-A286-0C88DAD7526A", "Person Merge", "Handles the reconciliation of merged person information", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public class PatientMergeMessageHandler : QueuedMessageProcessorBase<MergedPatient, MergedPatientsManager>
    {
        public PatientMergeMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Merge") { }

        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            // If the contract has not been loaded yet, the attachment is parsed now; the second
            // check covers the case where that still leaves it null.
            if (m_ContractObject == null)
                ClientProcessFileAttachment();

            
            if (m_ContractObject == null)
            {
                Logger.Error(this.Configuration.LogTargetName, "Null Patient Information record");
                // Returning false skips both the merge and the base pre-processing.
                return false;
            }
            ///------------Debug purpose only-------------///
            Logger.Info(this.Configuration.LogTargetName, string.Format("Merge Patinet Record Keep Id {0}, Drop Id {1}, PracticeId {2}", m_ContractObject.KeepPersonId, m_ContractObject.DropPersonId, m_ContractObject.NxPracticeId));
            // These lookups only feed the log lines below; an id that resolves to no person is
            // logged, and the merge still goes ahead.
            NGWebPersonCollection personToKeep = new NGWebPersonCollection(cdb, m_ContractObject.KeepPersonId, false);
            NGWebPersonCollection personToDrop = new NGWebPersonCollection(cdb, m_ContractObject.DropPersonId, false);
            if (personToKeep.Count > 0)
                Logger.Info(this.Configuration.LogTargetName, string.Format("Keep Person Name {0} {1}", personToKeep[0].FirstName, personToKeep[0].LastName));
            else Logger.Info("Unable to resolve Keep Person Id ");
            if (personToDrop.Count > 0)
                Logger.Info(this.Configuration.LogTargetName, string.Format("Drop Person Name {0} {1}", personToDrop[0].FirstName, personToDrop[0].LastName));
            else Logger.Info("Unable to resolve Drop Person Id ");
            ///------------Debug purpose only-------------///
            m_DataLayerobject.ProcesPersonMerge(m_ContractObject);
           
            // The merge has already been applied by the time the base pre-processing runs; its
            // result is what this method returns.
            return base.PreProcessClientMessage(cdb);
        }
        
        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                // The full header and contract are traced only when trace logging is on.
                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(this.Configuration.LogTargetName,MessageHeader.ToString());
                }

                if (this.m_ContractObject == null) 
                { 
                    // A null contract throws into the catch below, so it ends in HandleException
                    // instead of reaching the merge.
                    throw new Exception(String.Format("Unable to Serialize {0} Object",typeof(MergedPatient).ToString()));
                }

                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(this.Configuration.LogTargetName, m_ContractObject.ToString());
                }
                Logger.Info(this.Configuration.LogTargetName, string.Format("Merge Patinet Record Keep Id {0}, Drop Id {1}, PracticeId {2}", m_ContractObject.KeepPersonId, m_ContractObject.DropPersonId, m_ContractObject.NxPracticeId));
                m_DataLayerobject.ProcesPersonMerge(m_ContractObject);
            }
            
            catch (Exception e)
            {
                HandleException(e, "Failed to Process Patient Merge Notification");
            }
            
        }

    }

}
