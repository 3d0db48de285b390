/*
 * Runs a batch export of patients in three stages. StartProcessing loads the patients for an
 * enterprise, or for one practice in it, and asks the proceed-input to confirm using the patient
 * count. It then has the repository create the batch and its queue rows.
 * GetBatchProcessStateForBatch turns a batch's message-state strings into counts. FinishProcessing
 * marks the batch finished, asking for confirmation first only while messages are still pending.
 * Start and finish report failures as result statuses instead of throwing. PatientProcessList is
 * instance state: each StartProcessing call refills it before the prompt and batch creation read
 * it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class BatchExportBL : IBatchExportBL
    {
        public BatchExportBL(IQualityReportsRepository repository, IQualityReportingProceedInput proceedInput)
        {
            if (repository == null)
            {
                throw new ArgumentNullException("QualityReportsRepository");
            }
            if (proceedInput == null)
            {
                throw new ArgumentNullException("QualityReportingProceedInput");
            }

            Repository = repository;
            ProceedInput = proceedInput;
        }

        #region Properties

        private IQualityReportsRepository Repository { get; set; }

        /// <summary>
        /// Written by FillPatientProcessList at the start of each StartProcessing call and read by
        /// the later steps of that same call; it keeps the last loaded list afterwards.
        /// </summary>
        private List<Patient> PatientProcessList { get; set; }

        private IQualityReportingProceedInput ProceedInput { get; set; }

        #endregion

       
        public List<string> GetAllBatchExportAgents()
        {
            return Repository.GetAllBatchExportAgentNames();
        }

      
        public List<string> GetAllPracticesForEnterpriseId(string enterpriseid)
        {
            return Repository.GetAllPracticesForEnterpriseId(enterpriseid);
        }

        public List<Provider> GetAllProviders()
        {
            return Repository.GetAllProviders();
        }

       
        /// <summary>
        /// Steps run in a fixed order: load patients, stop on none, prompt, create batch. Any
        /// exception, from the repository or from the prompt, becomes a StartStatus.Error result
        /// carrying the exception text, so callers inspect Status rather than catch.
        /// </summary>
        public ProcessStartResult StartProcessing(string enterpriseId,string practiceId,string reason,string onBehalfOfProviderId,string userId,string agentName,string batchName)
        {
            try
            {
                FillPatientProcessList(enterpriseId, practiceId);

                // A null or empty list returns ZeroPatients before the user is prompted or any
                // batch row is written.
                if (PatientProcessListIsEmpty())
                { 
                    return new ProcessStartResult { Status = StartStatus.ZeroPatients };
                }

                // Only Cancel stops the start; any other ProceedStatus goes on to create the
                // batch.
                ProceedStatus status = GetProceedInput();
                if (status == ProceedStatus.Cancel)
                {
                    return new ProcessStartResult { Status = StartStatus.Cancelled };
                }

                Guid batchId = CreateBatch(enterpriseId, practiceId, userId, agentName, batchName, onBehalfOfProviderId, reason, PatientProcessList);
                return new ProcessStartResult { Status = StartStatus.Started, BatchId = batchId };
            }
            catch (Exception exception)
            {
                return new ProcessStartResult { Status = StartStatus.Error, Error = "Start Encountered an Error: " + exception };
            }
        }
        /// <summary>
        /// Has no try/catch, so repository exceptions reach the caller, unlike StartProcessing and
        /// FinishProcessing.
        /// </summary>
        public BatchProcessState GetBatchProcessStateForBatch(Guid batchId)
        {
            List<string> stateList = Repository.GetAllMessageStatesForBatch(batchId);

            return CreateBatchProcessStateFromStateList(stateList);
        }

        public ProcessFinishResult FinishProcessing(Guid batchId)
        {
            try
            {
                BatchProcessState state = GetBatchProcessStateForBatch(batchId);

                // The && short-circuits: when no message is pending (e.g. 10 states, 0 Pending)
                // the batch is marked finished without prompting; with pending messages the user
                // must not cancel.
                if (!IsFinishedState(state) && ProceedInput.GetFinishInput() == ProceedStatus.Cancel)
                {
                    return new ProcessFinishResult { Status = FinishStatus.Cancelled };
                }

                Repository.SetBatchAsFinished(batchId);

                return new ProcessFinishResult { Status = FinishStatus.Finished };
            }
            catch (Exception exception)
            {
                return new ProcessFinishResult { Status = FinishStatus.Error,Error = "Error Finishing Batch: " + exception};
            }
        }


        #region Helper Methods
        private void FillPatientProcessList(string enterpriseId, string practiceId)
        {
            // A null or empty practice id selects every patient of the enterprise instead of one
            // practice.
            if (String.IsNullOrEmpty(practiceId))
            {
                PatientProcessList = Repository.GetAllPatientsForEnterprise(enterpriseId);
            }

            else
            {
                PatientProcessList = Repository.GetAllPatientsForEnterpriseAndPractice(enterpriseId, practiceId);
            }
        }

        private bool PatientProcessListIsEmpty()
        {
            return PatientProcessList == null || PatientProcessList.Count == 0;
        }

        private ProceedStatus GetProceedInput()
        {
            return ProceedInput.GetStartInput(PatientProcessList.Count);
        }
        private Guid CreateBatch(string enterpriseId,string practiceId,string userId,string agentName,string batchName, string onBehalfOfProvider, string reason, List<Patient> patientList)
        {
            // Turns an empty practice id into null, so the repository gets null for
            // enterprise-wide batches; a null id is left as null.
            if (practiceId == string.Empty)
            {
                practiceId = null;
            }

            // The provider and reason are packed into a single parameter string stored with the
            // batch.
            string parameterString = ParameterBuilder.CreateCCDAParameters(onBehalfOfProvider, reason);
            
            return Repository.
                CreateNewBatchAndAddIntrfQueueRowsAndReturnId(batchName, parameterString, userId, enterpriseId, practiceId,
                                               agentName, BatchProcessingConstants.BatchExportAgentType, Purpose.BatchExport.ToString(),
                                               patientList);
        }

        /// <summary>
        /// Failures are every state that is exactly neither the Processed nor the Pending enum
        /// name. Example: ["Processed","Pending","Failed","Processed"] gives Size 4, Successes 2,
        /// Pending 1, Failures 1.
        /// </summary>
        private BatchProcessState CreateBatchProcessStateFromStateList(List<string> stateList)
        {
            int size = stateList.Count;
            int successes = CountWordInList(QueueEntryState.State.Processed.ToString(), stateList);
            int pending = CountWordInList(QueueEntryState.State.Pending.ToString(), stateList);
            int failures = size - (successes + pending);

            return new BatchProcessState
            {
                Size = size,
                Failures = failures,
                Successes = successes,
                Pending = pending
            };
        }

        /// <summary>
        /// Exact, case-sensitive string equality, so "processed" would count as a failure.
        /// </summary>
        private int CountWordInList(string word,List<string> list)
        {
            return list.Count(w => w == word);
        }

        /// <summary>
        /// An empty state list also has zero pending, so a batch with no messages counts as
        /// finished.
        /// </summary>
        private bool IsFinishedState(BatchProcessState state)
        {
            return (0 == state.Pending);
        }
        #endregion
    }
}
