/*
 * Declares the WCF service contract for charge work: reading, creating, repricing, resequencing
 * and deleting charges and their tax charges for an encounter, invoice or other source. Tax
 * results come back in two shapes: TaxData from GetTaxData and CreateEncounterTaxCharges, and
 * ChargeData from GetTaxCharges. AreTaxesDisabled hands back a PracticeTaxesData through its out
 * parameter. That is the same type that the four GetCollectionOfCharges lookups take, so a caller
 * can get it once and pass it on. Every member carries OperationContract, so each is published as
 * a service operation.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    using System.ServiceModel;
   
    
    
    [ServiceContract(Namespace="http://services.example")]
    public interface IChargeEngine
    {
        
        /// <summary>
        /// Takes the same input as GetTaxCharges but returns TaxData records, not ChargeData.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.TaxData> GetTaxData(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> originalCharges);
        
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetTaxCharges(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> originalCharges);
        
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ChargeData GetChargeById(System.Guid chargeId);
        
        /// <summary>
        /// The method name is the same as the nested enum ChargeData.TaxMode, so the return type is
        /// fully qualified. The mode is chosen from practice, location, payer, source and date of
        /// service.
        /// </summary>
        [OperationContract()]
        GalraNo.Contract.FinancialTransaction.ChargeData.TaxMode TaxMode(string practiceId, System.Guid locationId, System.Guid payerId, string sourcetype, System.Guid sourceId, System.DateTime dateOfService);
        
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.TaxData> CreateEncounterTaxCharges(System.Guid encounterID);
        
        /// <summary>
        /// Takes TaxData and returns TaxData, where CreateEncounterTaxCharges needs only an
        /// encounter id.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.TaxData> CreateTaxCharges(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.TaxData> taxCharges);
        
        /// <summary>
        /// Takes ordinary charges, while DeleteTaxCharges further down takes the tax charges
        /// themselves. Both use the ChargeData type.
        /// </summary>
        [OperationContract()]
        void DeleteChargeTaxes(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges);
        
        [OperationContract()]
        bool AddPatientProceduresAndChargesForNewRentalEnc(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges, System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.PatientProcedureData> patientProcedures);
        
        [OperationContract()]
        void AddPendingCharge(GalraNo.Contract.FinancialTransaction.PatientProcedureData data);
        
        /// <summary>
        /// Takes the same PatientProcedureData as AddPendingCharge and returns a string, not a
        /// bool.
        /// </summary>
        [OperationContract()]
        string CanAddPendingCharge(GalraNo.Contract.FinancialTransaction.PatientProcedureData data);
        
        /// <summary>
        /// payerId is nullable, so a caller may leave the payer unset.
        /// </summary>
        [OperationContract()]
        void CalculateBucketsForANewCharge(GalraNo.Contract.FinancialTransaction.ChargeData charge, System.Nullable<System.Guid> payerId);
        
        /// <summary>
        /// The flag names the case where the price does not change; newAmount is the amount to
        /// prorate to.
        /// </summary>
        [OperationContract()]
        void ProrateCharge(GalraNo.Contract.FinancialTransaction.ChargeData charge, decimal newAmount, bool setCobIndicatorsWhenPriceUnchanged);
        
        /// <summary>
        /// A WCF contract does not allow overloads under one operation name, so this pair carries
        /// distinct Name values on OperationContract.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetChargesBySource(string sourceType, System.Guid sourceId, bool includeVoidCharges);
        
        /// <summary>
        /// Over the wire this two-argument form is published as GetChargesBySourceWithoutVoidFlag,
        /// not as GetChargesBySource.
        /// </summary>
        [OperationContract(Name = "GetChargesBySourceWithoutVoidFlag")]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetChargesBySource(string sourceType, System.Guid sourceId);
        
        [OperationContract()]
        void UpdateChargeAmounts(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges);
        
        /// <summary>
        /// Returns the ChargeProcClaimCobIndicators type that IEncounterEngine.GetEncounterStatus
        /// and UpdateClosingDatesAndStatus take.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeProcClaimCobIndicators> GetChargeProcClaimCobIndicators(System.Guid sourceId, string practiceId, string sourceType);
        
        [OperationContract()]
        void UpdateTaxChargeAmounts(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.TaxData> taxes);
        
        [OperationContract()]
        bool IsLineItemBalanced(GalraNo.Contract.FinancialTransaction.ChargeData chargedata);
        
        /// <summary>
        /// This lookup and the next three pick charges by encounter or invoice, optionally narrowed
        /// to one charge id. Each takes a PracticeTaxesData.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetCollectionOfChargesWithEncounterId(System.Guid encounterId, GalraNo.Contract.FinancialTransaction.PracticeTaxesData practiceTaxes);
        
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetCollectionOfChargesWithEncounterIdAndChargeId(System.Guid encounterId, System.Guid chargeId, GalraNo.Contract.FinancialTransaction.PracticeTaxesData practiceTaxes);
        
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetCollectionOfChargesWithInvoiceId(System.Guid invoiceId, GalraNo.Contract.FinancialTransaction.PracticeTaxesData practiceTaxes);
        
        [OperationContract()]
        System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> GetCollectionOfChargesWithInvoiceIdAndChargeId(System.Guid invoiceId, System.Guid chargeId, GalraNo.Contract.FinancialTransaction.PracticeTaxesData practiceTaxes);
        
        /// <summary>
        /// Under WCF the out value is sent back to the client along with the bool result.
        /// </summary>
        [OperationContract()]
        bool AreTaxesDisabled(string practiceId, out GalraNo.Contract.FinancialTransaction.PracticeTaxesData practiceTaxes);
        
        [OperationContract()]
        void UpdateChargeSequenceNumbers(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges);
        
        /// <summary>
        /// Returns a List, where UpdateChargeSequenceNumbers returns nothing.
        /// </summary>
        [OperationContract()]
        System.Collections.Generic.List<GalraNo.Contract.FinancialTransaction.ChargeData> ReorderChargeSequenceNumbers(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> charges);
        
        [OperationContract()]
        void DeleteTaxCharges(System.Collections.Generic.IEnumerable<GalraNo.Contract.FinancialTransaction.ChargeData> taxCharges);

        [OperationContract()]
        bool IsEncounterLocked(System.Guid encounterId);
    }
}
