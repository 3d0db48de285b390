/*
 * Defines managed mirrors of fixed-layout ANSI records that are marshaled to and from native code:
 * patient information, user information, and a current-environment record that embeds the other
 * two. Sequential layout means field order sets the binary offsets, so reordering, inserting or
 * resizing any field shifts everything after it. Each ByValTStr string becomes an inline character
 * buffer of exactly SizeConst bytes, and the recurring "+ 1" reserves room for the terminating
 * null, so at most SizeConst - 1 characters survive marshaling and longer text is cut off. Each
 * class's Clear resets its fields to empty, zero or false, and CURRENT_ENV.Clear also clears both
 * nested records.
 */
using System.Runtime.InteropServices;

namespace GalraNo.EMR.Cache
{
    /// <summary>
    /// Serves only as an enclosing scope for the nested marshaling classes; it has no members of
    /// its own.
    /// </summary>
    public class LegacyStructs
    {
        #region PATINFO
        /// <summary>
        /// PATIENT INFORMATION (PATINFO)
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public sealed class PATINFO
        {
            private const short GUID_COL_SIZE = 36;
            /// <summary>
            /// Character capacities, not counting the terminator; the buffer for each field is one
            /// larger, so enterprise_id gets MAX_ENTERPRISE_ID + 1 = 6 bytes and can carry up to 5
            /// characters.
            /// </summary>
            private const short MAX_ENTERPRISE_ID = 5;
            private const short MAX_PRACTICE_ID = 4;
            private const short MAX_PERSON_ID = 36;

            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_ENTERPRISE_ID + 1)]
            public string enterprise_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PRACTICE_ID + 1)]
            public string practice_id;
            /// <summary>
            /// 37 bytes, so a 36-character value such as a hyphenated GUID string fits exactly,
            /// with its null terminator in the final byte.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PERSON_ID + 1)]
            public string person_id;
            /// <summary>
            /// From here the sizes are literal capacity + 1 instead of named constants, with the
            /// same rule: other_id takes 21 bytes and holds at most 20 characters.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 20 + 1)]
            public string other_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 60 + 1)]
            public string first_name;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 60 + 1)]
            public string last_name;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 25 + 1)]
            public string middle_name;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64 + 1)]
            public string alias_name;
            /// <summary>
            /// A two-byte buffer holds a single-character flag plus its terminator; the same
            /// pattern is used for sex.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 1 + 1)]
            public string patient_ind;
            /// <summary>
            /// Nine bytes, so up to 8 characters; the code does not check what those characters
            /// are.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 8 + 1)]
            public string date_of_birth; 
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 1 + 1)]
            public string sex;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 12+ 1)]
            public string med_rec_nbr;
            /// <summary>
            /// The largest buffer in this record at 149 bytes; a value longer than 148 characters
            /// is cut off when marshaled.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 148 + 1)]
            public string patient_name;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 60+ 1)]
            public string nickname;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 12 + 1)]
            public string prefix;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 12  + 1)]
            public string suffix;

            /// <summary>
            /// Assigns empty strings rather than null to every field, so the same instance can be
            /// reused and read back without null checks on any field.
            /// </summary>
            public void Clear()
            {
                this.enterprise_id = string.Empty;
                this.practice_id = string.Empty;
                this.person_id = string.Empty;
                this.other_id = string.Empty;
                this.first_name = string.Empty;
                this.last_name = string.Empty;
                this.middle_name = string.Empty;
                this.alias_name = string.Empty;
                this.patient_ind = string.Empty;
                this.date_of_birth = string.Empty;
                this.sex = string.Empty;
                this.med_rec_nbr = string.Empty;
                this.patient_name = string.Empty;
                this.nickname = string.Empty;
                this.prefix = string.Empty;
                this.suffix = string.Empty;
            }
        }
        #endregion PATINFO

        #region USERINFO
        /// <summary>
        /// USER INFORMATION (USERINFO)
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public sealed class USERINFO
        {
            /// <summary>
            /// A 4-byte signed integer at the start of the record; login_id therefore begins at
            /// byte offset 4.
            /// </summary>
            [MarshalAs(UnmanagedType.I4)]
            public int user_id;
            /// <summary>
            /// Each string here follows the capacity + 1 rule, e.g. login_id is 19 bytes holding up
            /// to 18 characters and middle_init is 2 bytes holding one character.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 18 + 1)]
            public string login_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 18 + 1)]
            public string last_name;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 13 + 1)]
            public string first_name;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 1 + 1)]
            public string middle_init;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 35 + 1)]
            public string user_name;

            /// <summary>
            /// Zeroes the integer id and empties every string so the record can be reused;
            /// CURRENT_ENV.Clear calls this for its embedded UserInfo.
            /// </summary>
            public void Clear()
            {
                this.user_id = 0;
                this.login_id = string.Empty;
                this.last_name = string.Empty;
                this.first_name = string.Empty;
                this.middle_init = string.Empty;
                this.user_name = string.Empty;
            }
        }
        #endregion USERINFO

        #region CURRENT_ENV
        /// <summary>
        /// CURRENT ENVIRONMENT (CURRENT_ENV)
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public sealed class CURRENT_ENV
        {
            /// <summary>
            /// Used for the two GUID-sized fields below, diagnosis_code_lib_id and
            /// active_module_id, each getting a 37-byte buffer.
            /// </summary>
            private const short GUID_COL_SIZE = 36;

            /// <summary>
            /// Character capacities for the identifier fields; every buffer adds one byte for the
            /// terminator, e.g. site_id is MAX_SITE_ID + 1 = 4 bytes.
            /// </summary>
            private const short MAX_USER_ID = 10;
            private const short MAX_ENTERPRISE_ID = 5;
            private const short MAX_PRACTICE_ID = 4;
            private const short MAX_PERSON_ID = 36;
            private const short MAX_PROVIDER_ID = 36;
            private const short MAX_LOCATION_ID = 36;
            private const short MAX_OTHER_ID = 20;
            private const short MAX_PRODUCT_ID = 10;
            private const short MAX_SITE_ID = 3;
            private const short MAX_STATION_ID = 32;

            /// <summary>
            /// user_id is a string buffer here, unlike the 4-byte integer user_id in USERINFO; the
            /// two must not be confused when copying values between records.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_USER_ID + 1)]
            public string user_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_ENTERPRISE_ID + 1)]
            public string enterprise_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PRACTICE_ID + 1)]
            public string practice_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PERSON_ID + 1)]
            public string person_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PROVIDER_ID + 1)]
            public string provider_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_LOCATION_ID + 1)]
            public string location_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_OTHER_ID + 1)]
            public string other_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PRODUCT_ID + 1)]
            public string product_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_SITE_ID + 1)]
            public string site_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_STATION_ID + 1)]
            public string station_id;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = GUID_COL_SIZE + 1)]
            public string diagnosis_code_lib_id;
            /// <summary>
            /// Two-byte signed integers (I2). Sequential layout may add padding before these so
            /// they sit on their natural alignment, so offsets are not simply the running sum of
            /// the field sizes.
            /// </summary>
            [MarshalAs(UnmanagedType.I2)]
            public short nScopingLevel;
            [MarshalAs(UnmanagedType.I2)]
            public short nAssociation_id;
            [MarshalAs(UnmanagedType.I2)]
            public short nDefEncounterTypes;
            /// <summary>
            /// UnmanagedType.Bool marshals as a 4-byte Win32 BOOL (zero is false, nonzero is true),
            /// while the fields marked I1 below take a single byte; each field's width must match
            /// the native side, so changing either attribute moves every later offset.
            /// </summary>
            [MarshalAs(UnmanagedType.Bool)]
            public bool bSafeModePatientLookup;
            [MarshalAs(UnmanagedType.Bool)]
            public bool NextMDProvider;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 1 + 1)]
            public string szNextMdStatus;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 1 + 1)]
            public string szInclExclFlag;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bCCHIT;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bEditMode;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = GUID_COL_SIZE + 1)]
            public string active_module_id;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bEnterpriseChart;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bBaseEnterpriseChart;
            /// <summary>
            /// One-byte boolean (I1), unlike the 4-byte Bool fields around it.
            /// </summary>
            [MarshalAs(UnmanagedType.I1)]
            public bool  bEnterpriseCase;
            [MarshalAs(UnmanagedType.I1)]
            public bool bMultiEdit;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bUseEAD;
            [MarshalAs(UnmanagedType.I1)]
            public bool bGSMEnabled;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PROVIDER_ID + 1)]
            public string assigned_provider_id;
            /// <summary>
            /// A 129-byte buffer holding up to 128 characters.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 128 + 1)]
            public string provider_relationship;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bCachePCharge;
            [MarshalAs(UnmanagedType.I1)]
            public bool bEnableCaseManInd;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bMyPractice;
            [MarshalAs(UnmanagedType.I1)]
            public bool bEnableEightDiagsInd;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 30 + 1)]
            public string title_format;
            [MarshalAs(UnmanagedType.Bool)]
            public bool bUseNGAudit;
            /// <summary>
            /// These two 401-byte buffers are the largest strings in the record and hold up to 400
            /// characters each.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 400 + 1)]
            public string medical_sum_cdd_url;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 400 + 1)]
            public string medical_sum_cdd_output_path;
            /// <summary>
            /// Created at construction so the field is never null when the record is first
            /// marshaled or cleared; UnmanagedType.Struct marshals the PATINFO record as a
            /// structure at this point in the layout.
            /// </summary>
            [MarshalAs(UnmanagedType.Struct)]
            public LegacyStructs.PATINFO PatientInfo = new LegacyStructs.PATINFO();
            /// <summary>
            /// Also created at construction; CURRENT_ENV.Clear calls UserInfo.Clear() and would
            /// throw NullReferenceException if this field were set to null.
            /// </summary>
            [MarshalAs(UnmanagedType.Struct)]
            public LegacyStructs.USERINFO UserInfo = new LegacyStructs.USERINFO();
            [MarshalAs(UnmanagedType.I1)]
            public bool bAllowDemoExEdit;
            [MarshalAs(UnmanagedType.I1)]
            public bool bSkipPAQLogin;
            [MarshalAs(UnmanagedType.I1)]
            public bool bDisablePAQDocumentEditing;
            [MarshalAs(UnmanagedType.I1)]
            public bool bAllowFinalSignOffOnly;
            /// <summary>
            /// The literal 37 equals GUID_COL_SIZE + 1, so this buffer holds up to 36 characters
            /// like the other GUID-sized fields.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 37)]
            public string ndc_lib_id;
            [MarshalAs(UnmanagedType.I1)]
            public bool bAdvSimModeInd;
            [MarshalAs(UnmanagedType.I1)]
            public bool bIsNextMDEnabled;
            [MarshalAs(UnmanagedType.I1)]
            public bool bIgnoreActivatesDuringInitialization;
            [MarshalAs(UnmanagedType.I1)]
            public bool bSuffixPrefixEnabled;
            [MarshalAs(UnmanagedType.I1)]
            public bool bUsingOldWorkflowModule;
            [MarshalAs(UnmanagedType.I1)]
            public bool bMedicationAlerts;

            /// <summary>
            /// Resets every scalar field to its empty, zero or false value and then delegates to
            /// the nested records; the assignment order has no effect because no field depends on
            /// another.
            /// </summary>
            public void Clear()
            {
                this.user_id = string.Empty;
                this.enterprise_id = string.Empty;
                this.practice_id = string.Empty;
                this.person_id = string.Empty;
                this.provider_id = string.Empty;
                this.location_id = string.Empty;
                this.other_id = string.Empty;
                this.product_id = string.Empty;
                this.site_id = string.Empty;
                this.station_id = string.Empty;
                this.diagnosis_code_lib_id = string.Empty;
                this.nScopingLevel = 0;
                this.nAssociation_id = 0;
                this.nDefEncounterTypes = 0;
                this.bSafeModePatientLookup = false;
                this.NextMDProvider = false;
                this.szNextMdStatus = string.Empty;
                this.szInclExclFlag = string.Empty;
                this.bCCHIT = false;
                this.bEditMode = false;
                this.active_module_id = string.Empty;
                this.bEnterpriseChart = false;
                this.bBaseEnterpriseChart = false;
                this.bEnterpriseCase = false;
                this.bMultiEdit = false;
                this.bAllowDemoExEdit = false;
                this.bUseEAD = false;
                this.bGSMEnabled = false;
                this.assigned_provider_id = string.Empty;
                this.provider_relationship = string.Empty;
                this.bCachePCharge = false;
                this.bEnableCaseManInd = false;
                this.bMyPractice = false;
                this.bEnableEightDiagsInd = false;
                this.title_format = string.Empty;
                this.bUseNGAudit = false;
                this.medical_sum_cdd_output_path = string.Empty;
                this.medical_sum_cdd_url = string.Empty;
                this.bSkipPAQLogin = false;
                this.bDisablePAQDocumentEditing = false;
                this.bAllowFinalSignOffOnly = false;
                this.ndc_lib_id = string.Empty;
                this.bAdvSimModeInd = false;
                this.bIsNextMDEnabled = false;
                this.bIgnoreActivatesDuringInitialization = false;
                this.bSuffixPrefixEnabled = false;
                this.bUsingOldWorkflowModule = false;
                this.bMedicationAlerts = false;
                // Clears the embedded records in place rather than replacing them, keeping the
                // same PATINFO and USERINFO instances; both must be non-null here.
                this.PatientInfo.Clear();
                this.UserInfo.Clear();
            }
        }
        #endregion CURRENT_ENV
    }
}
