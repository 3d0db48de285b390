using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    /// <summary>
    /// SIM Mode Encounter.  The mode of the SIM is Encounter when the source type is Encounter and the 
    /// Enterprise Preferences indicate that Encounter is true.
    /// </summary>
    public class SIMModeEncounter : SIMModeEngine
    {
        private const string Flow = "Flow: Attempting to retrieve Encounter Data For Sim Mode Look Up. ";
        /// <summary>
        /// This class keeps its own copies of the database client and audit, separate from the
        /// private base fields, and sets them from the same arguments.
        /// </summary>
        private readonly DatabaseClient _databaseClient;
        private readonly ResultAudit _resultAudit;
        private IPatientEncounterDataAccess _patientEncounterDataAccess;

        private IPatientEncounterDataAccess PatientEncounterDa
        {
            get
            {
                return _patientEncounterDataAccess ?? (_patientEncounterDataAccess = _databaseClient == null
                    ? new PatientEncounterDataAccess()
                    : new PatientEncounterDataAccess(_databaseClient));
            }
        }

        public SIMModeEncounter(ResultAudit resultAudit, DataAccessEnvironment parms = null) : base(resultAudit, parms)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
            }
            _resultAudit = resultAudit;
            _resultAudit.Failure = false;
        }
        ///  <summary>
        ///  For Encounter, sourceId is the patientEncounterId.  
        ///  </summary>
        ///  <returns> the mode </returns>
        public override SIMMode.Mode Get(string enterpriseId, System.Guid sourceId)
        {
            // The enterprise id is looked up from the encounter only when the caller did not
            // supply one. A supplied id is trusted without checking it against the encounter.
            if (string.IsNullOrEmpty(enterpriseId))
            {
                enterpriseId = PatientEncounterDa.GetEnterpriseIdFromPatientEncounter(sourceId);
                // An encounter with no enterprise id is reported the same way as a missing
                // encounter.
                if (string.IsNullOrEmpty(enterpriseId))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                    Flow +
                    string.Format(@"Encounter data lookup for EnterpriseId failed.  Generating exception. 
                                                      EncounterId: {0}", sourceId));
                    throw new System.ArgumentException("Unable to retrieve encounter associated with procedure");
                }
            }
            // The final mode depends only on the enterprise preferences; the encounter serves only
            // to find the enterprise.
            return GetSIMModeFromEnterprisePreferences(enterpriseId);
        }

        ///  <summary>
        /// checks to see the SIM mode and source type are a match that belong together
        ///  </summary>
        ///  <param name="sourceType">source Type to check if it is a valid source type </param>
        ///  <returns> boolean </returns>
        public override bool IsMatch(Source.Type sourceType)
        {
            bool retVal = false;
            if (Source.Type.Encounter == sourceType)
            {
                retVal = true;
            }
            return retVal;
        }

    }
}
