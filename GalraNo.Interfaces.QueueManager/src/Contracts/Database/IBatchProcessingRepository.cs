/*
 * Data access contract for creating and tracking batches. It lists quality reporting and batch
 * export agent names, the patients of an enterprise and practice, practices, providers and
 * locations. It creates a batch together with its queue rows and returns the new batch Guid.
 * Finished batches are marked by id, and the batch queue table for an enterprise and practice is
 * read for display.
 */
using GalraNo.Data;
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IBatchProcessingRepository
    {
        List<string> GetAllQualityReportingAgentNames();
        List<string> GetAllBatchExportAgentNames();
        List<Patient> GetAllPatientsForEnterpriseAndPractice(IClinicalSummaryInputResult input);
        /// <summary>
        /// useHqmFiltering defaults to false, so callers that omit it never ask for HQM filtering.
        /// </summary>
        List<Patient> GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(string enterpriseId, string practiceId, bool useHqmFiltering = false);
        Guid CreateNewBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string batchParameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients, List<string> agentParameters);
        /// <summary>
        /// Same as the overload above but without the agentParameters list.
        /// </summary>
        Guid CreateNewBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string parameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients);
        List<string> GetAllPracticesForEnterpriseId(string enterpriseId);
        List<Provider> GetAllProviders();
        System.Data.DataSet GetAllLocations();
        System.Data.DataSet GetProviders();
        void SetBatchAsFinished(Guid batchId);
        /// <summary>
        /// HQM variant: instead of a prebuilt parameter list it takes the date range and an
        /// IAgentParameterBuilder.
        /// </summary>
        Guid CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string parameters, string userId, string enterpriseId, string practiceId, string agentName, string qrdaAgentType, string toString, string fromDate, string toDate, IAgentParameterBuilder parameterbuilder, List<Patient> patients);
        SmartDataTable GetBatchQueueTable(string enterpriseId, string practiceId);
    }
}
