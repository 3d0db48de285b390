/*
 * Creates a QRDA export batch from user input, choosing one of three ways to write it.
 * CreateNewQRDA reads the input, stops on cancellation and loads the patients with at least one
 * encounter. CreateBatch then builds the shared reporting-period parameters and asks the HQM
 * filter whether the agent uses it. With HQM filtering, the repository receives the dates and the
 * agent parameter builder itself. Otherwise, the builder's per-measure parameter list, when it
 * returns one, is passed along with the patients. All outcomes and exceptions are returned as a
 * status rather than thrown.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.Database;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing.QRDA
{
    public class QRDABL : IQRDABL
    {
        /// <summary>
        /// All four dependencies are required, and any null one throws ArgumentNullException naming
        /// it.
        /// </summary>
        public QRDABL(IQRDAInput input, IBatchProcessingRepository batchProcessingRepository, IAgentParameterBuilder parameterBuilder, IAgentHQMFilteringBL hqmFiltering)
        {
            if (input == null)
                throw new ArgumentNullException("QRDAInput");

            if (batchProcessingRepository == null)
                throw new ArgumentNullException("BatchProcessingRepository");

            if (parameterBuilder == null)
                throw new ArgumentNullException("ParameterBuilder");

            if (hqmFiltering == null)
                throw new ArgumentNullException("HQMFiltering");

            Input = input;
            Repository = batchProcessingRepository;
            AgentParameterBuilder = parameterBuilder;
            HQMFiltering = hqmFiltering;
        }

        private IQRDAInput Input { get; set; }
        private IBatchProcessingRepository Repository { get; set; }
        private IAgentParameterBuilder AgentParameterBuilder { get; set; }
        private IAgentHQMFilteringBL HQMFiltering { get; set; }

        public CreateNewBatchResult CreateNewQRDA()
        {
            try
            {
                // The input is read once, and its dates, agent name and ids drive both the patient
                // query and the batch creation.
                var input = Input.GetInput();
                if (input.IsCancelled)
                {
                    return new CreateNewBatchResult{Status = CreateStatus.Cancelled};
                }
                
                var patientList = GetPatientList(input);
                // A null or empty patient list returns ZeroPatients before CreateBatch runs, so
                // neither the HQM check nor the agent parameter builder is consulted.
                if (patientList == null || patientList.Count == 0)
                    return new CreateNewBatchResult { Status = CreateStatus.ZeroPatients };

                var batchId = CreateBatch(input, patientList);

                return new CreateNewBatchResult { BatchId = batchId, Status = CreateStatus.Created };
            }
            catch (Exception ex)
            {
                // Any exception, including one from the agent parameter builder or the repository,
                // becomes an Error result with BatchId left at Guid.Empty.
                return new CreateNewBatchResult { Status = CreateStatus.Error, Error = "Error Creating QRDA: " + ex };
            }
        }

        private List<Patient> GetPatientList(QRDAInputResult input)
        {
            // Unlike the clinical summary query, this one takes only the enterprise and practice
            // ids and keeps only patients with at least one encounter.
            return Repository.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(input.EnterpriseId, input.PracticeId, false);
        }

        private string CreateParameterString(QRDAInputResult input)
        {
            // No measure id is passed, so the shared parameters hold only the reporting period
            // under the Longitudinal profile.
            return ParameterBuilder.CreateQRDAParameters(input.FromDate, input.ToDate);
        }

        private Guid CreateBatch(QRDAInputResult input, List<Patient> patientList)
        {
            // The shared parameters are built first because all three creation paths below receive
            // them.
            var sharedParameters = CreateParameterString(input);

            // When HQM filtering applies, the repository receives the builder and the dates, and
            // BuildAgentParameters is not called here.
            if (HQMFiltering.ShouldUseHQMFiltering(input.AgentName))
            {
                return Repository.CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(input.BatchName,
                                                                                 sharedParameters,
                                                                                 input.UserId,
                                                                                 input.EnterpriseId,
                                                                                 input.PracticeId,
                                                                                 input.AgentName,
                                                                                 BatchProcessingConstants.QRDAAgentType,
                                                                                 Purpose.QRDA.ToString(),
                                                                                 input.FromDate,
                                                                                 input.ToDate,
                                                                                 AgentParameterBuilder,
                                                                                 patientList);
            }

            // A null list selects the overload without individual parameters. Any other list, even
            // an empty one, goes to the overload that takes it.
            var individualParameters = AgentParameterBuilder.BuildAgentParameters(input.AgentName,
                                                                                  input.FromDate,
                                                                                  input.ToDate);

            if (individualParameters == null)
                return Repository.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(input.BatchName,
                                                                                 sharedParameters,
                                                                                 input.UserId,
                                                                                 input.EnterpriseId,
                                                                                 input.PracticeId,
                                                                                 input.AgentName,
                                                                                 BatchProcessingConstants.QRDAAgentType,
                                                                                 Purpose.QRDA.ToString(),
                                                                                 patientList);
            
            return Repository.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(input.BatchName,
                                                                                            sharedParameters,
                                                                                            input.UserId,
                                                                                            input.EnterpriseId,
                                                                                            input.PracticeId,
                                                                                            input.AgentName,
                                                                                            BatchProcessingConstants.QRDAAgentType,
                                                                                            Purpose.QRDA.ToString(),
                                                                                            patientList,
                                                                                            individualParameters);
        }
    }
}
