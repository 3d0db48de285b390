/*
 * Declares a WCF contract with one test, IsMatch, which asks whether an implementation handles a
 * given source type. ISIMModeEngine extends it.
 */
namespace GalraNo.Engine.FinancialTransaction
{
    using System;
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface ISIMModeEngineMatch
    {
                
        [OperationContract()]
        bool IsMatch(GalraNo.Contract.FinancialTransaction.Source.Type sourceType);
    }
}
