/*
 * Resolves a service item library id for encounter sources in legacy SIM mode, where only the
 * source and practice are used: Get hands those two values to InternalGet and drops the rest. The
 * practice preferences and encounter data access objects are taken from the injected environment
 * or built lazily on first use. Flow steps are written to the shared ResultAudit, whose Failure
 * flag is reset when the engine is constructed.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public partial class ServiceItemLibraryIdEncounterLegacyMode : ServiceItemLibraryIdEngine
    {
        private const string AuditFlow = "Flow: Attempting to retrieve Service Item Library Id in an Encounter/Legacy Sim Mode. ";
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IPatientEncounterDataAccess _patientEncounterDataAccess;
        private readonly DatabaseClient _databaseClient;
        private readonly ResultAudit _resultAudit;

        /// <summary>
        /// The injected instance is used when present; otherwise one is built on first access, with
        /// the database client when there is one, and kept in the backing field for reuse.
        /// </summary>
        private IPracticePreferencesDataAccess PracticePreferencesDa
        {
            get
            {
                return _practicePreferencesDataAccess
                       ?? (_practicePreferencesDataAccess = (_databaseClient != null)
                            ? new PracticePreferencesDataAccess(_databaseClient)
                            : new PracticePreferencesDataAccess());
            }
        }

        private IPatientEncounterDataAccess PatientEncounterDa
        {
            get
            {
                return _patientEncounterDataAccess
                       ?? (_patientEncounterDataAccess = (_databaseClient != null)
                            ? new PatientEncounterDataAccess(_databaseClient)
                            : new PatientEncounterDataAccess());
            }
        }

        /// <summary>
        /// Unlike the advanced engine, it passes nothing to the base constructor, which keeps no
        /// state either way. Any data access left null in the environment is built later by its
        /// property.
        /// </summary>
        public ServiceItemLibraryIdEncounterLegacyMode(ResultAudit resultAudit, DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
            }
            // A null audit is replaced by a new instance so AddMessage calls below always have a
            // target.
            _resultAudit = resultAudit ?? new ResultAudit();
            _resultAudit.Failure = false;
        }

        /// <summary>
        /// Only sourceId and practiceId reach InternalGet; enterpriseId, providerId, payerId,
        /// locationId and serviceDate belong to the shared abstract signature and are unused here.
        /// </summary>
        public override Guid Get(Guid sourceId, string enterpriseId, string practiceId, Guid providerId,
            Guid payerId, Guid locationId, DateTime serviceDate, out ServiceItemLibrarySource librarySource)
        {
            return InternalGet(sourceId, practiceId, out librarySource);
        }

        public override bool IsMatch(SIMMode.Mode mode, Source.Type sourceType)
        {
            var isMatch = false;
            // Matches only the Legacy mode paired with an Encounter source.
            if (SIMMode.Mode.Legacy == mode && (Source.Type.Encounter == sourceType))
                isMatch = true;

            return isMatch;
        }

        public void CheckPracticeId(string practiceId)
        {
            // Null and empty strings are rejected, while a whitespace-only id passes; the audit
            // entry is written before the exception.
            if (string.IsNullOrEmpty(practiceId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + "Practice id is null or empty.  Generating exception.");
                throw new ArgumentException("Patient Procedure must have a PracticeId set");
            }
        }

        public Guid GetSimLibIdFromPracticePreferences(string practiceId)
        {
            var locationSimLibraryId = Guid.Empty;
            // A missing preferences record returns Guid.Empty without an audit entry; only a
            // record whose library id is empty is logged as not found.
            var practicePrefs = PracticePreferencesDa.Get(practiceId);
            if (null != practicePrefs)
            {
                if (!practicePrefs.ServiceItemLibraryId.Equals(Guid.Empty))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Msg,
                        string.Format(@"Flow: Sim Library derivation->Practice Preferences.  
                                        Found Sim Library in practice preferences. PracticeID: {0}, Service Item Library ID: {1}",
                            practiceId, practicePrefs.ServiceItemLibraryId));
                    locationSimLibraryId = practicePrefs.ServiceItemLibraryId;
                }
                else
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Msg,
                        string.Format(@"Flow: Sim Library derivation->Practice Preferences.  
                                            Did not find Sim Library in practice preferences. PracticeID: {0}", practiceId));
                }
            }
            return locationSimLibraryId;
        }
    }
}
