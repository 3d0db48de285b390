/*
 * Declares the WCF service contract for charge records: adding, updating and deleting ChargeData,
 * querying it by source, id or claim and encounter or invoice match, and batch updates of amounts
 * and sequence numbers. Every member is marked as an operation, so clients reach it through a
 * channel or proxy built from this contract rather than by calling an implementation directly.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    [ServiceContract(Namespace = "http://www.galrano.example")]
    public interface IChargeDataAccess
    {
        [OperationContract]
        void Add(ChargeData chargeData);

        [OperationContract]
        void Update(ChargeData chargeData);

        [OperationContract]
        void UpdateChargeAmounts(IEnumerable<ChargeData> charges);

        [OperationContract]
        void UpdateClosingDate(Guid encounterId, DateTime closingDate);

        [OperationContract]
        IEnumerable<ChargeData> GetChargesBySource(string sourceType, Guid sourceId);

        /// <summary>
        /// WCF needs each operation name in a contract to be unique, so this overload of
        /// GetChargesBySource gets an explicit name. Its extra flag chooses whether void charges
        /// are included.
        /// </summary>
        [OperationContract(Name = "GetChargesBySourceWithVoidOption")]
        IEnumerable<ChargeData> GetChargesBySource(string sourceType, Guid sourceId, bool includeVoidCharges);

        [OperationContract]
        IEnumerable<ChargeProcClaimCobIndicators> GetChargeProcClaimCobIndicators(Guid sourceId, string practiceId, string sourceType);

        [OperationContract]
        void Delete(ChargeData taxCharge);

        [OperationContract]
        void DeleteChargeTaxes(ChargeData charge);

        [OperationContract]
        bool ClaimChargeExists(Guid chargeId, string practiceId);

        [OperationContract]
        bool ChargeMatchesEncounterOrInvoice(Guid chargeId, Guid sourceId, string sourceIdType);

        [OperationContract]
        ChargeData GetChargeById(Guid chargeId);

        [OperationContract]
        void UpdateChargeSequenceNumbers(IEnumerable<ChargeData> charges);

        /// <summary>
        /// Both maximum sequence lookups return short, so any sequence number passed through this
        /// contract must fit the Int16 range.
        /// </summary>
        [OperationContract]
        short GetMaxSequenceNumberForEncounter(Guid encounterId, string practiceId);

        [OperationContract]
        short GetMaxSequenceNumberForInvoice(Guid invoiceId, string practiceId);

        [OperationContract]
        void DeleteChargeTaxesByLineItem(IEnumerable<ChargeData> taxCharges);
    }
}
