/*
 * Defines the data access behind batch export and quality reporting: agent, practice and provider
 * lists, patient selection for an enterprise with optional practice and encounter filters, and
 * creation of a batch with its interface queue rows in one call that returns the new batch id.
 * That id is then the key for reading message states and for marking the batch finished. An HQM
 * variant takes a date range and an agent parameter builder.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IQualityReportsRepository
    {
        List<string> GetAllQualityReportingAgentNames();
        List<string> GetAllBatchExportAgentNames();
        List<Patient> GetAllPatientsForEnterprise(string enterpriseId);
        List<Patient> GetAllPatientsForEnterpriseAndPractice(string enterpriseId, string practiceId);
        /// <summary>
        /// useHqmFiltering defaults to false, so callers that omit it pass false.
        /// </summary>
        List<Patient> GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(string enterpriseId, string practiceId, bool useHqmFiltering = false);
        /// <summary>
        /// The two overloads differ only in the trailing agentParameters list.
        /// </summary>
        Guid CreateNewBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string batchParameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients, List<string> agentParameters);
        Guid CreateNewBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string parameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients);
        List<string> GetAllMessageStatesForBatch(Guid batchId);
        List<string> GetAllPracticesForEnterpriseId(string enterpriseId);
        List<Provider> GetAllProviders();
        void SetBatchAsFinished(Guid batchId);
        Guid CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string parameters, string userId, string enterpriseId, string practiceId, string agentName, string qrdaAgentType, string toString, string fromDate, string toDate, IAgentParameterBuilder parameterbuilder);
    }
}
