using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Events of one encounter of a patient: claims, statuses, letters and bills, payers and charges.</summary>
    public class EncounterEvents : AuditEvents
    {
        internal EncounterEvents(AuditContext context)
            : base(context, "Encounter")
        {
        }

        public void BalanceControlAccessed(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("BalanceControlAccessed", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void BatchCollectionLettersPrinted(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("BatchCollectionLettersPrinted", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void BillPrinted(Guid personId, Guid encounterId, string personName, int encounterNumber, string billName)
        {
            Write("BillPrinted", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Bill Name", billName);
        }

        public void COBReordered(Guid personId, Guid encounterId, string personName, int encounterNumber, string payerName, int cob)
        {
            Write("COBReordered", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Payer Name", payerName, "Cob", cob);
        }

        public void ChargeBucketsChange(Guid personId, Guid encounterId, string personName, int encounterNumber, params DataTrail[] dataTrail)
        {
            Write("ChargeBucketsChange", personId, personName, dataTrail, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void ClaimCreated(Guid personId, Guid encounterId, string personName, int encounterNumber, ClaimTypeCreated claimType, string payerName, string mediaType)
        {
            Write("ClaimCreated", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Claim Type", claimType, "Payer Name", payerName, "Media Type", mediaType);
        }

        public void ClaimDeletedFromEncounter(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("ClaimDeletedFromEncounter", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void ClaimPrinted(Guid personId, Guid encounterId, string personName, int encounterNumber, string claimForm, int payerLevel, string payerName)
        {
            Write("ClaimPrinted", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Claim Form", claimForm, "Payer Level", payerLevel, "Payer Name", payerName);
        }

        public void ClaimSuppressed(Guid personId, Guid encounterId, string personName, int encounterNumber, ClaimSuppressedMethod method, string payerName, string reason, string mediaType)
        {
            Write("ClaimSuppressed", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Method", method, "Payer Name", payerName, "Reason", reason, "Media Type", mediaType);
        }

        public void ClaimViewed(Guid personId, Guid encounterId, string personName, int encounterNumber, ClaimTypeCreated claimType, string payerName, string claimForm, string claimStatus)
        {
            Write("ClaimViewed", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Claim Type", claimType, "Payer Name", payerName, "Claim Form", claimForm, "Claim Status", claimStatus);
        }

        public void CollectionAgencyChange(Guid personId, Guid encounterId, string personName, int encounterNumber, string oldValue, string newValue)
        {
            Write("CollectionAgencyChange", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Old Value", oldValue, "New Value", newValue);
        }

        public void CreateMedicalNecessityCheckRequest(Guid personId, Guid encounterId, string personName, int encounterNumber, string cpt4, string icd9, string state)
        {
            Write("CreateMedicalNecessityCheckRequest", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Cpt4", cpt4, "Icd9", icd9, "State", state);
        }

        public void CustomDunningChanged(Guid personId, Guid encounterId, string personName, int encounterNumber, string oldValue, string newValue)
        {
            Write("CustomDunningChanged", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Old Value", oldValue, "New Value", newValue);
        }

        public void DemandEncounterLetterPrinted(Guid personId, Guid encounterId, string personName, int encounterNumber, string letterName)
        {
            Write("DemandEncounterLetterPrinted", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Letter Name", letterName);
        }

        public void DiagnosisViewed(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("DiagnosisViewed", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void EncounterAccessed(Guid personId, Guid encounterId, string personName, int encounterNumber, EncounterAccessType accessType)
        {
            Write("EncounterAccessed", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Access Type", accessType);
        }

        public void EncounterInsuranceDeleted(Guid personId, Guid encounterId, string personName, int encounterNumber, string payerName, string relationship, params DataTrail[] dataTrail)
        {
            Write("EncounterInsuranceDeleted", personId, personName, dataTrail, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Payer Name", payerName, "Relationship", relationship);
        }

        public void FieldChanged(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("FieldChanged", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void GuarantorChanged(Guid personId, Guid encounterId, string personName, int encounterNumber, string oldValue, string newValue)
        {
            Write("GuarantorChanged", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Old Value", oldValue, "New Value", newValue);
        }

        public void InsuranceNotVerified(Guid personId, string personName, Guid encounterId, int encounterNumber)
        {
            Write("InsuranceNotVerified", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void MergeEncounters(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("MergeEncounters", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void NewEncounterCreated(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("NewEncounterCreated", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void OutsourceRecovered(Guid personId, Guid encounterId, string personName, int encounterNumber, string chargeSim)
        {
            Write("OutsourceRecovered", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Charge Sim", chargeSim);
        }

        public void Outsourced(Guid personId, Guid encounterId, string personName, int encounterNumber, string chargeSim)
        {
            Write("Outsourced", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Charge Sim", chargeSim);
        }

        public void RealTimeAdjudicationRequestSent(Guid personId, Guid encounterId, string personName, int encounterNumber)
        {
            Write("RealTimeAdjudicationRequestSent", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber);
        }

        public void StatusChange(Guid personId, Guid encounterId, string personName, int encounterNumber, string oldValue, string newValue)
        {
            Write("StatusChange", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Old Value", oldValue, "New Value", newValue);
        }

        public void TransactionEntryAccessed(Guid personId, Guid encounterId, string personName, int encounterNumber, string batchNumber)
        {
            Write("TransactionEntryAccessed", personId, personName, null, "Encounter Id", encounterId, "Encounter Number", encounterNumber, "Batch Number", batchNumber);
        }
    }
}
