using GalraNo.Shared.UserSecurity;

namespace GalraNo.EMR.Security
{
    /// <summary>
    /// The EMR's view of the signed-in user's access token: the permission positions of the EMR screens and
    /// operations, and a position's rights as a bit mask (VIEW_PERM | ADD_PERM | MOD_PERM | DEL_PERM | PRINT_PERM).
    /// The program sets Instance at sign-in; with no token every right is refused.
    /// </summary>
    public static class SecurityHelper
    {
        // Rights of a position, as bits of the value GetPermission returns.
        public const int VIEW_PERM = 1;
        public const int ADD_PERM = 2;
        public const int MOD_PERM = 4;
        public const int DEL_PERM = 8;
        public const int PRINT_PERM = 16;

        /// <summary>The item type of screen (form) positions.</summary>
        public const char SCREEN = 'S';
        public const char FORMNAME = SCREEN;

        /// <summary>The item type of document security levels.</summary>
        public const char DOCUMENT = 'D';

        // Positions (security_items.perm_pos) of the EMR items.
        public const int IDDMR_PATMAIL = 101;
        public const int IDDMN_MAILCOMPOSE = 102;
        public const int IDDMN_MAILDELETE = 103;
        public const int PAQ_LAB = 104;
        public const int IDDMR_IMAGE = 105;
        public const int IDDMR_PATIENT_REPORTS = 106;
        public const int IDDMR_HIEDOCUMENTS = 107;
        public const int IDDMR_PROBLIST = 108;
        public const int IDDMR_MEDICATION = 109;
        // Positions the patient banner (009) checks; no source gives their numbers, so each takes a new one.
        public const int IDDMR_ALERTS = 900001;
        public const int IDDMR_ALLERGIES = 900002;
        public const int IDDMR_DATA_NOTIFICATION = 900003;
        // Operations the diagnosis search dialogs (142) check; no source gives their numbers, so each takes a new one.
        public const int IDDMR_ADD_USER_SYNONYM = 900101;
        public const int IDDMR_ADD_PRACTICE_SYNONYM = 900102;
        public const int IDDMR_ADD_USER_SNOMED_SYNONYM = 900103;
        public const int IDDMR_ADD_PRACTICE_SNOMED_SYNONYM = 900104;
        public const int IDDMR_PHARMACY = 900105;
        // Operations the EHR screens (201) check; no source gives their numbers, so each takes a new one.
        public const int IDDMR_USER_SUPPRESS_DUR = 900201;
        public const int IDDMR_ERXPRESCRIPT = 900202;
        public const int IDDRM_DOCUMENT_EDIT_CATEGORY_SELECTION = 900203;
        /// <summary>The right a yes/no operation is granted by (its view right).</summary>
        public const int YES_PERM = VIEW_PERM;

        /// <summary>The signed-in user's token.</summary>
        public static IUserAccessToken Instance { get; set; }

        /// <summary>The rights the user has on the position of that item type, as a bit mask; 0 with no token.</summary>
        public static int GetPermission(int permPos, char itemType)
        {
            IUserAccessToken token = Instance;
            if (token == null)
                return 0;
            string type = itemType.ToString();
            int perm = 0;
            if (token.ViewAccess(type, permPos))
                perm |= VIEW_PERM;
            if (token.AddAccess(type, permPos))
                perm |= ADD_PERM;
            if (token.UpdateAccess(type, permPos))
                perm |= MOD_PERM;
            if (token.DeleteAccess(type, permPos))
                perm |= DEL_PERM;
            if (token.PrintAccess(type, permPos))
                perm |= PRINT_PERM;
            return perm;
        }

        /// <summary>
        /// The rights the user has on a document of that security level (a DOCUMENT position); a document with no
        /// level (0) is open to every right. The creating application does not change the rights.
        /// </summary>
        public static int GetDocumentPermission(int docPermPos, string appCreatedBy)
        {
            if (docPermPos <= 0)
                return VIEW_PERM | ADD_PERM | MOD_PERM | DEL_PERM | PRINT_PERM;
            return GetPermission(docPermPos, DOCUMENT);
        }
    }
}
