/*
 * Runs a queue processor that, on each cycle, asks a merged-patients manager to send pending
 * person merges, capped at the configured records per cycle. The manager raises OnRecordProcessed
 * once for each record it handles. The handler logs the kept and dropped person ids and fires a
 * transaction-complete event tagged SEND_MERGED_PATIENT_INFO. A failure while reporting one record
 * is handled inside the handler. A failure of the whole send is logged and becomes the cycle's
 * return text. The config object is passed to the manager as itself and also as its provider
 * interfaces.
 */
using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelPatientMergeReconciliationConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePatientMergeReconciliation", typeof(GaldaRelPatientMergeReconciliationConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPatientMergeReconciliation", typeof(GaldaRelPatientMergeReconciliationConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [QueueProcessorConfigClass(typeof(GaldaRelPatientMergeReconciliationConfig))]
    public class GaldaRelPatientMergeReconciliation : QueueProcessorBase<GaldaRelPatientMergeReconciliationConfig>
    {
        IMergedPatientsManager m_manager;
        public GaldaRelPatientMergeReconciliation(OdbcDataSource dsn, string instanceName)
            : base(dsn, new GaldaRelPatientMergeReconciliationConfig(dsn, instanceName))
        {
            // The same Config instance is passed three times, once as itself and once cast to each
            // provider interface; if the config type did not implement one of them, the cast would
            // throw InvalidCastException here, at construction.
            m_manager = new MergedPatientsManager(Config, (IConfigurationProvider)Config, (ISessionProvider)Config);
            // Subscribing in the constructor, before any cycle runs, ensures every record raised
            // during SendPendingPersonMerges reaches the handler.
            m_manager.OnRecordProcessed += new ProcessingPersonMerge(m_manager_OnRecordProcessed);
        }
        void m_manager_OnRecordProcessed(MergedPatient patient)
        {
            try
            {
                Logger.Info(string.Format("Processing Patient new id {0}, old id {1}", patient.KeepPersonId, patient.DropPersonId));

                base.FireTransCompleteEvent(
                    "Processed " + patient.KeepPersonId,
                    enumQueueProcessorMessageType.general,
                    0,
                    true,
                    MessageType.SEND_MERGED_PATIENT_INFO.ToString());
            }
            catch (Exception e)
            {
                // Handling the exception here keeps a reporting failure for one record from
                // propagating back into the manager's send loop.
                HandleException(e, "m_manager_OnRecordProcessed");
            }
        }
        protected override string HandleMessageProcessing()
        {
            // An empty string is the success result; on failure it is replaced by the exception's
            // message chain.
            string ret = string.Empty;
            try
            {
                // The cap is converted to int before being passed, so it limits how many merges
                // one cycle sends.
                m_manager.SendPendingPersonMerges((int)Config.MaxRecordsPerCycle);
            }
            catch (Exception e)
            {
                ret = UtilityFunctions.RecursiveExceptionMessage(e);
                // ShowGUI is cleared before the handler runs, as the other processors here do.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, m_LogName);
            }
            finally
            {
                // Sits in finally, so the finishing event fires whether the send succeeded or
                // threw.
                FireEvent("Finishing Bulk State Export", enumQueueProcessorMessageType.processor);
            }
            return ret;
        }
    }
}
