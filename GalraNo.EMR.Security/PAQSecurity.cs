using GalraNo.Shared.UserSecurity;

namespace GalraNo.EMR.Security
{
    /// <summary>
    /// The provider approval queue's operations that the signed-in user may do (operation positions of the access
    /// token); with no token every operation is refused.
    /// </summary>
    public static class PAQSecurity
    {
        // Operation positions (security_items.perm_pos) of the queue.
        public const int IDDMN_PAQ_ACCEPT_DOCUMENT = 110;
        public const int IDDMN_PAQ_REJECT_DOCUMENT = 111;
        public const int IDDMN_PAQ_REASSIGN_DOCUMENT = 112;
        public const int IDDMN_PAQ_ACCEPT_IMAGE = 113;
        public const int IDDMN_PAQ_REJECT_IMAGE = 114;
        public const int IDDMN_PAQ_REASSIGN_IMAGE = 115;
        public const int IDDMN_PAQ_ACCEPT_NOTE = 116;
        public const int IDDMN_PAQ_REJECT_NOTE = 117;
        public const int IDDMN_PAQ_REASSIGN_NOTE = 118;
        public const int IDDMN_PAQ_ACCEPT_ICS_IMAGE = 119;
        public const int IDDMN_PAQ_REJECT_ICS_IMAGE = 120;
        public const int IDDMN_PAQ_REASSIGN_ICS_IMAGE = 121;
        public const int IDDMN_PAQ_ACCEPT_LAB = 122;
        public const int IDDMN_PAQ_REASSIGN_LAB = 123;
        public const int IDDMN_PAQ_ACCEPT_REPORT = 124;
        public const int IDDMN_PAQ_REJECT_REPORT = 125;
        public const int IDDMN_PAQ_REASSIGN_REPORT = 126;
        public const int IDDMN_PAQ_ACCEPT_HIE_DOCUMENT = 127;
        public const int IDDMN_PAQ_REJECT_HIE_DOCUMENT = 128;
        public const int IDDMN_PAQ_REASSIGN_HIE_DOCUMENT = 129;
        public const int IDDMN_PAQ_VIEW_ACROSS_PRACTICES = 130;
        public const int IDDMN_PAQ_OVERRIDE_DISPLAY_OPTIONS = 131;

        private static bool Allowed(int permPos)
        {
            IUserAccessToken token = SecurityHelper.Instance;
            return token != null && token.OperationAllowed(permPos);
        }

        public static bool CanAcceptDocument() { return Allowed(IDDMN_PAQ_ACCEPT_DOCUMENT); }
        public static bool CanRejectDocument() { return Allowed(IDDMN_PAQ_REJECT_DOCUMENT); }
        public static bool CanReassignDocument() { return Allowed(IDDMN_PAQ_REASSIGN_DOCUMENT); }
        public static bool CanAcceptImage() { return Allowed(IDDMN_PAQ_ACCEPT_IMAGE); }
        public static bool CanRejectImage() { return Allowed(IDDMN_PAQ_REJECT_IMAGE); }
        public static bool CanReassignImage() { return Allowed(IDDMN_PAQ_REASSIGN_IMAGE); }
        public static bool CanAcceptNote() { return Allowed(IDDMN_PAQ_ACCEPT_NOTE); }
        public static bool CanRejectNote() { return Allowed(IDDMN_PAQ_REJECT_NOTE); }
        public static bool CanReassignNote() { return Allowed(IDDMN_PAQ_REASSIGN_NOTE); }
        public static bool CanAcceptICSImage() { return Allowed(IDDMN_PAQ_ACCEPT_ICS_IMAGE); }
        public static bool CanRejectICSImage() { return Allowed(IDDMN_PAQ_REJECT_ICS_IMAGE); }
        public static bool CanReassignICSImage() { return Allowed(IDDMN_PAQ_REASSIGN_ICS_IMAGE); }
        public static bool CanAcceptLab() { return Allowed(IDDMN_PAQ_ACCEPT_LAB); }
        public static bool CanReassignLab() { return Allowed(IDDMN_PAQ_REASSIGN_LAB); }
        public static bool CanAcceptReport() { return Allowed(IDDMN_PAQ_ACCEPT_REPORT); }
        public static bool CanRejectReport() { return Allowed(IDDMN_PAQ_REJECT_REPORT); }
        public static bool CanReassignReport() { return Allowed(IDDMN_PAQ_REASSIGN_REPORT); }
        public static bool CanAcceptHIEDocument() { return Allowed(IDDMN_PAQ_ACCEPT_HIE_DOCUMENT); }
        public static bool CanRejectHIEDocument() { return Allowed(IDDMN_PAQ_REJECT_HIE_DOCUMENT); }
        public static bool CanReassignHIEDocument() { return Allowed(IDDMN_PAQ_REASSIGN_HIE_DOCUMENT); }
        public static bool CanViewAcrossPractices() { return Allowed(IDDMN_PAQ_VIEW_ACROSS_PRACTICES); }
        public static bool CanOverrideDisplayOptions() { return Allowed(IDDMN_PAQ_OVERRIDE_DISPLAY_OPTIONS); }
    }
}
