namespace GalraNo.EMR.Cache
{
    /// <summary>
    /// The current session's environment: enterprise, practice and user signed in to, the user's own
    /// provider and the patient-sharing flag. Set by the program at sign-in; read by the data access and
    /// engine classes that are built without explicit ids.
    /// </summary>
    public static class CurrentEnv
    {
        public static string enterprise_id;
        public static string practice_id;
        public static string user_id;

        /// <summary>The patient, provider and location the session is on.</summary>
        public static string person_id;
        public static string provider_id;
        public static string location_id;

        /// <summary>The diagnosis code library of the practice (ICD-9 or ICD-10).</summary>
        public static string diagnosis_code_lib_id;

        /// <summary>The current patient's and the signed-in user's details; set with person_id and user_id.</summary>
        public static LegacyStructs.PATINFO PatientInfo;
        public static LegacyStructs.USERINFO UserInfo;

        /// <summary>Whether the chart is shared across the enterprise, the certified (CCHIT) mode is on, and the chart is open for editing.</summary>
        public static bool bEnterpriseChart;
        public static bool bCCHIT;
        public static bool bEditMode;

        /// <summary>The provider linked to the signed-in user, as a Guid string; empty when there is none.</summary>
        public static string assigned_provider_id;

        /// <summary>The user's relationship to assigned_provider_id ("Self" for the provider's own user).</summary>
        public static string provider_relationship;

        /// <summary>The user's patient-sharing filter (user_filter.patient_share_type): I, E, B or empty; null until read.</summary>
        public static string szInclExclFlag;

        /// <summary>Whether the user's patient-sharing filter includes patients by list (I, or B: both).</summary>
        public static bool IsInclusionEnabled()
        {
            return szInclExclFlag == "I" || szInclExclFlag == "B";
        }

        /// <summary>Whether queue items may be accepted only once they are completed (final sign-off).</summary>
        public static bool bAllowFinalSignOffOnly;

        /// <summary>Whether people's names show their suffix and prefix.</summary>
        public static bool bSuffixPrefixEnabled;

        /// <summary>Whether the practice has the patient portal; the patient banner then reads the patient's enrollment.</summary>
        public static bool bIsNextMDEnabled;

        /// <summary>Whether the current patient has medication alerts (the host window colours its alert mark by it).</summary>
        public static bool bMedicationAlerts;
    }
}
