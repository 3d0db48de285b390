/*
 * Creates one clinical-summary export batch from user input. It reads the input once and stops if
 * the user cancelled. Otherwise it loads the patients for the chosen enterprise and practice,
 * builds the XML parameter string, and has the repository create the batch with its queue rows,
 * returning the new batch id. Every outcome, including an exception, comes back as a status in the
 * result instead of being thrown.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.Database;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing.ClinicalSummary
{
    public class ClinicalSummaryBL : IClinicalSummaryBL
    {
        /// <summary>
        /// Both dependencies are required, so a null one throws ArgumentNullException at
        /// construction rather than failing later inside CreateNewClinicalSummary.
        /// </summary>
        public ClinicalSummaryBL(IClinicalSummaryInput input, IBatchProcessingRepository repository)
        {
            if (input == null)
                throw new ArgumentNullException("ClinicalSummaryInput");

            if (repository == null)
                throw new ArgumentNullException("Repository");

            Input = input;
            Repository = repository;
        }

        private IClinicalSummaryInput Input { get; set; }
        private IBatchProcessingRepository Repository { get; set; }

        public CreateNewBatchResult CreateNewClinicalSummary()
        {
            try
            {
                // GetInput is called once per creation, and that one result feeds the patient
                // query, the parameters and the batch fields.
                var input = Input.GetInput();
                if (input.IsCancelled)
                {
                    return new CreateNewBatchResult { Status = CreateStatus.Cancelled };
                }

                var patientList = GetPatientList(input);
                // A null or empty patient list ends with ZeroPatients before anything is written,
                // so no empty batch is created.
                if (patientList == null || patientList.Count == 0)
                    return new CreateNewBatchResult { Status = CreateStatus.ZeroPatients };

                var parameters = CreateParameterString(input);
                Guid response = Repository.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(input.BatchName,
                                                                                         parameters,
                                                                                         input.UserId,
                                                                                         input.EnterpriseId,
                                                                                         input.PracticeId,
                                                                                         input.AgentName,
                                                                                         BatchProcessingConstants.BatchExportAgentType,
                                                                                         Purpose.CCDA.ToString(),
                                                                                         patientList);

                return new CreateNewBatchResult { BatchId = response, Status = CreateStatus.Created };
            }
            catch (Exception ex)
            {
                // Exceptions from the input, the query or the creation all end here, with BatchId
                // left at Guid.Empty and the full exception text in Error.
                return new CreateNewBatchResult { Status = CreateStatus.Error, Error = "Error Creating Batch: " + ex };
            }
        }

        private List<Patient> GetPatientList(IClinicalSummaryInputResult input)
        {
            return Repository.GetAllPatientsForEnterpriseAndPractice(input);
        }

        private string CreateParameterString(IClinicalSummaryInputResult input)
        {
            return ParameterBuilder.CreateCCDAParameters(input);
        }
    }
}
