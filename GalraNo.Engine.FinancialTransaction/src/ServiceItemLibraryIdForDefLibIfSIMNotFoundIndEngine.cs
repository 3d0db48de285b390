/*
 * Decides whether a practice's own service item library should replace the library found by
 * pricing-region derivation. Get reads the enterprise preferences once and goes on only when their
 * DefLibIfSIMNotFoundInd is set. It then reads the practice preferences' ServiceItemLibraryId: a
 * non-empty id that differs from the one passed in comes back with the enterprise alert text, and
 * every other path returns null. The data access objects come from the DataAccessEnvironment when
 * supplied; otherwise they are built on first use, with the DatabaseClient if one was given. Each
 * step writes Debug or Trace messages to the ResultAudit.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public class ServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine : IServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine
    {
        private const string AuditFlow = "Flow: Use default Library if SIM not found in derived library logic. ";
        /// <summary>
        /// May be preset from the environment; when it stays null, PracticePreferencesDa builds one
        /// on first use.
        /// </summary>
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IEnterprisePreferencesDataAccess _enterprisePreferencesDataAccess;
        private readonly DatabaseClient _databaseClient;
        private readonly ResultAudit _resultAudit;

        private IPracticePreferencesDataAccess PracticePreferencesDa
        {
            get
            {
                // The constructor assigns _databaseClient before any access, so the first call
                // settles whether the object gets that client or the parameterless constructor.
                return _practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = _databaseClient != null
                    ? new PracticePreferencesDataAccess(_databaseClient)
                    : new PracticePreferencesDataAccess());
            }
        }

        private IEnterprisePreferencesDataAccess EnterprisePreferencesDa
        {
            get
            {
                return _enterprisePreferencesDataAccess ?? (_enterprisePreferencesDataAccess = _databaseClient != null
                    ? new EnterprisePreferencesDataAccess(_databaseClient)
                    : new EnterprisePreferencesDataAccess());
            }
        }

        public ServiceItemLibraryIdForDefLibIfSIMNotFoundIndEngine(ResultAudit resultAudit, DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _enterprisePreferencesDataAccess = parms.EnterprisePreferencesDataAccess;
            }
            // A null audit is replaced so later AddMessage calls have a target, and Failure is
            // reset to false on every construction.
            _resultAudit = resultAudit ?? new ResultAudit();
            _resultAudit.Failure = false;
        }

        ///  <summary>
        /// returns the Default Service Item Library Id if the SIM is not found in the DerivedLibraryLogic
        ///  </summary>
        ///  <param name="ServiceItemLibraryId"> it is found in the derived library logic </param>
        ///  <param name="enterpriseId"> The enterpriseId </param>
        ///  <param name="practiceId"> The practiceId </param>
        ///  <returns> ServiceItemLibraryData </returns>
        public ServiceItemLibraryData Get(Guid ServiceItemLibraryId, string enterpriseId, string practiceId)
        {
            // Stays null when the indicator is off, when the practice has no library, or when the
            // practice library equals the one passed in; null means no replacement is offered.
            ServiceItemLibraryData result = null;

            // Loaded once and passed to both the indicator helper and the alert helper, so only
            // one enterprise lookup is made.
            var enterprisePreferencesData = GetEnterprisePreferencesData(enterpriseId);
            // A missing enterprise record yields false, so no practice lookup happens.
            if (GetDefLibIfSIMNotFoundInd(enterprisePreferencesData, enterpriseId))
            {
                var defaultServiceItemLibraryId = GetSimLibIdFromPracticePreferences(practiceId);
                // Guid.Empty covers both a missing practice record and a record with an empty
                // library id.
                if (!defaultServiceItemLibraryId.Equals(Guid.Empty))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Debug,
                        AuditFlow + $"Found a Sim Library in practice preferences for practiceID: {practiceId}");
                    // Example: practice library A and passed-in library B give a result with
                    // SimLib A; if both are A, the result stays null because nothing would change.
                    if (defaultServiceItemLibraryId != ServiceItemLibraryId)
                     {
                        _resultAudit.AddMessage(ResultAudit.MsgType.Debug,
                            AuditFlow + 
                            "Sim Library foung in practice preferences is different from the Sim Library found Pricing Region");
                        result = new ServiceItemLibraryData();
                        result.SimLib = defaultServiceItemLibraryId;
                        // The enterprise record is non-null here, since the indicator check
                        // returns false for null, so the alert is the stored preference text.
                        result.Alert = GetDefLibIfSIMNotFoundAlert(enterprisePreferencesData, enterpriseId);
                    }
                    else
                    {
                        _resultAudit.AddMessage(ResultAudit.MsgType.Debug,
                            AuditFlow + 
                            "Sim Library foung in practice preferences is the same as the Sim Library found Pricing Region");
                    }

                }
                else
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Debug,
                        AuditFlow + $"Did not find Sim Library in practice preferences for practiceID: {practiceId}");
                }
            }
            return result;
        }

        public EnterprisePreferencesData GetEnterprisePreferencesData(string enterpriseId)
        {
            return EnterprisePreferencesDa.Get(enterpriseId);
        }

        /// <summary>
        /// Returns the practice's library id or Guid.Empty; a missing practice record returns
        /// Guid.Empty with no audit message, while an empty stored id logs a not-found trace.
        /// </summary>
        public Guid GetSimLibIdFromPracticePreferences(string practiceId)
        {
            var result = Guid.Empty;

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

        /// <summary>
        /// Treats a missing enterprise record as false after logging a trace, so callers need no
        /// null check of their own.
        /// </summary>
        public bool GetDefLibIfSIMNotFoundInd(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId)
        {
            if (enterprisePreferencesData == null)
            {
                _resultAudit.AddMessage(
                    ResultAudit.MsgType.Trace,
                    $@"Unable to determine DefLibIfSIMNotFoundInd from the enterprise preferences,
                                        because a record for enterprise id {enterpriseId} is not found");

                return false;
            }

            return enterprisePreferencesData.DefLibIfSIMNotFoundInd;
        }

        /// <summary>
        /// Returns string.Empty rather than null for a missing enterprise record, with a trace
        /// message naming the enterprise id.
        /// </summary>
        public string GetDefLibIfSIMNotFoundAlert(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId)
        {
            if (enterprisePreferencesData == null)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                    $@"Unable to determine DefLibIfSIMNotFoundAlert from the enterprise preferences,
                                        because a record for enterprise id {enterpriseId} is not found");
                return string.Empty;
            }
            return enterprisePreferencesData.DefLibIfSIMNotFoundAlert;
        }
    }
}
