using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    /// <summary>
    /// Base class for all SIM Modes.<br/>
    /// <br/>
    /// Subclasses of this class determine the mode of the SIM. Currently Encounter and Invoice depending on 
    /// the sourceType sent in.<br/><br/>
    /// 
    /// For Encounter SIM Mode, the enterprise preferences AdvSimModeIndicator is used to determine the mode.
    /// If it is true, Encounter is in fact the mode being used. If it is false, it is in legacy mode.<br/><br/>
    /// 
    /// For Invoice SIM Mode, the mode is always legacy.
    /// </summary>
    public abstract class SIMModeEngine : ISIMModeEngine, ISIMModeEngineMatch
    {
        private readonly DatabaseClient _databaseClient;
        private IEnterprisePreferencesDataAccess _enterprisePreferencesDataAccess;
        private readonly ResultAudit _resultAudit;


        public abstract SIMMode.Mode Get(string enterpriseId, System.Guid sourceId);
        public abstract bool IsMatch(Source.Type sourceType);

        private IEnterprisePreferencesDataAccess EnterprisePreferencesDa
        {
            get
            {
                return _enterprisePreferencesDataAccess ?? (_enterprisePreferencesDataAccess = _databaseClient == null
                    ? new EnterprisePreferencesDataAccess()
                    : new EnterprisePreferencesDataAccess(_databaseClient));
            }
        }


        public SIMModeEngine(ResultAudit resultAudit, DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _enterprisePreferencesDataAccess = parms.EnterprisePreferencesDataAccess;
            }
            // Unlike the other engines, a null audit is not replaced here. Setting Failure
            // therefore throws NullReferenceException when resultAudit is null.
            _resultAudit = resultAudit;
            _resultAudit.Failure = false;
        }


        /// <summary>
        /// Defaults to Legacy. Only an existing enterprise record with AdvSimModeIndicator set
        /// yields Encounter, so a missing record silently means Legacy.
        /// </summary>
        protected virtual SIMMode.Mode GetSIMModeFromEnterprisePreferences(string enterpriseId)
        {
            var retVal = SIMMode.Mode.Legacy;
            var enterprisePreferencesData = EnterprisePreferencesDa.Get(enterpriseId);
            if (enterprisePreferencesData != null)
            {
                if (enterprisePreferencesData.AdvSimModeIndicator)
                {
                    retVal = SIMMode.Mode.Encounter;
                }
            }
            return retVal;
        }
    }
}
