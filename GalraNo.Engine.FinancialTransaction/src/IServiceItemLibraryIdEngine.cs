/*
 * Declares a WCF contract that resolves a service item library id for a source from enterprise,
 * practice, provider, payer, location and service date. It also reports through an out parameter
 * which ServiceItemLibrarySource supplied the id.
 */
using System;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction.CommonData;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IServiceItemLibraryIdEngine : IServiceItemLibraryIdEngineMatch
    {
        
        [OperationContract()]
        System.Guid Get(System.Guid sourceId, string enterpriseId, string practiceId, System.Guid providerId, System.Guid payerId, System.Guid locationId, System.DateTime serviceDate, out ServiceItemLibrarySource librarySource);
    }
}
