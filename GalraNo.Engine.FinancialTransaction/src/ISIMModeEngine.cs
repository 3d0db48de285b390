/*
 * Declares a WCF contract that returns the SIM mode for a source within an enterprise.
 */
namespace GalraNo.Engine.FinancialTransaction
{
    using System;
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction;
   
    /// <summary>
    /// Inherits IsMatch from ISIMModeEngineMatch, so each implementation answers whether it handles
    /// a source type as well as Get.
    /// </summary>
    [ServiceContract(Namespace="http://services.example")]
    public interface ISIMModeEngine : ISIMModeEngineMatch
    {
        [OperationContract()]
        SIMMode.Mode Get(string enterpriseId, Guid sourceId);
    }
}
