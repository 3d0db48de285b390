namespace GalraNo.EMR.Security
{
    /// <summary>
    /// The signed-in user's view rights on the patient's clinical lists, read from the access token
    /// (SecurityHelper) at the first question and again on RefreshPermissions.
    /// </summary>
    public static class SecurityPermissions
    {
        private static bool s_loaded;
        private static bool s_canViewAllergies;
        private static bool s_canViewDiagnoses;
        private static bool s_canViewMedications;
        private static bool s_canViewAlerts;
        private static bool s_canViewDataNotification;

        public static bool CanViewAllergies { get { Load(); return s_canViewAllergies; } }
        public static bool CanViewDiagnoses { get { Load(); return s_canViewDiagnoses; } }
        public static bool CanViewMedications { get { Load(); return s_canViewMedications; } }
        public static bool CanViewAlerts { get { Load(); return s_canViewAlerts; } }
        public static bool CanViewDataNotification { get { Load(); return s_canViewDataNotification; } }

        /// <summary>Reads the rights again from the token.</summary>
        public static void RefreshPermissions()
        {
            s_canViewAllergies = CanView(SecurityHelper.IDDMR_ALLERGIES);
            s_canViewDiagnoses = CanView(SecurityHelper.IDDMR_PROBLIST);
            s_canViewMedications = CanView(SecurityHelper.IDDMR_MEDICATION);
            s_canViewAlerts = CanView(SecurityHelper.IDDMR_ALERTS);
            s_canViewDataNotification = CanView(SecurityHelper.IDDMR_DATA_NOTIFICATION);
            s_loaded = true;
        }

        private static void Load()
        {
            if (!s_loaded)
                RefreshPermissions();
        }

        private static bool CanView(int permPos)
        {
            return (SecurityHelper.GetPermission(permPos, SecurityHelper.SCREEN) & SecurityHelper.VIEW_PERM) > 0;
        }
    }
}
