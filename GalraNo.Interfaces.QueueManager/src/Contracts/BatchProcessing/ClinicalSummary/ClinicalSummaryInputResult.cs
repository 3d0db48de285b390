/*
 * Holds one user's choices for a clinical summary batch: the target enterprise and practice, the
 * agent, the batch name, the provider and reason written into the parameters, the location and
 * provider selections, and whether the user cancelled.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary
{
    public class ClinicalSummaryInputResult : IClinicalSummaryInputResult
    {
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string UserId { get; set; }
        public string AgentName { get; set; }
        public string BatchName { get; set; }
        public string OnBehalfOfProviderId { get; set; }
        public string Reason { get; set; }
        public List<Guid> LocationsToExport { get; set; }
        public bool EncounterRendering { get; set; }
        public bool PatientsPCP { get; set; }
        public ProviderOptionTypeForBatch BatchNumberOfProviders { get; set; }
        public List<Guid> ProvidersToExport { get; set; }
        /// <summary>
        /// When this is true, ClinicalSummaryBL returns Cancelled without reading the other fields.
        /// </summary>
        public bool IsCancelled { get; set; }
    }
}
