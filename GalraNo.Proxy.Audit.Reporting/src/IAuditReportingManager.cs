/*
 * Extends the shared audit reporting contract and IService with an asynchronous Begin/End form of
 * GenerateReport for the proxy to use.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;

namespace GalraNo.Proxy.Audit.Reporting
{
    /// <summary>
    /// Defines the service contract for the audit reporting service.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IAuditReportingManager : GalraNo.Contract.Audit.Reporting.IAuditReportingManager, IService
    {
        /// <summary>
        /// With AsyncPattern set, WCF treats this Begin method and EndGenerateReport as a single
        /// operation named GenerateReport. That is why the End method carries no OperationContract
        /// attribute of its own.
        /// </summary>
        [OperationContract(Name = "GenerateReport", AsyncPattern = true)]
        IAsyncResult BeginGenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames, IEnumerable<int> userIds, 
            IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds, IEnumerable<AuditAction> actions, DateTime startDate,
            DateTime endDate, int restrictReportBy, AsyncCallback asyncCallBack, Object state);

        AuditReportResult EndGenerateReport(IAsyncResult result);
    }
}
