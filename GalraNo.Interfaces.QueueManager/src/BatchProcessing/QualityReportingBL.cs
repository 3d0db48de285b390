/*
 * Runs a quality-reporting batch through three stages: start, progress and finish. Starting loads
 * patients for the enterprise and practice into a list held on the instance, asks the user to
 * confirm given that count, then has the repository create the batch and its queue rows and
 * returns the batch id. Progress is worked out by counting the state strings stored for the
 * batch's messages. Finishing checks for pending entries and asks the user whether to cancel only
 * when some remain. The start helpers share the patient list field, so they rely on
 * StartProcessing filling it first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using GalraNo.Interfaces.Common;
using GalraNo.Core;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class QualityReportingBL : IQualityReportingBL
    {
        /// <summary>
        /// Each collaborator is required, and a null one throws before any property is assigned.
        /// </summary>
        public QualityReportingBL(IQualityReportsRepository qualityReportingRepository, 
                                    IQualityReportingProceedInput qualityReportingProceedInput,
                                    IAgentParameterBuilder agentParameterBuilder)
        {
            if (qualityReportingRepository == null) { throw new ArgumentNullException("QualityReportingRepository"); }
            if (qualityReportingProceedInput == null) { throw new ArgumentNullException("QualityReportingProceedInput"); }
            if (agentParameterBuilder == null) { throw new ArgumentNullException("AgentParameterBuilder"); }

            Repository = qualityReportingRepository;
            ProceedInput = qualityReportingProceedInput;
            AgentParameterBuilder = agentParameterBuilder;
        }

        private IQualityReportsRepository Repository { get; set; }
        private IQualityReportingProceedInput ProceedInput { get; set; }
        private IAgentParameterBuilder AgentParameterBuilder { get; set; }

        /// <summary>
        /// Replaced on every start and then read by the emptiness check, the confirmation prompt
        /// and CreateBatch.
        /// </summary>
        private List<Patient> PatientProcessList { get; set; }

        #region IQualityReportingBL

        public List<string> GetAllQualityReportingAgents()
        {
            return Repository.GetAllQualityReportingAgentNames();
        }

        /// <summary>
        /// The order matters: an empty list returns ZeroPatients before the user is prompted, and a
        /// cancel returns before any batch exists. Exceptions become an Error result carrying the
        /// exception text, so callers check Status instead of catching.
        /// </summary>
        public ProcessStartResult StartProcessing(string enterpriseId, string practiceId, string userId, string agentName, string batchName, string fromDate, string toDate)
        {
            try
            {
                // The HQM check is evaluated here for loading and again inside CreateBatch, so the
                // agent info is created twice per start.
                FillPatientProcessList(enterpriseId, practiceId, UseHqmMeasuresFiltering(agentName));

                if (PatientProcessListIsEmpty()) { return new ProcessStartResult() { Status = StartStatus.ZeroPatients}; }

                ProceedStatus proceedInput = GetProceedInput();
                if (proceedInput == ProceedStatus.Cancel) { return new ProcessStartResult() { Status = StartStatus.Cancelled };}

                Guid batchId = CreateBatch(enterpriseId, practiceId, userId, agentName, batchName, fromDate, toDate, PatientProcessList);
                return new ProcessStartResult() { Status = StartStatus.Started, BatchId = batchId };
            }
            catch (Exception e)
            {
                return new ProcessStartResult() { Status = StartStatus.Error, Error = "Start Encountered an Error: " + e };
            }           
        }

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
                // The && short-circuits, so the user is prompted only while entries are still
                // pending. If they don't cancel, Finished is returned even with pending entries
                // left.
                if (!IsFinishedState(state) && ProceedInput.GetFinishInput() == ProceedStatus.Cancel)
                {
                    return new ProcessFinishResult() { Status = FinishStatus.Cancelled };
                }

                return new ProcessFinishResult() { Status = FinishStatus.Finished };
            }
            catch (Exception e)
            {
                return new ProcessFinishResult() { Status = FinishStatus.Error, Error = "Error Finishing Batch: "+e};
            }
        }

        #endregion //IQualityReportingBL

        #region Start

        private void FillPatientProcessList(string enterpriseId, string practiceId, bool useHqmFiltering)
        {
            PatientProcessList = Repository.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(enterpriseId, practiceId, useHqmFiltering);
        }

        private bool PatientProcessListIsEmpty()
        {
            return (PatientProcessList == null) || (PatientProcessList.Count == 0);
        }

        private ProceedStatus GetProceedInput()
        {
            return ProceedInput.GetStartInput(PatientProcessList.Count);
        }

        /// <summary>
        /// True only when the option exists, is set to true and the lookup table exists. A
        /// NullReferenceException anywhere in the chain counts as no filtering, while other
        /// exceptions reach the caller's catch.
        /// </summary>
        private bool UseHqmMeasuresFiltering(string agentName)
        {
            try
            {
                using (AgentInfo agent = AgentParameterBuilder.AgentFactory.CreateAgentInfo(agentName, BatchProcessingConstants.QRDAAgentType))
                {
                    return agent.Options.OptionExist("Use_HQM_Measures_Filtering") &&
                           agent.Options["Use_HQM_Measures_Filtering"].GetBoolean() &&
                           agent.Lookup.DoesTableExists("HQM_PracticePersonMeasureList");
                }
            }
            catch(NullReferenceException)
            {
                return false;
            }
        }

        private Guid CreateBatch(string enterpriseId, string practiceId, string userId, string agentName, string batchName, string fromDate, string toDate, List<Patient> patientList)
        {
            // An empty practice id is passed on as null. The patient list was already loaded with
            // the original value.
            if (practiceId == string.Empty) { practiceId = null; }
            string parameters = ParameterBuilder.CreateQRDAParameters(fromDate, toDate, "");

            // The HQM path hands the repository the parameter builder instead of the loaded
            // patient list, so in that case the list only decided the zero-patient and
            // confirmation steps.
            if (UseHqmMeasuresFiltering(agentName))
            {
                return Repository.CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(batchName, parameters, userId, enterpriseId, practiceId,
                    agentName, BatchProcessingConstants.QRDAAgentType, Purpose.Amb_Practices_CMS.ToString(), fromDate, toDate, AgentParameterBuilder);
            }
            else
            {
                List<string> agentParameters = AgentParameterBuilder.BuildAgentParameters(agentName, fromDate, toDate);
                // A null result selects the overload without agent parameters.
                if (agentParameters == null)
                {
                    return Repository.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(batchName, parameters, userId, enterpriseId, practiceId,
                        agentName, BatchProcessingConstants.QRDAAgentType, Purpose.Amb_Practices_CMS.ToString(), patientList);
                }
                else
                {
                    return Repository.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(batchName, parameters, userId, enterpriseId, practiceId,
                        agentName, BatchProcessingConstants.QRDAAgentType, Purpose.Amb_Practices_CMS.ToString(), patientList, agentParameters);
                }
            }
        }

        #endregion

        #region Update

        /// <summary>
        /// Any state that is neither Success nor Pending counts as a failure. For example,
        /// [Success, Pending, Failed, Success] gives Size 4, Successes 2, Pending 1 and Failures 4
        /// - (2 + 1) = 1. An empty list gives all zeros.
        /// </summary>
        private BatchProcessState CreateBatchProcessStateFromStateList(List<string> stateList)
        {
            int size = stateList.Count;
            int successes = CountWordInList(QueueEntryState.State.Success.ToString(), stateList);
            int pending = CountWordInList(QueueEntryState.State.Pending.ToString(), stateList);
            int failures = size - (successes + pending);

            return new BatchProcessState() {Size = size, Failures = failures, Successes = successes, Pending = pending};
        }

        private int CountWordInList(string word, List<string> list)
        {
            // Matching is exact and case-sensitive, so a state spelled differently falls into
            // failures.
            return list.Where(w => w == word).Count();
        }

        #endregion //Update

        #region Finish

        /// <summary>
        /// Failures do not block finishing. A batch with no entries counts as finished.
        /// </summary>
        private bool IsFinishedState(BatchProcessState state)
        {
            return state.Pending == 0;
        }

        #endregion //Finish
    }
}
