/*
 * Holds the choices gathered for a clinical summary batch: enterprise, practice and user ids,
 * agent and batch names, an on-behalf-of provider and a reason, locations and providers to export
 * as Guid lists, two boolean options and a provider scope. IsCancelled carries whether the input
 * was abandoned.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary
{
    public interface IClinicalSummaryInputResult
    {
        string EnterpriseId { get; set; }
        string PracticeId { get; set; }
        string UserId { get; set; }
        string AgentName { get; set; }
        string BatchName { get; set; }
        string OnBehalfOfProviderId { get; set; }
        string Reason { get; set; }
        List<Guid> LocationsToExport { get; set; }
        bool EncounterRendering { get; set; }
        bool PatientsPCP { get; set; }
        ProviderOptionTypeForBatch BatchNumberOfProviders { get; set; }
        List<Guid> ProvidersToExport { get; set; }
        bool IsCancelled { get; set; }
    }
}
