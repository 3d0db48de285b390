/*
 * Declares the batch processing contracts: the statuses a start or finish attempt reports, the
 * application entry points for batch export and quality reporting, and the business logic
 * interfaces behind them. Both business logic interfaces share one lifecycle: StartProcessing
 * returns a result carrying a batch id, GetBatchProcessStateForBatch polls that batch by id, and
 * FinishProcessing closes it.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public enum FinishStatus
    {
        Cancelled,
        Finished,
        Error
    }

    public interface IAppBatchExportBL
    {
        void CreateBatchByPractice();
        void CreateBatchByProvider();
    }

    public interface IAppQualityReportingBL
    {
        void GenerateQRDA();
    }

    public interface IBatchExportBL
    {
        List<string> GetAllBatchExportAgents();
        List<string> GetAllPracticesForEnterpriseId(string enterpriseid);
        List<Provider> GetAllProviders();
        ProcessStartResult StartProcessing(string enterpriseId, string practiceId, string reason, string onBehalfOfProviderId, string userId, string agentName, string batchName);
        BatchProcessState GetBatchProcessStateForBatch(Guid batchId);
        ProcessFinishResult FinishProcessing(Guid batchId);
    }

    public interface IQualityReportingBL
    {
        List<string> GetAllQualityReportingAgents();
        ProcessStartResult StartProcessing(string enterpriseId, string practiceId, string userId, string agentName, string batchName, string fromDate, string toDate);
        BatchProcessState GetBatchProcessStateForBatch(Guid batchId);
        ProcessFinishResult FinishProcessing(Guid batchId);
    }

    /// <summary>
    /// ZeroPatients is a start result separate from Error; the export form reports it as no
    /// patients found rather than as a failure.
    /// </summary>
    public enum StartStatus
    {
        Started,
        Error,
        Cancelled,
        ZeroPatients
    }
}
