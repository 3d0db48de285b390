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

        /// <summary>The provider linked to the signed-in user, as a Guid string; empty when there is none.</summary>
        public static string assigned_provider_id;

        /// <summary>The user's relationship to assigned_provider_id ("Self" for the provider's own user).</summary>
        public static string provider_relationship;

        /// <summary>The user's patient-sharing filter (user_filter.patient_share_type): I, E, B or empty; null until read.</summary>
        public static string szInclExclFlag;

        /// <summary>Whether queue items may be accepted only once they are completed (final sign-off).</summary>
        public static bool bAllowFinalSignOffOnly;
    }
}
