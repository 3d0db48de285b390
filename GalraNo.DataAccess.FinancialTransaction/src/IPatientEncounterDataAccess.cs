/*
 * Declares the WCF contract for patient encounters: reading PatientEncounterData with or without
 * payer details, and adding an encounter. It updates status, billable flag, closing dates,
 * tax-rate indicators and the recalculation-failure flag. It also answers per-encounter queries
 * such as lock state, rental units left, tasks awaiting approval and the enterprise id.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IPatientEncounterDataAccess
    {
        [OperationContract]
        PatientEncounterData Get(Guid encounterId);

        [OperationContract]
        PatientEncounterData GetWithEncounterPayer(Guid encounterId);

        [OperationContract]
        IEnumerable<PatientEncounterData> GetAll();

        /// <summary>
        /// Takes a source id, a flag named encounter and a ChargeData.TaxMode, and returns a value
        /// of that same nested enum type.
        /// </summary>
        [OperationContract]
        ChargeData.TaxMode TaxMode(Guid sourceID, bool encounter, ChargeData.TaxMode mode);

        [OperationContract]
        bool IsEncounterLocked(Guid encounterId);

        [OperationContract]
        void Update(PatientEncounterData patientEncounterData);

        [OperationContract]
        void UpdateStatusAndBillableInd(Guid encounterId, char encounterStatus, bool billableInd);

        /// <summary>
        /// Passes the charges and a user id along with the new status and closing date in a single
        /// operation.
        /// </summary>
        [OperationContract]
        void UpdateClosingDatesAndStatus(Guid encounterId, char encounterStatus, DateTime closingDate, IEnumerable<ChargeData> charges, int userid);

        [OperationContract]
        void UpdateTaxRateIndicators(Guid encounterID, bool taxRateIndicator, bool encounterTaxRateIndicator);

        [OperationContract]
        AddPatientEncounterResultData AddPatientEncounter(AddPatientEncounterData addPatientEncounterData);

        [OperationContract]
        int EncounterRentalUnitsLeftCount(Guid encounterId, Guid personId, string practiceId);

        [OperationContract]
        bool DoEncounterTasksAwaitingApprovalExist(Guid encounterId, string practiceId);

        [OperationContract]
        void UpdateRecalcFailIndicator(Guid encounterId, bool recalcFailInd);

        [OperationContract]
        string GetEnterpriseIdFromPatientEncounter(Guid encounterId);
    }
}
