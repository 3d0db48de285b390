/*
 * Exposes the ICD diagnosis search dialog to COM callers. The caller first sets the context
 * properties, then calls ShowIcdSearchDialog, which builds an IcdSearchForm from them and shows it
 * modally. Only when the user confirms with OK are the chosen diagnosis and its HCC and RxHCC
 * values copied into the read-only result properties, which the caller reads afterwards.
 * FavoriteSelectedEventArgs carries one favorite id as event data.
 */
using System;
using GalraNo.Shared.UserSecurity;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace GalraNo.Dialogs.IcdSearch
{
    public class FavoriteSelectedEventArgs : EventArgs
    {
        public string FavoriteId { get; set; }
    }

    /// <summary>
    /// With ClassInterfaceType.None, COM clients reach this class only through
    /// IIcdSearchFormWrapper. The ProgId and Guid fix the identity it is registered under.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("GalraNo.Dialogs.IcdSearchFormWrapper")]
    [Guid("22216F34-E7F9-4A2C-81C0-5F80EBF6C1B9")]
    public class IcdSearchFormWrapper : IIcdSearchFormWrapper
    {
        /// <summary>
        /// Result properties are set only after an OK close. After a cancelled dialog they keep
        /// whatever an earlier call on this instance stored, or their defaults if none did.
        /// </summary>
        public string Description { get; private set; }
        public string DiagnosisCodeId { get; private set; }
        public string IcdCode { get; private set; }
        public string HccCategoryId { get; private set; }
        public string HccCategoryDescription { get; private set; }
        public string RxHccCategoryId { get; private set; }
        public string RxHccCategoryDescription { get; private set; }
        public double HccCommCoefficient { get; private set; }
        public double HccInstCoefficient { get; private set; }
        public double RxHccInstCoefficient { get; private set; }
        public double RxHccLiCoefficient { get; private set; }
        public double RxHccLiGerCoefficient { get; private set; }
        public double RxHccNliCoefficient { get; private set; }
        public double RxHccNliGerCoefficient { get; private set; }
        public string NgHccId { get; private set; }
        public string NgRxHccId { get; private set; }

        /// <summary>
        /// Inputs are read only when ShowIcdSearchDialog builds the form, so they must be set
        /// before that call; later changes do not reach an open dialog.
        /// </summary>
        public DateTime EncounterDate { get; set; }
        public string ProviderId { get; set; }
        public int UserId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public bool EnterpriseChart { get; set; }
        public string DiagnosisCodeLibId { get; set; }    
        public string PatientId { get; set; }
        /// <summary>
        /// A non-empty CategoryId selects the category-aware form constructor.
        /// </summary>
        public string CategoryId { get; set; }
        public string SearchText { get; set; }
        /// <summary>
        /// IcdLegacyMapping is forwarded only when CategoryId is empty.
        /// </summary>
        public bool IcdLegacyMapping { get; set; }

        /// <summary>
        /// Show the diagnosis search popup
        /// </summary>
        /// <returns>a code or empty string</returns>
        public string ShowIcdSearchDialog(ZENREROUserAccessToken userAccessToken = null)
        {
           IcdSearchForm diagnosisSearchForm = null;
           // The category branch passes a literal false positionally and does not forward
           // IcdLegacyMapping. Null and empty CategoryId both take the other branch.
           if (!string.IsNullOrEmpty(CategoryId))
                diagnosisSearchForm = new IcdSearchForm(CategoryId, EncounterDate, ProviderId, UserId, EnterpriseId, PracticeId, EnterpriseChart, DiagnosisCodeLibId, PatientId, false, searchText: SearchText, userAccessToken: userAccessToken); //Category Id included             
           else
               diagnosisSearchForm = new IcdSearchForm(EncounterDate, ProviderId, UserId, EnterpriseId, PracticeId, EnterpriseChart, DiagnosisCodeLibId, PatientId, searchText: SearchText, icdLegacyMapping: IcdLegacyMapping, userAccessToken: userAccessToken);

            if (diagnosisSearchForm != null)
            {
                // ShowDialog blocks until the form closes. Any result other than OK, such as
                // Cancel, leaves every result property unchanged.
                if (diagnosisSearchForm.ShowDialog() == DialogResult.OK)
                {
                    this.Description = diagnosisSearchForm.SelectedDiagnosis.Description;
                    this.DiagnosisCodeId = diagnosisSearchForm.SelectedDiagnosis.DiagnosisCodeId;
                    this.IcdCode = diagnosisSearchForm.SelectedDiagnosis.IcdCode;
                    // The HCC and RxHCC category ids and descriptions come from properties on the
                    // form itself, while codes and coefficients come from SelectedDiagnosis.
                    this.HccCategoryId = diagnosisSearchForm.HccCategoryId;
                    this.HccCategoryDescription = diagnosisSearchForm.HccCategoryDescription;
                    this.RxHccCategoryId = diagnosisSearchForm.RxHccCategoryId;
                    this.RxHccCategoryDescription = diagnosisSearchForm.RxHccCategoryDescription;
                    this.HccCommCoefficient = diagnosisSearchForm.SelectedDiagnosis.HccCommCoefficient;
                    this.HccInstCoefficient = diagnosisSearchForm.SelectedDiagnosis.HccInstCoefficient;
                    this.RxHccInstCoefficient = diagnosisSearchForm.SelectedDiagnosis.RxHccInstCoefficient;
                    this.RxHccLiCoefficient = diagnosisSearchForm.SelectedDiagnosis.RxHccLiCoefficient;
                    this.RxHccLiGerCoefficient = diagnosisSearchForm.SelectedDiagnosis.RxHccLiGerCoefficient;
                    this.RxHccNliCoefficient = diagnosisSearchForm.SelectedDiagnosis.RxHccNliCoefficient;
                    this.RxHccNliGerCoefficient = diagnosisSearchForm.SelectedDiagnosis.RxHccNliGerCoefficient;
                    this.NgHccId = diagnosisSearchForm.SelectedDiagnosis.NgHccId;
                    this.NgRxHccId = diagnosisSearchForm.SelectedDiagnosis.NgRxHccId;
                }
            }
            // Returns the current IcdCode. On cancel this is the code from the last confirmed
            // search, or null if none was ever confirmed.
            return IcdCode;
        }
    }
}
