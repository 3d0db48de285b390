using System;

using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Engine.FinancialTransaction
{
    /// <summary>
    /// The transaction detail engine.
    /// </summary>
    public class TransDetailEngine : ITransDetailEngine
    {
        /// <summary>
        /// The transaction detail data access.
        /// </summary>
        private ITransDetailDataAccess _transDetailDataAccess;
        /// <summary>
        /// Set only by the constructor; when present, the lazily created data access is built
        /// against this client instead of the default connection.
        /// </summary>
        private DatabaseClient _databaseClient;

        /// <summary>
        /// Gets the trans detail data access.
        /// </summary>
        private ITransDetailDataAccess TransDetailDataAccess
        {
            get
            {
                // An injected data access always wins, because both branches return the existing
                // field before constructing anything.
                if (_databaseClient == null)
                    return _transDetailDataAccess ?? (_transDetailDataAccess = new TransDetailDataAccess());
                // Created once per engine instance and cached, so later calls reuse the same data
                // access and the same client.
                return _transDetailDataAccess ?? (_transDetailDataAccess = new TransDetailDataAccess(_databaseClient));
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TransDetailEngine"/> class.
        /// </summary>
        public TransDetailEngine(DataAccessEnvironment parms=null)
        {
            // If Parameter Object is NOT null, set the members 
            // (dependency injection)
            if (null != parms)
            {
                // Both members are copied as given, so either may still be null and the getter
                // falls back to lazy creation.
                _databaseClient = parms.DatabaseClient;
                _transDetailDataAccess = parms.TransDetailDataAccess;
            }

        }

        /// <summary>
        /// Checks whether at least one transaction detail exists for the given chargeId
        /// </summary>
        public bool ChargeTransactionDetailPresent(Guid chargeId)
        {
            // Any() stops at the first element, so an empty result from GetByCharge gives false. A
            // null result would throw.
            var transDetailsList = this.TransDetailDataAccess.GetByCharge(chargeId);
            return transDetailsList.Any();
        }

        /// <summary>
        /// Gets the transaction details that are part of a discount 
        /// </summary>
        public IEnumerable<TransDetailData> GetDiscountTransactionDetailsBySource(Guid encounterId)
        {
            // The result is returned as produced by the data access, with no filtering or copying
            // here.
            return TransDetailDataAccess.GetDiscountsBySource(encounterId);
        }

    }
}
