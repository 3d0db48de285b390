/*
 * Declares a WCF contract with one test that asks whether an implementation applies to a given
 * pairing of SIM mode and source type.
 */
namespace GalraNo.Engine.FinancialTransaction
{
    using System;
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IServiceItemLibraryIdEngineMatch
    {
        
        [OperationContract()]
        bool IsMatch(GalraNo.Contract.FinancialTransaction.SIMMode.Mode mode, GalraNo.Contract.FinancialTransaction.Source.Type sourceType);
    }
}
