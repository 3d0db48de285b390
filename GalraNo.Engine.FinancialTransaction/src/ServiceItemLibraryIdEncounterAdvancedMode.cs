/*
 * Resolves a service item library id for encounter sources in advanced SIM mode by walking a
 * fallback chain. When a payer is given it tries the payer's pricing region library; otherwise it
 * tries the enterprise self-pay region library; in both cases it then tries the enterprise default
 * region library. Each region library is turned into a library id through a location and
 * service-date lookup. Data access objects come from the injected environment or are created
 * lazily on first use, and each step writes its path into the shared ResultAudit. The enterprise
 * ReqEffLocPricingRegInd flag decides whether an unresolved region ends in Guid.Empty or a
 * DataException.
 */
using System;
using System.Data;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public partial class ServiceItemLibraryIdEncounterAdvancedMode : ServiceItemLibraryIdEngine
    {
        /// <summary>
        /// Prefixed to most flow messages below; the legacy encounter engine uses the same text
        /// with Legacy in place of Advance.
        /// </summary>
        private const string AuditFlow = "Flow: Attempting to retrieve Service Item Library Id in an Encounter/Advance Sim Mode. ";
        private IPatientEncounterDataAccess _patientEncounterDataAccess;
        private IPracticePreferencesDataAccess _practicePreferencesDataAccess;
        private IEnterprisePreferencesDataAccess _enterprisePreferencesDataAccess;
        private IPricingRegionMasterDataAccess _pricingRegionMasterDataAccess;
        private IPayerMasterDataAccess _payerMasterDataAccess;
        /// <summary>
        /// Null when no environment is passed, in which case the accessor properties build data
        /// access objects with their parameterless constructors.
        /// </summary>
        private readonly DatabaseClient _databaseClient;
        private readonly ResultAudit _resultAudit;

        /// <summary>
        /// Each accessor property returns the instance injected through the environment when there
        /// is one. Otherwise it builds one on first use, bound to the database client if present,
        /// and stores it in the backing field so later calls reuse it.
        /// </summary>
        private IPracticePreferencesDataAccess PracticePreferencesDa
        {
            get { return _practicePreferencesDataAccess ?? (_practicePreferencesDataAccess = _databaseClient != null ? new PracticePreferencesDataAccess(_databaseClient) : new PracticePreferencesDataAccess()); }
        }

        private IEnterprisePreferencesDataAccess EnterprisePreferencesDa
        {
            get { return _enterprisePreferencesDataAccess ?? (_enterprisePreferencesDataAccess = _databaseClient != null ? new EnterprisePreferencesDataAccess(_databaseClient) : new EnterprisePreferencesDataAccess()); }
        }

        private IPatientEncounterDataAccess PatientEncounterDa
        {
            get
            { 
                return _patientEncounterDataAccess ?? (_patientEncounterDataAccess = _databaseClient != null ? new PatientEncounterDataAccess(_databaseClient) 
                                                                                                            : new PatientEncounterDataAccess()); }
        }

        private IPricingRegionMasterDataAccess PricingRegionMasterDa
        {
            get { return _pricingRegionMasterDataAccess ?? (_pricingRegionMasterDataAccess = _databaseClient != null ? new PricingRegionMasterDataAccess(_databaseClient) : new PricingRegionMasterDataAccess()); }
        }
        private IPayerMasterDataAccess PayerMasterDa
        {
            get { return _payerMasterDataAccess ?? (_payerMasterDataAccess = _databaseClient != null ? new PayerMasterDataAccess(_databaseClient) : new PayerMasterDataAccess()); }
        }

        /// <summary>
        /// The environment is handed to the base constructor, which keeps nothing, so these fields
        /// are the only place the injected client and data access objects live; any left null is
        /// built later by its property.
        /// </summary>
        public ServiceItemLibraryIdEncounterAdvancedMode(ResultAudit resultAudit, DataAccessEnvironment parms = null): base(parms)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _patientEncounterDataAccess = parms.PatientEncounterDataAccess;
                _practicePreferencesDataAccess = parms.PracticePreferencesDataAccess;
                _enterprisePreferencesDataAccess = parms.EnterprisePreferencesDataAccess;
                _pricingRegionMasterDataAccess = parms.PricingRegionMasterDataAccess;
                _payerMasterDataAccess = parms.PayerMasterDataAccess;
            }
            // A null audit is replaced with a new one so every AddMessage call has a target.
            // Failure is reset on construction, and since the engine creator gives one audit to
            // all three engines it builds, the reset happens once per engine.
            _resultAudit = resultAudit ?? new ResultAudit();
            _resultAudit.Failure = false;
        }

        public void CheckSourceId(Guid sourceId)
        {
            // Guid.Empty is the only rejected value; the audit entry is written before throwing,
            // so it is recorded even though the caller gets an exception.
            if (sourceId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + "Encounter id is null or empty.  Generating exception.");
                throw new ArgumentException("Patient Procedure must have an EncounterId set");
            }
        }

        public PatientEncounterData GetPatientEncounterData(Guid sourceId)
        {
            var patientEncounterData = PatientEncounterDa.Get(sourceId);
            // A missing encounter becomes an ArgumentException instead of a null return, so
            // callers can use the result directly.
            if (null == patientEncounterData)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"Encounter data lookup failed.  Generating exception. 
                                                      EncounterId: {0}", sourceId));
                throw new ArgumentException("Unable to retrieve encounter associated with procedure");
            }
            return patientEncounterData;
        }

        public Guid GetSimLibIdFromPricingRegionLibId(Guid pricingRegionLibraryId, Guid locationId, DateTime serviceDate)
        {
            var simLibraryId = Guid.Empty;
            // An unset region library short-circuits to Guid.Empty without a database call;
            // otherwise the result is whatever the region lookup returns for that location and
            // date, which can itself be Guid.Empty.
            if (!pricingRegionLibraryId.Equals(Guid.Empty))
                simLibraryId = PricingRegionMasterDa.GetSimLibId(pricingRegionLibraryId, locationId, serviceDate);

            return simLibraryId;
        }

        /// <summary>
        /// Returns Guid.Empty when the preferences record is missing, when there is no self-pay
        /// region library and the required-region flag is off, or when the location/date lookup finds nothing.
        /// </summary>
        public Guid GetSimLibIdForSelfPay(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId, Guid locationId, DateTime serviceDate)
        {
            var simLibraryId = Guid.Empty;

            // A missing record is logged as an error and returns Guid.Empty without reading the
            // flag, so this path never throws.
            if (null == enterprisePreferencesData)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Err, string.Format(@"Unable to determine the SimLib from the enterprise preferences 
                                        pricing region, because a record for enterprise id {0} is not found", enterpriseId));
                return Guid.Empty;
            }

            // Both unresolved outcomes below throw only when the required-region flag is on; they
            // differ in the exception text.
            if (!enterprisePreferencesData.PricingRegionSelfpayLibraryId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Self Pay->Pricing Region Self Pay.  
                                        Pricing Region Self Pay Library found. PricingRegionSelfpayLibraryId: {0}", enterprisePreferencesData.PricingRegionSelfpayLibraryId));
                                                   
                simLibraryId = GetSimLibIdFromPricingRegionLibId(enterprisePreferencesData.PricingRegionSelfpayLibraryId, locationId, serviceDate);

                if (simLibraryId.Equals(Guid.Empty))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Err,
                                string.Format(
                                    "Failed to find SimLibraryId from Enterprise Preference PricingRegionSelfpayLibraryName: {0}, PricingRegionSelfpayLibraryId: {1}",
                                    GetSimLibraryNameById(enterprisePreferencesData.PricingRegionSelfpayLibraryId), enterprisePreferencesData.PricingRegionSelfpayLibraryId));

                    // With the flag on, a configured self-pay library that yields nothing for this
                    // location and date is fatal. With it off the method returns Guid.Empty,
                    // letting GetSimLibIdForAdvancedSimMode try the enterprise default region.
                    if (GetReqEffLocPricingRegInd(enterprisePreferencesData, enterpriseId))
                    {
                        throw new DataException(
                            "This location is missing from or expired within the payer's pricing region configuration. Please contact your system administrator.");
                    }
                }
                else
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Err, AuditFlow + string.Format(@"->Self Pay->Found SimLibraryId from Enterprise Preference PricingRegionSelfpayLibary. 
                                        SimLibName {0}, SimLibID: {1},
                                        EntPrefs PricingRegionSelfPayLibraryName: {2},
                                        EntPrefs PricingRegionSelfPayLibraryId: {3}", GetSimLibraryNameById(simLibraryId), 
                                                                                      simLibraryId,
                                                                                      GetSimLibraryNameById(enterprisePreferencesData.PricingRegionSelfpayLibraryId), 
                                                                                      enterprisePreferencesData.PricingRegionSelfpayLibraryId));
                }
            }
            else if (GetReqEffLocPricingRegInd(enterprisePreferencesData, enterpriseId))
            {
                // Reached only when no self-pay library is configured and the flag is on; with the
                // flag off the method returns Guid.Empty.
                throw new DataException("Pricing region not found. Please assign a default pricing region in Enterprise Preferences");
            }
            return simLibraryId;

        }

        /// <summary>
        /// Never throws by itself. A missing payer, a payer without a pricing region library or an
        /// unresolved lookup all return Guid.Empty, and any required-region check is left to the
        /// enterprise fallback in GetSimLibIdForAdvancedSimMode.
        /// </summary>
        public Guid GetSimLibIdForThirdPartyPayer(Guid payerId, Guid locationId, DateTime serviceDate)
        {
            var simLibraryId = Guid.Empty;
         
            _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Third Party payer."));
            // GetSimLibIdForAdvancedSimMode calls this only with a non-empty payerId.
            var payerData = PayerMasterDa.Get(payerId);
            
            // A null payer and a payer with no pricing region library take the same path and log
            // the same message.
            if (null != payerData && !payerData.PricingRegionLibraryId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Third Party payer.  Found payer.  PayerId: {0}", payerId));
                simLibraryId = GetSimLibIdFromPricingRegionLibId(payerData.PricingRegionLibraryId, locationId, serviceDate);
            }
            else
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Third Party payer.  Failed to find payer"));
            }

            if (!simLibraryId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Err, AuditFlow + string.Format(@"->Third Party payer. 
                                    Found SIM Library for payer pricing region library. PricingRegionLibraryName {0}, PricingRegionLibraryId: {1}, PayerId: {2}.",
                                                                                 GetSimLibraryNameById(simLibraryId),
                                                                                 simLibraryId,
                                                                                 payerId));
            }
            else
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Err, AuditFlow + string.Format(@"->Third Party payer. 
                                    Did not find SIM Library for payer pricing region library. PayerId: {0}.", payerId));
            }
            return simLibraryId;
        }

        /// <summary>
        /// Works like the self-pay method but reads the enterprise default PricingRegionLibraryId.
        /// A null preferences record takes the unset-library branch: it is logged,
        /// GetReqEffLocPricingRegInd reports false for null, and Guid.Empty comes back without an
        /// exception.
        /// </summary>
        public Guid GetSimLibIdFromEnterprisePricingRegionLibrary(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId, Guid locationId, DateTime serviceDate)
        {
            var simLibraryId = Guid.Empty;

            if (null != enterprisePreferencesData && !enterprisePreferencesData.PricingRegionLibraryId.Equals(Guid.Empty))
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Enterprise Pricing Region Library. Pricing Region library found for enterprise.  
                                       Enterprise Id: {0}", enterpriseId));

                simLibraryId = GetSimLibIdFromPricingRegionLibId(enterprisePreferencesData.PricingRegionLibraryId, locationId, serviceDate);
                if (simLibraryId.Equals(Guid.Empty) )
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Enterprise Pricing Region Library. Sim Library not found for enterprise preference pricing region library.                                         
                                       Enterprise Id: {0}", enterpriseId));
                    // Same rule as the self-pay path: with the flag on, a configured region that
                    // does not cover this location and date throws instead of returning
                    // Guid.Empty.
                    if (GetReqEffLocPricingRegInd(enterprisePreferencesData, enterpriseId))
                    {
                        throw new DataException(
                            "This location is missing from or expired within the payer's pricing region configuration. Please contact your system administrator.");
                    }
                }
                else
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Enterprise Pricing Region Library. Found Sim Library for enterprise preference pricing region library.                                         
                                       PricingRegionLibraryId: {0}, Enterprise: {1}, SIM Library: {2}", enterprisePreferencesData.PricingRegionLibraryId, enterpriseId, simLibraryId));
                }

            }
            else
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, AuditFlow + string.Format(@"->Enterprise Pricing Region Library. Pricing Region library not set for enterprise.  
                                       Enterprise Id: {0}", enterpriseId));

                if (GetReqEffLocPricingRegInd(enterprisePreferencesData, enterpriseId))
                {
                    throw new DataException("Pricing region not found. Please assign a default pricing region in Enterprise Preferences");
                }
            }
            return simLibraryId;
        }

        /// <summary>
        /// Returns the practice's own library id as stored, with no region, location or date
        /// lookup. A missing preferences record returns Guid.Empty without any audit entry; only an
        /// existing record with an empty library id is logged as not found.
        /// </summary>
        public Guid GetSimLibIdFromPracticePreferences(string practiceId)
        {
            var locationSimLibraryId = Guid.Empty;
            var practicePrefs = PracticePreferencesDa.Get(practiceId);
            if (null != practicePrefs)
            {
                if (!practicePrefs.ServiceItemLibraryId.Equals(Guid.Empty))
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Msg, string.Format(@"Flow: Sim Library derivation->Practice Preferences.  
                                        Found Sim Library in practice preferences. PracticeID: {0}, Service Item Library ID: {1}", practiceId, practicePrefs.ServiceItemLibraryId));
                    locationSimLibraryId = practicePrefs.ServiceItemLibraryId;
                }
                else
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Msg, string.Format(@"Flow: Sim Library derivation->Practice Preferences.  
                                            Did not find Sim Library in practice preferences. PracticeID: {0}", practiceId));
                }
            }
            return locationSimLibraryId;
        }

        public string GetSimLibraryNameById(Guid simLibraryId)
        {
            // Builds a new ServiceItemDataAccess with its parameterless constructor on every call,
            // so these name lookups do not use the injected database client or the cached
            // accessors.
            var sid = new ServiceItemDataAccess();
            return sid.GetServiceItemLibraryDescription(simLibraryId);
        }



        /// <summary>
        /// With a payer, tries the payer's region and then the enterprise default region; without
        /// one, tries the self-pay region and then the enterprise default region. For example, if
        /// the payer's region does not cover locationId on serviceDate, the first step gives
        /// Guid.Empty and the enterprise default is tried next; if that is unset and
        /// ReqEffLocPricingRegInd is true, a DataException is thrown.
        /// </summary>
        public Guid GetSimLibIdForAdvancedSimMode(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId, 
            Guid payerId, Guid locationId, DateTime serviceDate)
        {
            var simLibraryId = Guid.Empty;
            if (!payerId.Equals(Guid.Empty))
            {
                simLibraryId = GetSimLibIdForThirdPartyPayer(payerId, locationId, serviceDate);
                if(simLibraryId.Equals(Guid.Empty))
                    simLibraryId = GetSimLibIdFromEnterprisePricingRegionLibrary(enterprisePreferencesData, enterpriseId, locationId, serviceDate);
            }
            else
            {
                simLibraryId = GetSimLibIdForSelfPay(enterprisePreferencesData, enterpriseId, locationId, serviceDate);
                // The fallback runs only with the flag off. With it on, GetSimLibIdForSelfPay
                // throws instead of returning Guid.Empty for a present record, and a null record
                // reads as off.
                if (simLibraryId.Equals(Guid.Empty) && !GetReqEffLocPricingRegInd(enterprisePreferencesData, enterpriseId))
                {
                    simLibraryId = GetSimLibIdFromEnterprisePricingRegionLibrary(enterprisePreferencesData, enterpriseId, locationId, serviceDate);
                }

            }
            return simLibraryId;
        }

        /// <summary>
        /// Treats a missing preferences record as flag off, so a missing record never leads to any
        /// of the required-region exceptions above.
        /// </summary>
        public bool GetReqEffLocPricingRegInd(EnterprisePreferencesData enterprisePreferencesData, string enterpriseId)
        {
            if (null == enterprisePreferencesData)
            {
                _resultAudit.AddMessage(ResultAudit.MsgType.Msg, 
                    string.Format(@"Unable to determine ReqEffLocPricingRegInd from the enterprise preferences,
                                        because a record for enterprise id {0} is not found", enterpriseId));
                return false;
            }
            return enterprisePreferencesData.ReqEffLocPricingRegInd;
        }

        private EnterprisePreferencesData GetEnterprisePreferencesData(string enterpriseId)  
        {
            return EnterprisePreferencesDa.Get(enterpriseId);
        }

        /// <summary>
        /// Claims only the Advanced mode with an Encounter source; the engine creator picks the
        /// first engine whose IsMatch returns true.
        /// </summary>
        public override bool IsMatch(SIMMode.Mode mode, Source.Type sourceType)
        {
            var isMatch = false;
            if ((SIMMode.Mode.Advanced == mode) && (Source.Type.Encounter == sourceType))
                isMatch = true;  

            return isMatch;
        }

    }
}
