/*
 * Declares the WCF contract for reading a practice's preference values by practice id. It covers
 * library ids, tax switches and tax libraries, rollup caption, closing date and encounter status
 * flags. GetPracticeTaxData returns a whole PracticeTaxesData in one call, beside the getters for
 * single tax values.
 */
using System;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;

    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IPracticePreferencesEngine
    {
        
        [OperationContract()]
        System.Guid GetSimLibID(string practiceId);
        
        [OperationContract()]
        bool GetEncDerivePosInd(string practiceId);
        
        [OperationContract()]
        bool GetTaxChargesInd(string practiceId);
        
        [OperationContract()]
        System.Guid GetTaxRateLibrary(string practiceId);

        [OperationContract()]
        bool GetTaxExemptionInd(string practiceId);
        
        [OperationContract()]
        System.Guid GetTaxExemptLibrary(string practiceId);
        
        [OperationContract()]
        bool GetApplyTaxesByRxStatusInd(string practiceId);
        
        [OperationContract()]
        bool GetApplyTaxesAtLineItemInd(string practiceId);
        
        [OperationContract()]
        bool GetSummarizeTaxesWithLineItemsInd(string practiceId);
        
        [OperationContract()]
        bool GetRollupTaxChargesOnCorrespondence(string practiceId);
        
        [OperationContract()]
        string GetRollupCaption(string practiceId);
        
        [OperationContract()]
        bool GetHideTaxChargesOnClaimsInd(string practiceId);
        
        /// <summary>
        /// Returns the PracticeTaxesData type that IChargeEngine's charge lookups take.
        /// </summary>
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.PracticeTaxesData GetPracticeTaxData(string practiceId);
        
        [OperationContract()]
        System.DateTime GetClosingDate(string practiceId);
        
        [OperationContract()]
        bool GetUseWIPStatusEncounterInd(string practiceId);
        
        [OperationContract()]
        bool GetInProgressStatusCanBeChangedInd(string practiceId);
        
        /// <summary>
        /// This member has no OperationContract attribute. It is part of the C# interface but is
        /// not published as a service operation.
        /// </summary>
        System.DateTime GetSystemDate();
    }
}
