/*
 * Gathers compile-time constants for the portal contract: default user ids, a file-export type id,
 * virtual directory names, default message text, the defaults XML file name, numeric sizes and
 * many preference ids grouped by feature region, plus a nested class of securable keys. Nothing
 * here holds state or runs logic; callers read the values directly. Because every member is const,
 * C# copies each value into any assembly that references it at compile time, so changing a value
 * here only reaches a dependent assembly once that assembly is rebuilt.
 */
namespace GalraNo.PatientPortal.Contract.PHR
{
    public class NextMDConstants
    {
        #region Default User

        /// <summary>
        /// Stored as a hyphenated GUID string rather than a Guid, so code that needs a Guid has to
        /// parse it, and a string comparison must match this exact format.
        /// </summary>
        public const string DefaultUserId = "11111111-1111-1111-1111-111111111111";
        public const string DefaultEmrUserId = "-1";

        #endregion
        /// <summary>
        /// Written in uppercase, but a Guid parsed from it and formatted back with ToString() comes
        /// out in lowercase, so a case-sensitive string comparison against that output fails;
        /// compare as Guid values or ignore case.
        /// </summary>
        public const string NextMDFileExportTypeGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";
        public const string VirtualDirectoryExport = "Export";
        public const string VirtualDirectoryImport = "Import";

        #region Default Messages
        public const string DefaultDisclaimer = "*Disclaimer: If this is a true medical emergency please contact your Emergency Medical Services (911), or call your nearest hospital or medical practice. Email and appointment request will be answered within 24 hours.";
        public const string DefaultNotificationEmail = "notifications@portalvendor.example";
        #endregion

        #region NextMD.DefaultsXml
        public const string NextMDDefaultXmlFile = "GalraNo.NextMD.Defaults.xml";
        public const string ApplicationName = "NextMD";
        #endregion
        /// <summary>
        /// A plain int; no unit or upper bound is enforced here, so any caller-side limits must be
        /// checked where the value is used.
        /// </summary>
        public const int DefaultBulkTransactionSize = 30;

        public const int EnrollmentTokenExpirationPeriod = 30;
       
        /// <summary>
        /// This id and the preference ids below are strings, not numbers, so matching is textual:
        /// "707" and "0707" count as different keys.
        /// </summary>
        public const string UseNextMDFlag = "707";
        public const string GenerateReadReceipt = "1720";
        public const string GenerateReadReceiptPrefName = "Generate Read Receipt Notification";

        public const string EMRImagesDirectoryPrefId = "403";
        /// <summary>
        /// Has the same value as DefaultEmrUserId but is a separate constant, so changing either
        /// one leaves the other at "-1".
        /// </summary>
        public const string EMRPreferencesDefaultUserId = "-1";
        public const string NextMDServiceAccountId = "-50";
        /// <summary>
        /// Negative, so it cannot equal any real count of zero or more.
        /// </summary>
        public const int UnlimitedLicenses = -1;

        #region Document Preference Ids
        public const string EMRLocalDocumentPathId = "501";
        public const string EMRHostDocumentPathId = "502";
        public const string EMRDocumentExportPathPreferenceId = "506";
        public const string EMRDocumentCachePathId = "513";
        public const string EMRDocumentsUseFTP = "508";
        public const string EMRDocumentsFTPSite = "509";
        public const string EMRDocumentsFTPUserId = "510";
        public const string EMRDocumentsFTPPassword = "511";
        public const string EMRDocumentslDSN = "512";
        #endregion

        #region Patient Email Preference Ids

        public const string EMRPatientEmailPath = "701";
        public const string EMRPatientEmailHostPath = "702";
        public const string EMRPatientEmailUseFTP = "703";
        public const string EMRPatientEmailFTPSite = "704";
        public const string EMRPatietEmailFTPUserId = "705";
        public const string EMRPatietEmailFTPUserPassword = "706";
        public const string EMRPatietEmailDSN = "708";
        
        #endregion

        #region ICS Images Preferences

        public const string ICSDocumentImagePath = "201";
        public const string ICSDocumentImageHostPath = "202";
        public const string ICSUseFtp = "204";
        public const string ICSFTPHost = "205";
        public const string ICSFTPUserID = "206";
        public const string ICSFTPPassword = "207";
        public const string ICSImageDSN = "208";

        #endregion

        #region CrystalReports Preference Ids
        public const string CrystalReportsPath = "301";
        public const string CrystalReportsCustomPath = "302";
        public const string CrystalReportsOptikPath = "303";
        public const string CrystalReportsAlternatePath = "304";
        public const string CrystalReportsPatientReportPath = "305";
        public const string CrystalReportsDSN = "306";
        #endregion

        #region PatientEducation Preference Ids
        public const string PatientEducationDSN = "810";
        public const string PatientEducationFTPUserPassword = "807";
        public const string PatientEducationFTPUserId = "806";
        public const string PatientEducationUseFTP = "804";
        public const string PatientEducationFTPSite = "805";
        public const string PatientEducationPath = "809";
        #endregion

        #region Securable
        /// <summary>
        /// Keys in this nested class are 32 hex digits with no hyphens, unlike the hyphenated GUID
        /// strings above; Guid.Parse accepts both forms, but a plain string comparison between the
        /// two formats never matches.
        /// </summary>
        public class Securable
        {
            public const string SecurableOwner = "DAA7EB16F22242D39143B427D79865FE";
            public const string SecurableFullAccess = "2704CE84C8A742E89E5988391CFB9795";
            public const string SecurableAppointments = "7968FC2B8F084F4F812F3F2FAFCA9A72";
            public const string SecurableDocuments = "134EA42E6B364EAA990854C7C0C619C5";
            public const string SecurableStatements = "B9C35BC2580E478494AB5F634FD7DFFC";
            public const string SecurableMedications = "DEDC2DB4AA1B4DF9B1CC996D87E593CD";
            public const string SecurableMessages = "62518282A2944D6791EAB8AA410286B9";
            public const string SecurableTemplates = "B155A793291F4767AABC2516EE4D3423";
            public const string SecurableIMH = "6260F97EE23C43D89308A47B9022B60D";
            public const string SecurableProfile = "3424704C741B4731A5CC77EDB98B02A0";
        }
        #endregion

        /// <summary>
        /// This constant holds the productid based on what product we are having
        /// </summary>
        public const string NextMDProductId = "8";
    }
}
