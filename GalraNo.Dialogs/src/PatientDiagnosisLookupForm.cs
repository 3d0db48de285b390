using System;
using System.Windows.Forms;
using GalraNo.Shared.UserSecurity;
using GalraNo.Core.Logging;

namespace GalraNo.Dialogs
{
	/// <summary>
	/// Searches the current patient's diagnoses
	/// </summary>
	public class PatientDiagnosisLookupForm : DiagnosisBaseForm, IDiagnosisSearchForm
	{
        #region construction

		private System.ComponentModel.IContainer components;
		
        /// <summary>
        /// Initializes a new instance of the <see cref="PatientDiagnosisLookupForm"/> class.
        /// </summary>
        /// <param name="encounterDate">The encounter date.</param>
        /// <param name="userId">The user id.</param>
        /// <param name="enterpriseId">The enterprise id.</param>
        /// <param name="practiceId">The practice id.</param>
        /// <param name="enterpriseChart">if set to <c>true</c> [enterprise chart].</param>
        /// <param name="personId">The person id.</param>
        /// <param name="diagnosisCodeLibId">The diagnosis code lib id.</param>
        public PatientDiagnosisLookupForm(DateTime encounterDate, int userId, string enterpriseId, string practiceId,
            bool enterpriseChart, string personId, string diagnosisCodeLibId, IUserAccessToken userAccessToken = null)
            : base(encounterDate, userId, enterpriseId, practiceId, enterpriseChart, diagnosisCodeLibId, personId,
            string.Empty, userAccessToken)
        {
            InitializeComponent();
            // Fixes this form to searching the current patient's diagnoses.
            m_SearchMode = IcdSearchMode.Patient_Diagnoses;
            searchResults.Name = "diagnosisList";
        }
        #endregion

        #region Methods

        #region Overrides

        /// <summary>
        /// Sets up the columns in the search results.
        /// </summary>
        protected override void SetupColumns()
        {
            base.SetupColumns();
            // Runs after the base setup so the Chronic column stays visible whatever the base does
            // with column visibility.
            searchResults.Columns["ChronicInd"].Visible = true;
        }

        /// <summary>
        /// Resets the columns in the search results.
        /// </summary>
        protected override void ResetColumns()
        {
            base.ResetColumns();
            // Same order as SetupColumns: the base reset must run first, or it could hide the
            // Chronic column again.
            searchResults.Columns["ChronicInd"].Visible = true;
        }

        /// <summary>
        /// Occurs when the menu item on the ultraGrid is clicked.
        /// Used to show the column selector menu item.
        /// </summary>
        protected override void OnColumnMenuItemClicked(object sender, EventArgs e)
        {
            // Any failure is logged with its message only and then swallowed, so a failing menu
            // action never reaches the user as an unhandled exception.
            try
            {
                // A sender that is not a ToolStripMenuItem yields null here. The resulting
                // exception is caught and logged below.
                ToolStripMenuItem mi = sender as ToolStripMenuItem;
                if (mi.Name == "_custom")
                {
                    // The custom item opens the column selector for the Chronic column at its
                    // current display position. Every other item is handled by the base form.
                    ShowColumnSelector("Chronic", searchResults.Columns["ChronicInd"].DisplayIndex);
                }
                else
                    base.OnColumnMenuItemClicked(sender, e);
            }
            catch (Exception ex)
            {
                Logger.Error("Error handling configuration menu click", ex.Message);
            }
        }

        #endregion

        #endregion

        #region Designer
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Components are released only on an explicit Dispose, not from a finalizer. The base
            // form is disposed in both cases.
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }
        #endregion
	}

	/// <summary>
	/// Holds the information about the selected diagnosis.
	/// </summary>
	public class SelectedDiagnosisInfo
	{
		/// <summary>
		/// The Diagnosis Code Description.
		/// </summary>
		public string Description { get; set; }

		/// <summary>
		/// The Diagnosis Code Icd code.
		/// </summary>
		public string IcdCode { get; set; }

		/// <summary>
		/// The Diagnosis Code Record Identity.
		/// </summary>
		public string DiagnosisCodeId { get; set; }

		/// <summary>
		/// The hcc Category Id
		/// </summary>
		public string HccId { get; set; }

         /// <summary>
         /// The RxHCC category id, the counterpart of HccId.
         /// </summary>
         public string RxHccId { get; set; }

		/// <summary>
		/// The hcc Category description
		/// </summary>
		public string HccDescription { get; set; }

		/// <summary>
		/// CMS community coefficient.
		/// </summary>
		public double HccCommCoefficient { get; set; }

		/// <summary>
		/// CMS Inst coefficient.
		/// </summary>
		public double HccInstCoefficient  { get; set; }
        
        /// <summary>
        /// RxHCC category description and coefficients, kept alongside the HCC values above.
        /// </summary>
        public string RxHccDescription { get; set; }

	    public double RxHccInstCoefficient { get; set; }
	    public double RxHccLiCoefficient { get; set; }
	    public double RxHccLiGerCoefficient { get; set; }
	    public double RxHccNliCoefficient { get; set; }
	    public double RxHccNliGerCoefficient { get; set; }
	    public string NgHccId { get; set; }
        public string NgRxHccId { get; set; }

        public string BillingDescription { get; set; }
 
		/// <summary>
        /// AMPM: SnomedConceptId.
		/// </summary>
		public string SnomedConceptId { get; set; }
		
		/// <summary>
        /// AMPM: SnomedFullySpecifiedName.
		/// </summary>
		public string SnomedFullySpecifiedName { get; set; }
        
        /// <summary>
        /// AMPM: ChronicInd.
        /// </summary>
        public bool ChronicInd { get; set; }

        /// <summary>
        /// AMPM: RecordedElsewhereInd.
        /// </summary>
        public bool RecordedElsewhereInd { get; set; }

        /// <summary>
        /// AMPM: RecordedElsewhereSource.
        /// </summary>
        public string RecordedElsewhereSource { get; set; }

        /// <summary>
        /// AMPM: OnsetDate.
        /// </summary>
        public DateTime OnsetDate { get; set; }
    }

}
