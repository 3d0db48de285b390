/*
 * Shared string constants: two MIME types, two role labels, a terms page path, an application
 * name, and a group of names whose values repeat them.
 */
namespace GalraNo.PatientPortal.Common
{
    public static class Constants
    {
        public static string PDFType = "application/pdf";
        public static string HTMLType = "text/html";
        public static string Practice = "Practice";
        public static string Patient = "Patient";
        /// <summary>
        /// The path ends with the lang query parameter and an equals sign, so a language code is
        /// appended directly after it.
        /// </summary>
        public static string TermsNConditionsPath = "/Content/HTML/TermsAndConditions.htm?lang=";
        public static string BrileLixMobileApplicationName = "BrilelixMobile";
        /// <summary>
        /// From here on, each value equals its own field name.
        /// </summary>
        public static string MailSubjectChangePassword = "MailSubjectChangePassword";
        public static string MailSubjectChangeUsername = "MailSubjectChangeUsername";
        public static string MailSubjectUpdateEmail = "MailSubjectUpdateEmail";
        public static string MailHost = "MailHost";
        public static string MailFrom = "MailFrom";
        public static string RootWebAddress = "RootWebAddress";
        public static string TestEmailAddress = "TestEmailAddress";
        public static string GaldaRelDevGroupEmailAddress = "GaldaRelDevGroupEmailAddress";
        public static string TestSiteIds = "TestSiteIds";
    }
}
