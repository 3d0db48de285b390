/*
 * Declares helper types nested in the patient info bar control: a private enum of demographic
 * fields, three public delegate signatures and a public specialty enum.
 */
#region Using Directives
#region System Namespace
using System.Windows.Forms;
#endregion
#endregion

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class PatientInfoBar : UserControl
    {
        #region Nested type: DemographicPatientInfo
        /// <summary>
        /// Values run 0 to 6 with no gaps, so any int in that range casts to exactly one member.
        /// </summary>
        private enum DemographicPatientInfo
        {
            MRN = 0,
            Insurance = 1,
            Nickname = 2,
            Parent_Guardian = 3,
            PreferredLanguage = 4,
            NextMD = 5,
            EnterpriseChart = 6
        }
        #endregion

        #region Nested type: LaunchDiagnosisModuleDelegate
        public delegate void LaunchDiagnosisModuleDelegate(object sender, int selectedTab);
        #endregion

        #region Nested type: LaunchTemplateDelegate
        public delegate void LaunchTemplateDelegate(bool latestEncounter, string templateName);
        #endregion

        #region Nested type: LaunchXchangeModuleHandler
        public delegate void LaunchXchangeModuleHandler(object sender, string url);
        #endregion

        #region Nested type: SpecialtyType
        public enum SpecialtyType
        {
            /// <summary>
            /// Zero is the default of an unassigned SpecialtyType field, so NotSet is what such a
            /// field holds.
            /// </summary>
            NotSet = 0,
            Cardiology = 1,
            Ophthalmology = 2,
            Other = 3
        }
        #endregion
    }
}
