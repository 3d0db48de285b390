/*
 * Declares the WCF contract for encounter work. It covers working out and storing an encounter's
 * status and closing dates, reading an encounter or its payer, and copying an encounter forward
 * for rental. GetEncounterStatus and UpdateClosingDatesAndStatus take the same pair of
 * collections: claim indicators and charges. Those are the types that IChargeEngine's
 * GetChargeProcClaimCobIndicators and charge lookups return.
 */
namespace GalraNo.Engine.FinancialTransaction
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using GalraNo.Contract.FinancialTransaction;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IEncounterEngine
    {
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.PatientEncounterData.EncounterStatusEnum GetEncounterStatus(bool isSelfPay, System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeProcClaimCobIndicators> chargesWithClaimInformation, System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges);
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.PatientEncounterData GetEncounter(System.Guid encounterId);
        
        [OperationContract()]
        bool DoesEncounterHaveDiscounts(System.Guid encounterId);
        
        [OperationContract()]
        void UpdateClosingDatesAndStatus(System.Guid encounterId, GalraNo.Contract.FinancialTransaction.PatientEncounterData.EncounterStatusEnum encounterStatusEnum, System.DateTime closingDate, System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeProcClaimCobIndicators> chargesClaimInformation, System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges, int userid);
                
        [OperationContract()]
        bool IsWipConversionInProgress(Guid encounterID);

        [OperationContract()]
        Guid GetEncounterPayerIdBy(Guid encounterId);

        /// <summary>
        /// audits is a List passed without ref. An in-process implementation can append to the
        /// caller's list, but over a WCF channel those additions are not sent back. The three dates
        /// are nullable and may be left unset.
        /// </summary>
        [OperationContract()]
        Guid CopyForwardEncounterForRental(PatientEncounterData encounter, List<FinancialTransactionResult> audits, bool copyForward, DateTime? newFromDate, DateTime? newToDate, DateTime? nextBillDate, string encounterStatus);

        [OperationContract()]
        bool ValidateEncounterForCopyForward(Guid encounterId, Guid personId, string practiceId);

        [OperationContract()]
        bool DoPendingTaskApprovalsExist(Guid encounterId, string practiceId);

        [OperationContract()]
        void UpdateRecalcFailIndicator(Guid encounterId, bool recalcFailInd);
        /// <summary>
        /// Takes the payer as a string, where GetEncounterPayerIdBy returns a Guid.
        /// </summary>
        [OperationContract]
        bool DoesEncPayerHaveLineItemAuthRef(string strpayer);
    }
}
