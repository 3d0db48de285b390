/*
 * Gathers the settings, license checks, permission flags and lookup data the problem list needs,
 * based on the current environment. Initialize must run first: it loads user preferences and
 * practice diagnosis preferences into two fields, and the preference-backed properties read those
 * fields. The permission and license properties query the security helpers on every read. The data
 * methods each open a fresh problem-module data access per call and dispose it once the result is
 * returned.
 */
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.PatientEducation;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.EMR.BusinessLogic.Diagnosis
{
    public class ProblemModuleManager : BaseManager
    {
        /// <summary>
        /// User-level preferences loaded by Initialize for the current user. The field is null
        /// until then, so reading CheckDURContraindications or UseLegacyEducation earlier throws
        /// NullReferenceException.
        /// </summary>
        private IPreferences _preferences;
        /// <summary>
        /// Practice-level diagnosis preferences loaded by Initialize. The three URL properties read
        /// from this field and have the same before-Initialize rule.
        /// </summary>
        private PracticePreferences _practicePrefs;

        public bool IsUnlimitedProviderLicense
        {
            // Assumes SecurityHelper.Instance is an ZENREROUserAccessToken; any other token type makes
            // this cast throw InvalidCastException.
            get { return ((ZENREROUserAccessToken)SecurityHelper.Instance).IsLimitUnlimited(6);}
        }

        /// <summary>
        /// Each read builds a new DatabaseClient for the process instance, so two reads never
        /// return the same object.
        /// </summary>
        public DatabaseClient DatabaseClient => new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);

        public bool CheckDURContraindications
        {
            get
            {
                string pref = _preferences.Value(Preferences.Pref.General_4);
                // An unset preference (empty string) counts as enabled. Only "1" or empty give
                // true, so "0" or any other text gives false.
                if (pref == "1" || pref == string.Empty)
                    return true;

                return false;
            }
        }

        public bool UseLegacyEducation
        {
            get
            {
                string pref = _preferences.Value(Preferences.Pref.PatientEducation_4);
                // Same rule as CheckDURContraindications: an empty value or "1" means true.
                if (pref == "1" || pref == string.Empty)
                    return true;

                return false;
            }
        }

        public string ExternalReferenceURL
        {
            get { return _practicePrefs.ExternalReferenceURL; }
        }

        public string ClinicalDecisionURL
        {
            get { return _practicePrefs.ClinicalDecisionURL; }
        }

        public string ExternalPatientEducationURL
        {
            get { return _practicePrefs.ExternalPatientEducationURL; }
        }

        public bool IsPatientEducationLicensed
        {
            get { return PatientEducationBroswerBO.Instance.UserHasLicense(); }
        }

        #region Methods

        public void Initialize()
        {
            _preferences = new Preferences();
            _preferences.LoadPreferences(CurrentEnv.user_id.ToString());

            _practicePrefs = new PracticePreferences();
            _practicePrefs.LoadDiagnosisPreferences(CurrentEnv.practice_id);
        }

        public DiagnosisSecuritySettings GetDiagnosisSecuritySettings()
        {
            // Fetches the permission bitmask for the problem-list item, passing 'S'. Each flag
            // below is true when its bit is set, so a mask holding only the view and add bits
            // gives View and Add true and Update and Delete false.
            int perm = SecurityHelper.GetPermission(SecurityHelper.IDDMR_PROBLIST, 'S');

            DiagnosisSecuritySettings settings = new DiagnosisSecuritySettings() {
                ViewPermission = (perm & SecurityHelper.VIEW_PERM) > 0,
                AddPermission = (perm & SecurityHelper.ADD_PERM) > 0,
                UpdatePermission = (perm & SecurityHelper.MOD_PERM) > 0,
                DeletePermission = (perm & SecurityHelper.DEL_PERM) > 0
            };

            return settings;
        }

        public bool GetLocationProviderXrefFlag()
        {
            bool isset = false;

            string test = string.Empty;
            // test receives the stored text through ref. The flag is set only when this call
            // returns true and that text is exactly "1", so any other text leaves it false.
            bool rtv = UserPref.GetUserPrefValue("Use Provider Location XRef", CurrentEnv.practice_id, ref test);

            if (rtv && string.Compare(test, "1") == 0)
                isset = true;

            return isset;
        }

        public IEncounterData GetEncounterData(string encId)
        {
            // Each data method opens its own data access and disposes it after the call, so no
            // data-access object is held between calls.
            using (IProblemModuleDataAccess da = DataAccessFactory.GetProblemModuleDataAccess())
                return da.GetEncounterData(encId);
        }

        public IPatientData GetPatientData(string patientId)
        {
            using (IProblemModuleDataAccess da = DataAccessFactory.GetProblemModuleDataAccess())
                return da.GetPatientData(patientId);
        }

        public Dictionary<System.Guid, string> GetProviders(bool unlimitedDB, bool providerLocationXref)
        {
            using (IProblemModuleDataAccess da = DataAccessFactory.GetProblemModuleDataAccess())
                return da.GetProviders(CurrentEnv.enterprise_id, CurrentEnv.practice_id, unlimitedDB, providerLocationXref);
        }

        public Dictionary<System.Guid, string> GetLocations()
        {
            using (IProblemModuleDataAccess da = DataAccessFactory.GetProblemModuleDataAccess())
                return da.GetLocations(CurrentEnv.practice_id);
        }

        #endregion
    }
}
