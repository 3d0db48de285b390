/*
 * Supplies the service item library for invoices in legacy SIM mode. IsMatch accepts only the
 * Legacy mode paired with the Invoice source type, and Get passes just the source id and practice
 * id on to InternalGet. The public helpers validate the invoice id and practice id, load the
 * invoice, reconcile its practice id with the given one, and read the practice preference library.
 * Invalid input is logged as a Trace message and then raised as ArgumentException. Data access
 * objects are taken from the DataAccessEnvironment or built lazily, with the DatabaseClient when
 * given.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public partial class ServiceItemLibraryIdInvoiceLegacyMode : ServiceItemLibraryIdEngine
    {
        /// <summary>
        /// Prefixed to the validation and lookup messages this class writes, so the trace shows
        /// which derivation path ran.
        /// </summary>
        private const string AuditFlow = "Flow: Attempting to retrieve Service Item Library Id in an Invoice/Legacy Sim Mode. ";
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IInvoicesDataAccess _invoicesDataAccess;
        private readonly DatabaseClient _databaseClient;
        private readonly ResultAudit _resultAudit;

        private IPracticePreferencesDataAccess PracticePreferencesDa
        {
            get
            {
                return _practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = _databaseClient != null
                    ? new PracticePreferencesDataAccess(_databaseClient)
                    : new PracticePreferencesDataAccess());
            }
        }

        private IInvoicesDataAccess InvoicesDa
        {
            get
            {
                return _invoicesDataAccess ?? (_invoicesDataAccess = _databaseClient != null
                    ? new InvoicesDataAccess(_databaseClient)
                    : new InvoicesDataAccess());
            }
        }

        public ServiceItemLibraryIdInvoiceLegacyMode(ResultAudit resultAudit, DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _invoicesDataAccess = parms.InvoicesDataAccess;
            }
            // A null audit is replaced with a new one so logging always has a target, and Failure
            // starts false for each instance.
            _resultAudit = resultAudit ?? new ResultAudit();
            _resultAudit.Failure = false;
        }

        /// <summary>
        /// Only sourceId and practiceId are forwarded; enterprise, provider, payer, location and
        /// service date play no part in this mode.
        /// </summary>
        public override Guid Get(Guid sourceId, string enterpriseId, string practiceId, Guid providerId, 
            Guid payerId, Guid locationId, DateTime serviceDate, out ServiceItemLibrarySource librarySource)
        {
            return InternalGet(sourceId, practiceId, out librarySource);
        }

        ///  <summary>
        ///  checks to see the SIM mode and source type are a match that belong together
        ///  </summary>
        ///  <param name="mode"> SIM mode to check if it is a valid mode </param>
        ///  <param name="sourceType"> source Type to check if it is a valid source type </param>
        ///  <returns> boolean </returns>
        public override bool IsMatch(SIMMode.Mode mode, Source.Type sourceType)
        {
            bool retVal = false;
            // Both conditions must hold, so Legacy with Encounter, or Encounter mode with Invoice,
            // returns false.
            if (SIMMode.Mode.Legacy == mode && Source.Type.Invoice == sourceType)
            {
                retVal = true;
            }
            return retVal;
        }

        public void CheckPracticeId(string practiceId)
        {
            if (string.IsNullOrEmpty(practiceId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Trace, 
                    AuditFlow + "Practice id is null or empty.  Generating exception.");
                // Null and empty both throw after the trace, so callers never continue with a
                // blank practice id.
                throw new ArgumentException("Invoice must have a PracticeId set");
            }
        }

        public Guid GetSimLibIdFromPracticePreferences(string practiceId)
        {
            var result = Guid.Empty;
            // Gives Guid.Empty when the practice record is missing or holds an empty library id;
            // only the empty-id case is traced.
            var practiceData = PracticePreferencesDa.Get(practiceId);
            if (practiceData != null)
            {
                if (!practiceData.ServiceItemLibraryId.Equals(Guid.Empty))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                        $@"Flow: Sim Library derivation->Practice Preferences.  
                                        Found Sim Library in practice preferences. PracticeID: {practiceId}, Service Item Library ID: {practiceData.ServiceItemLibraryId}");
                    result = practiceData.ServiceItemLibraryId;
                }
                else
                {

                    _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                        $@"Flow: Sim Library derivation->Practice Preferences.  
                                            Did not find Sim Library in practice preferences. PracticeID: {practiceId}");
                }

            }

            return result;
        }

        public void CheckSourceId(Guid sourceId)
        {
            // Guid.Empty is the only value rejected; any other id passes even if no invoice exists
            // for it.
            if (sourceId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                    AuditFlow + "Invoice id is null or empty.  Generating exception.");
                    throw new ArgumentException("Invoice must have an InvoiceId set.");
            }
        }

        public InvoicesData GetInvoicesData(Guid sourceId)
        {
            // Never returns null: a missing invoice is traced and raised as ArgumentException.
            var invoicesData = InvoicesDa.Get(sourceId);
            if (invoicesData == null)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                    AuditFlow + string.Format(@"Invoice data lookup failed.  Generating exception. 
                                                      InvoiceId: {0}", sourceId));
                throw new ArgumentException("Unable to retrieve invoice associated with procedure.");

            }

            return invoicesData;
        }

        /// <summary>
        /// Reconciles the caller's practice id with the invoice's. Examples: null and P1 give P1;
        /// P1 and P1 give P1; P1 and P2 throw; null and null throw.
        /// </summary>
        public string GetPracticeId(string practiceId, string invoicePracticeId)
        {
            if (string.IsNullOrEmpty(practiceId))
            {
                if (string.IsNullOrEmpty(invoicePracticeId))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                        AuditFlow + "Practice id is null or empty.  Generating exception.");
                    throw new ArgumentException("Invoice must have a PracticeId set");
                }

                return invoicePracticeId;
            }

            // string.Equals here is ordinal and case-sensitive, so p1 against P1 throws, and a
            // null invoice practice id with a supplied practiceId also throws.
            if (!practiceId.Equals(invoicePracticeId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                    AuditFlow + $@"Invoice PracticeID {invoicePracticeId} is not the same as the specified PracticeID {practiceId}. 
                                        Generating exception.");
                throw new ArgumentException($@"Invoice PracticeID {invoicePracticeId} is not the same as the specified PracticeID {practiceId}");
            }

            return practiceId;
        }       
    }

}
