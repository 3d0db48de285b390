/*
 * Fills in or checks the identifiers a financial transaction needs (enterprise, practice,
 * provider, payer, location and service date) against the patient encounter record found by the
 * source id. Set is the entry point: it rejects an empty id, loads the encounter, then calls each
 * Get method in a fixed order and writes each result back through its ref parameter. The steps
 * share one ResultAudit that gathers Info messages, and any exception marks that audit as failed
 * before it is rethrown. Data accessors come from an optional DataAccessEnvironment or are created
 * on first use.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public class DataOverridesForEncounterEngine : IDataOverridesEngine
    {
        /// <summary>
        /// Prefix put in front of most audit messages; a few messages carry their own full literal
        /// text instead.
        /// </summary>
        private const string AuditFlow = "Attempting to set overrides for an Encounter";
        /// <summary>
        /// These accessor fields are not readonly because the properties below assign them on first
        /// use when the constructor left them null.
        /// </summary>
        private IPatientEncounterDataAccess _patientEncounterDataAccess;
        private IEncounterPayerDataAccess _encounterPayerDataAccess;
        private readonly DatabaseClient _databaseClient;
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private readonly ResultAudit _resultAudit;

        /// <summary>
        /// Lazy accessor: returns the injected instance if there is one; otherwise it builds one on
        /// first access, using the shared DatabaseClient when present and the parameterless
        /// constructor when not, and caches it in the field so later calls reuse it.
        /// </summary>
        private IEncounterPayerDataAccess EncounterPayerDa
        {
            get
            {
                return _encounterPayerDataAccess ?? (_encounterPayerDataAccess = _databaseClient != null ? 
                           new EncounterPayerDataAccess(_databaseClient) : new EncounterPayerDataAccess());
            }
        }

        private IPatientEncounterDataAccess PatientEncounterDa
        {
            get
            {
                return _patientEncounterDataAccess ?? (_patientEncounterDataAccess = _databaseClient != null ?
                           new PatientEncounterDataAccess(_databaseClient) : new PatientEncounterDataAccess());
            }
        }

        private IPracticePreferencesDataAccess PracticePreferencesDa
        {
            get
            {
                return _practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = _databaseClient != null ?
                           new PracticePreferencesDataAccess(_databaseClient) : new PracticePreferencesDataAccess());
            }
        }

        /// <summary>
        /// When parms is null, or one of its accessor properties is null, the matching field stays
        /// null and the lazy property creates the accessor later. A null resultAudit is replaced by
        /// a new one so every AddMessage call has a target, and Failure is set to false so a
        /// passed-in audit that was already marked failed starts clean.
        /// </summary>
        public DataOverridesForEncounterEngine(ResultAudit resultAudit, DataAccessEnvironment parms = null)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
                _encounterPayerDataAccess = parms.EncounterPayerDataAccess;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
            }
            _resultAudit = resultAudit ?? new ResultAudit();
            _resultAudit.Failure = false;
        }

        /// <summary>
        /// Guid.Empty counts as "no encounter", so it is logged and turned into an
        /// ArgumentException before any database lookup is tried.
        /// </summary>
        public void CheckSourceId(Guid sourceId)
        {
            if(sourceId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, "Attempting to set overrides for an EncounterEncounter id is null or empty.  Generating exception.");
                throw new ArgumentException("Patient Procedure must have an EncounterId set");
            }
        }

        /// <summary>
        /// A missing encounter is an error rather than a null result, because every later step in
        /// Set reads fields of this record.
        /// </summary>
        public PatientEncounterData GetPatientEncounterData(Guid sourceId)
        {
            var patientEncounterData = PatientEncounterDa.Get(sourceId);
            if (patientEncounterData == null)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                    string.Format(@"Encounter data lookup failed.  Generating exception. 
                                                      EncounterId: {0}", sourceId));
                throw new ArgumentException("Unable to retrieve encounter associated with procedure");                
            }
            return patientEncounterData;
        }

        /// <summary>
        /// Order of preference: a non-empty caller payer, then the encounter's payer, then
        /// Guid.Empty. Unlike the enterprise and practice checks, finding no payer does not throw.
        /// Example: payerId = Guid.Empty and encounterPayerId = P gives P; payerId = Q gives Q
        /// whatever the encounter holds.
        /// </summary>
        public Guid GetPayerIdFromEncounterPayer(Guid payerId, Guid? encounterPayerId)
        {
            if (!payerId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                                  string.Format(
                                                                      "Using provided payer id. PayerId: {0}", payerId));
                return payerId;
            }

            if (encounterPayerId != null && !encounterPayerId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                                  string.Format(
                                                                      "Found payer from encounter. PayerId: {0}",
                                                                      encounterPayerId));
                return encounterPayerId.Value;
            }

            _resultAudit.AddMessage(ResultAudit.MsgType.Info,
                AuditFlow + string.Format("Did not find payer for encounter."));
            return Guid.Empty;
        }

        /// <summary>
        /// The billable timestamp wins whenever it has a value; otherwise the encounter timestamp
        /// is returned unchanged.
        /// </summary>
        public DateTime GetEncounterTimeStamp(DateTime encounterTimeStamp, DateTime? billableTimestamp)
        {
            if (billableTimestamp == null)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info,
                    AuditFlow + string.Format("EncounterTimeStamp: {0}", encounterTimeStamp));
                return encounterTimeStamp;
            }
            _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                              string.Format(
                                                                  @"Resetting EncounterTimeStamp to BillableTimestamp. 
                                                            New EncounterTimeStamp: {0}", billableTimestamp));
            return billableTimestamp.Value;
        }

        /// <summary>
        /// DateTime.MinValue, the default for an unset DateTime, marks "no service date supplied"
        /// and is replaced by the encounter timestamp; any other value is kept as the caller's
        /// override.
        /// </summary>
        public DateTime GetServiceDate(DateTime serviceDate, DateTime encounterTimeStamp)
        {
            if (DateTime.MinValue == serviceDate)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                                  string.Format(
                                                                      @"Resetting ServiceDate to EncounterTimeStamp. 
                                                            New ServiceDate: {0}", encounterTimeStamp));
                return encounterTimeStamp;
            }

            _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                              string.Format(
                                                                  "ServiceDate Override. ServiceDate: {0}",
                                                                  serviceDate));
            return serviceDate;
        }

        /// <summary>
        /// Rules: an empty caller value takes the encounter's; if both are empty it throws; if both
        /// are set they must match exactly, because string.Equals compares ordinally and is
        /// case-sensitive. Example: "E1" against "e1" throws, and a set caller value against a null
        /// encounter value also throws, since Equals(null) is false.
        /// </summary>
        public string GetEnterpriseId(string enterpriseId, string encounterEnterpriseId)
        {
            if (string.IsNullOrEmpty(enterpriseId))
            {
                if (string.IsNullOrEmpty(encounterEnterpriseId))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Info,
                        "Attempting to set overrides for an EncounterEnterprise id is null or empty.  Generating exception.");
                    throw new ArgumentException(@"Patient Procedure must have a EnterpriseId set");
                }
                return encounterEnterpriseId;
            }
            if (!enterpriseId.Equals(encounterEnterpriseId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                                  string.Format(
                                                                      @"Encounter EnterpriseID {0} is not the same as the specified EnterpriseID {1}. 
                                        Generating exception.",
                                                                      encounterEnterpriseId, enterpriseId));
                throw new ArgumentException(
                    string.Format(@"Encounter EnterpriseID {0} is not the same as the specified EnterpriseID {1}",
                                  encounterEnterpriseId, enterpriseId));
            }
            return enterpriseId;
        }

        /// <summary>
        /// Same rules as GetEnterpriseId, applied to the practice id: an empty caller value takes
        /// the encounter's, both empty throws, and differing values throw.
        /// </summary>
        public string GetPracticeId(string practiceId, string encounterPracticeId)
        {
            if (string.IsNullOrEmpty(practiceId))
            {
                if (string.IsNullOrEmpty(encounterPracticeId))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Info,
                        "Attempting to set overrides for an EncounterPractice id is null or empty.  Generating exception.");
                    throw new ArgumentException(@"Patient Procedure must have a PracticeId set");
                }
                return encounterPracticeId;
            }

            if (!practiceId.Equals(encounterPracticeId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                                  string.Format(
                                                                      @"Encounter PracticeID {0} is not the same as the specified PracticeID {1}. 
                                        Generating exception.",
                                                                      encounterPracticeId, practiceId));
                throw new ArgumentException(
                    string.Format(@"Encounter PracticeID {0} is not the same as the specified PracticeID {1}",
                                  encounterPracticeId, practiceId));
            }
            return practiceId;
        }

        /// <summary>
        /// A missing practice preferences record is treated as the flag being false, so location
        /// derivation falls back to the caller's or the encounter's location.
        /// </summary>
        public bool GetChargeDerivePOSEncounterFacIndicator(string practiceId)
        {
            var practicePreferences = PracticePreferencesDa.Get(practiceId);
            if (practicePreferences != null)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                    string.Format(@"ChargeDerivePOSEncounterFacIndicator is set to {0} for PracticeId: {1}.",
                        practicePreferences.ChargeDerivePOSEncounterFacIndicator, practiceId));
                return practicePreferences.ChargeDerivePOSEncounterFacIndicator;
            }
            _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow + 
                string.Format(@"Practice preference record is not found for PracticeId: {0}. 
                                    ChargeDerivePOSEncounterFacIndicator is assumed to be False", practiceId));
            return false;
        }

        /// <summary>
        /// Order of preference: the encounter facility location when the practice flag is on, then
        /// a non-empty caller location, then the encounter location; if none applies it throws. The
        /// facility rule outranks even an explicit caller value. Example: flag true, facility F,
        /// caller L gives F; flag false, caller Guid.Empty, encounter location E gives E.
        /// </summary>
        public Guid GetLocationId(Guid locationId, string practiceId, Guid? encounterFacilityLocationId, Guid? encounterLocationId)
        {
            // The preference lookup runs on every call, even when a caller location was supplied,
            // because the flag is checked before the caller value.
            if(GetChargeDerivePOSEncounterFacIndicator(practiceId) && !Utilities.IsNullOrEmpty(encounterFacilityLocationId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                    string.Format(@"Resetting Location Id to Encounter Facility Location Id. 
                                                            New Location Id: {0}", encounterFacilityLocationId));
                return encounterFacilityLocationId.Value;
            }

            if (!locationId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info,
                    AuditFlow + string.Format("Location Id Override. Location Id: {0}", locationId));
                return locationId;
            }

            if(Utilities.IsNullOrEmpty(encounterLocationId))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Info,
                    "Attempting to set overrides for an EncounterLocationId id is null or empty and should not be.  Generating exception.");
                throw new ArgumentException(@"LocationId is empty and should not be.");
            }

            _resultAudit.AddMessage(ResultAudit.MsgType.Info, AuditFlow +
                                                              string.Format(
                                                                  @"Resetting Location Id to Encounter Location Id. 
                                                            New Location Id: {0}", encounterLocationId));
            return encounterLocationId.Value;        
        }

        /// <summary>
        /// Caller provider first, then the encounter's rendering provider, else Guid.Empty; no
        /// audit messages are written and a missing provider does not throw.
        /// </summary>
        public Guid GetProviderId(Guid providerId, Guid? renderingProviderId)
        {
            if (providerId != Guid.Empty)
            {
                return providerId;
            }
            if (renderingProviderId != null)
            {
                return renderingProviderId.Value;
            }
            return Guid.Empty;
        }

        /// <summary>
        /// Each ref parameter is assigned as soon as its step finishes, so if a later step throws,
        /// the values set by earlier steps have already reached the caller's variables.
        /// </summary>
        public void Set(Guid sourceId, ref string enterpriseId, ref string practiceId, ref Guid providerId, ref Guid payerId, ref Guid locationId, ref DateTime serviceDate)
        {
            try
            {
                CheckSourceId(sourceId);
                var encounterData = GetPatientEncounterData(sourceId);
                payerId = GetPayerIdFromEncounterPayer(payerId, encounterData.PrimaryPayer);
                // Overwrites the loaded encounter's timestamp in memory so the next step falls
                // back to the billable timestamp when the caller gave no service date.
                encounterData.EncounterTimestamp = GetEncounterTimeStamp(encounterData.EncounterTimestamp, encounterData.BillableTimestamp);
                serviceDate = GetServiceDate(serviceDate, encounterData.EncounterTimestamp);
                enterpriseId = GetEnterpriseId(enterpriseId, encounterData.EnterpriseId);
                practiceId = GetPracticeId(practiceId, encounterData.PracticeId);
                // Uses the practice id resolved on the line above, so the preference lookup uses
                // the encounter's practice when the caller passed none.
                locationId = GetLocationId(locationId, practiceId, encounterData.FacilityLocationId, encounterData.LocationId);
                providerId = GetProviderId(providerId, encounterData.RenderingProviderId);
            }
            catch (Exception)
            {
                // Marks the shared audit as failed, then rethrows with throw; so the caller still
                // gets the original exception and its stack trace.
                _resultAudit.Failure = true;
                throw;
            }
        }
    }
}
