/*
 * Declares the late-bound COM contract for an ICD search dialog: a client sets the read/write
 * properties, calls ShowIcdSearchDialog, which returns a string, and reads the get-only
 * properties. The DispIds number the members 1 to 27 in declaration order.
 */
namespace GalraNo.Dialogs.IcdSearch
{
    using System;

    using GalraNo.Dialogs.IcdSearch;
    using GalraNo.EMR.Security;
    using GalraNo.Shared.UserSecurity;

    using System.Runtime.InteropServices;


    /// <summary>
    /// COM clients bind to this fixed GUID and, under IDispatch, call members by DispId, so
    /// changing either breaks existing callers.
    /// </summary>
    [Guid("DFAFFD79-F050-473C-BFCB-AB4D64E170D4")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IIcdSearchFormWrapper
    {
        /// <summary>
        /// Members with DispIds 1 to 16 have only getters, so clients cannot set them.
        /// </summary>
        [DispId(1)]
        string Description { get; }

        [DispId(2)]
        string DiagnosisCodeId { get; }

        [DispId(3)]
        string IcdCode { get; }

        [DispId(4)]
        string HccCategoryId { get; }

        [DispId(5)]
        string HccCategoryDescription { get; }

        [DispId(6)]
        string RxHccCategoryId { get; }

        [DispId(7)]
        string RxHccCategoryDescription { get; }

        [DispId(8)]
        double HccCommCoefficient { get; }

        [DispId(9)]
        double HccInstCoefficient { get; }

        [DispId(10)]
        double RxHccInstCoefficient { get; }

        [DispId(11)]
        double RxHccLiCoefficient { get; }

        [DispId(12)]
        double RxHccLiGerCoefficient { get; }

        [DispId(13)]
        double RxHccNliCoefficient { get; }

        [DispId(14)]
        double RxHccNliGerCoefficient { get; }

        [DispId(15)]
        string NgHccId { get; }

        [DispId(16)]
        string NgRxHccId { get; }

        /// <summary>
        /// Members with DispIds 17 to 26 have setters as well as getters.
        /// </summary>
        [DispId(17)]
        DateTime EncounterDate { get; set; }

        [DispId(18)]
        string ProviderId { get; set; }

        [DispId(19)]
        int UserId { get; set; }

        [DispId(20)]
        string EnterpriseId { get; set; }

        [DispId(21)]
        string PracticeId { get; set; }

        [DispId(22)]
        string DiagnosisCodeLibId { get; set; }

        [DispId(23)]
        string PatientId { get; set; }

		[DispId(24)]
		string CategoryId { get; set; }

		[DispId(25)]
		string SearchText { get; set; }

        /// <summary>
        /// ShowIcdSearchDialog follows as DispId 27; its token parameter defaults to null, so a
        /// caller may omit it.
        /// </summary>
        [DispId(26)]
        bool IcdLegacyMapping { get; set; }

		/// <summary>
		/// Launches the ICD Search form.
		/// </summary>
        [DispId(27)]
        string ShowIcdSearchDialog(ZENREROUserAccessToken userAccessToken = null);
    }
}
