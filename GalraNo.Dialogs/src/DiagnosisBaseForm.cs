/*
 * Runs diagnosis-code searches through database stored procedures and lets the user pick one row,
 * whose ICD code, descriptions and HCC/RxHCC values are then read through properties. On Load the
 * form reads the practice's risk-adjustment preference into m_isHccEnabled, restores the saved
 * window size and grid layout, and clicks Search so any text given to the constructor is queried
 * at once. btnSearch_Click picks a procedure and parameter list from m_SearchMode, turns each
 * returned DataRow into a DiagnosisSearchResult through CreateRow, stops after 100 rows except in
 * Icd_Mapping mode, and binds the shared m_BindingList to the grid. Column visibility and order
 * can be changed from a context menu or a selector dialog; those paths set m_ColumnsChanged, which
 * SaveUserPreferences checks when Select, Cancel or Close ends the dialog. m_isHccEnabled must be
 * known before the columns are set up, because column 0 and every HCC field depend on it.
 */
using Infragistics.Win.UltraWinTree;
using GalraNo.Controls;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// Search dialog for diagnosis codes. It runs one of several stored procedures chosen by
    /// m_SearchMode, binds the rows to searchResults, and saves window size and grid layout per
    /// user. Much of the code addresses grid columns by index, so the designer's column order (0
    /// image, 1 chronic, 2 legacy code, 3 description and code ... 22 and 23 the GalraNo ids) is a
    /// fixed contract.
    /// </summary>
    public class DiagnosisBaseForm : MacFormBase, IDiagnosisSearchForm
    {

        #region Constructors

        /// <summary>
        /// Builds only the designer controls; the context fields keep their initializers, and
        /// m_AvailableColumnNames and m_UserAccessToken stay null because only the other
        /// constructor assigns them.
        /// </summary>
        public DiagnosisBaseForm()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Stores the search context for later queries. A null encounterDate is allowed: in
        /// All_Diagnoses mode the search then omits pi_encounter_date and sends pi_kbm_search as
        /// "Y". searchText only fills the box; the query itself runs when Load clicks Search.
        /// </summary>
        public DiagnosisBaseForm(DateTime? encounterDate, int userId, string enterpriseId, string practiceId, bool enterpriseChart, string diagnosisCodeLibId, 
            string personId = "", string searchText = "", IUserAccessToken userAccessToken = null)
        {
            InitializeComponent();

            // Created here because Load calls SetupAvailableColumns, which clears and refills this
            // list.
            this.m_AvailableColumnNames = new List<DataGridViewColumn>();

            // Makes Escape raise btnCancel's Click, so closing with the keyboard also saves the
            // window size and layout.
            this.CancelButton = this.btnCancel;

            this.m_EncounterDate = encounterDate;
            this.m_UserId = userId;
            this.m_EnterpriseId = enterpriseId;
            this.m_PracticeId = practiceId;
            this.m_EnterpriseChart = enterpriseChart;
            this.m_PersonId = personId;
            this.m_DiagnosisCodeLibId = diagnosisCodeLibId;
            // Whatever is placed here becomes the first query, since Load ends by clicking Search;
            // an empty string in All_Diagnoses or Icd_Mapping mode runs no query.
            this.txtSearch.Text = searchText;

            // With no token given, the shared SecurityHelper.Instance is used, so
            // m_UserAccessToken is not null after this constructor.
            this.m_UserAccessToken = userAccessToken == null ? SecurityHelper.Instance : userAccessToken;
        }

        #endregion //Constructors

        #region Class Members
        /// <summary>
        /// Stored procedure names used by btnSearch_Click; they are protected fields rather than
        /// constants, so a derived form can point a mode at another procedure.
        /// </summary>
        protected string m_sDiagnosisSearch = "ng_search_diagnosis";
        protected string m_sDiagnosisCategorySearch = "ng_search_categories";
        protected string m_sDiagnosisFavoriteSearch = "ng_search_favorite";
        protected string m_sPatientDiagnosisSearch = "ng_search_patient_diag";

        /// <summary>
        /// Icd_Mapping uses the first name when m_PersonId is not the empty string and the
        /// dual-coding name when it is.
        /// </summary>
        protected string m_sDiagnosisLegacySearch = "ng_search_legacy";
        protected string m_sDiagnosisLegacySearchDualCoding = "ng_search_legacy_dualcoding";
        protected int m_UserId = -1;
        protected string m_PersonId = string.Empty;
        protected string m_EnterpriseId = string.Empty;
        protected string m_PracticeId = string.Empty;
        /// <summary>
        /// The initializer only matters for the parameterless constructor; the main constructor
        /// overwrites it with the caller's value, which may be null.
        /// </summary>
        protected DateTime? m_EncounterDate = DateTime.Today;
        protected string m_DiagnosisCodeLibId = string.Empty;
        /// <summary>
        /// In Category and Favorite modes these must parse as Guids, or btnSearch_Click throws an
        /// ApplicationException that its catch shows in a message box.
        /// </summary>
        protected string m_CategoryId = string.Empty;
        protected string m_FavoriteId = string.Empty;
        /// <summary>
        /// Sent as pi_provider_id in Category mode; nothing in this class assigns it, so it stays
        /// Guid.Empty unless a derived form sets it.
        /// </summary>
        protected Guid m_ProviderId = Guid.Empty;
        /// <summary>
        /// The single list the grid is bound to; every search empties and refills it, and the
        /// selection properties read its items back through DataBoundItem.
        /// </summary>
        protected SortableBindingList<DiagnosisSearchResult> m_BindingList = new SortableBindingList<DiagnosisSearchResult>();

        /// <summary>
        /// Columns offered by the context menu and the column selector, in the order
        /// SetupAvailableColumns adds them.
        /// </summary>
        protected IList<DataGridViewColumn> m_AvailableColumnNames;

        protected bool m_EnterpriseChart = false;
        /// <summary>
        /// Flipped by a menu item named "_showBillingDesc"; when true, All_Diagnoses sends
        /// pi_billing_search "Y" instead of "N", and Category mode adds the parameter only in that
        /// case.
        /// </summary>
        protected bool m_ShowBillingDescriptionOnly = false;
        /// <summary>
        /// Read from the practice preference on Load. When false, the HCC columns are hidden, the
        /// indicator icon stays empty and CreateRow fills every HCC and RxHCC field with empty
        /// strings.
        /// </summary>
        protected bool m_isHccEnabled = false;
        /// <summary>
        /// Drives the stored procedure, parameters, row mapping, the 100-row cap, sorting and the
        /// cue text; a value with no case in btnSearch_Click hides the row-count label and queries
        /// nothing.
        /// </summary>
        protected IcdSearchMode m_SearchMode; 
        /// <summary>
        /// Cache for SelectedDiagnosis; once filled, later selection changes are not reflected.
        /// </summary>
        protected SelectedDiagnosisInfo m_SelectedDiagnosisInfo = null;
        protected IUserAccessToken m_UserAccessToken = null;
        /// <summary>
        /// When true, SaveUserPreferences also stores the grid layout; the window size is saved
        /// regardless.
        /// </summary>
        protected bool m_ColumnsChanged = false;
        protected bool m_OriginalShowBilling = false;
        /// <summary>
        /// Set only at the end of Load, so display-index changes made while columns are set up and
        /// restored do not mark the layout as changed.
        /// </summary>
        protected bool m_Initialized = false;
        protected bool m_ShowEpmCategories = false;
        #endregion //Class Members

        #region Properties

        public bool ShowEpmCategories
        {
            get { return m_ShowEpmCategories; }
            set { m_ShowEpmCategories = value; }
        }

        /// <summary>
        /// Builds the result from the selected row on first read and returns the same object
        /// afterwards. A row must be selected on that first read: the coefficient and GalraNo id
        /// getters index SelectedRows[0] without checking the count.
        /// </summary>
        public SelectedDiagnosisInfo SelectedDiagnosis
        {
            get
            {
                if (m_SelectedDiagnosisInfo != null)
                {
                    return m_SelectedDiagnosisInfo;
                }

                m_SelectedDiagnosisInfo = new SelectedDiagnosisInfo();
                m_SelectedDiagnosisInfo.Description = this.Description;
                m_SelectedDiagnosisInfo.DiagnosisCodeId = this.DiagnosisCodeId;
                m_SelectedDiagnosisInfo.HccDescription = this.HccCategoryDescription;
                m_SelectedDiagnosisInfo.HccId = this.HccCategoryId;
                m_SelectedDiagnosisInfo.IcdCode = this.IcdCode;
                m_SelectedDiagnosisInfo.HccCommCoefficient = this.HccCommCoefficient;
                m_SelectedDiagnosisInfo.HccInstCoefficient = this.HccInstCoefficient;
                m_SelectedDiagnosisInfo.RxHccId = this.RxHccCategoryId;
                m_SelectedDiagnosisInfo.RxHccDescription = this.RxHccCategoryDescription;
                m_SelectedDiagnosisInfo.RxHccInstCoefficient = this.RxHccInstCoefficientValue;
                m_SelectedDiagnosisInfo.RxHccLiCoefficient = this.RxHccLiCoefficientValue;
                m_SelectedDiagnosisInfo.RxHccLiGerCoefficient = this.RxHccLiGerCoefficientValue;
                m_SelectedDiagnosisInfo.RxHccNliCoefficient = this.RxHccNliCoefficientValue;
                m_SelectedDiagnosisInfo.RxHccNliGerCoefficient = this.RxHccNliGerCoefficientValue;
                m_SelectedDiagnosisInfo.NgHccId = this.NgHccIdValue;
                m_SelectedDiagnosisInfo.NgRxHccId = this.NgRxHccIdValue;
                m_SelectedDiagnosisInfo.BillingDescription = this.BillingDescription;
                return m_SelectedDiagnosisInfo;
            }
        }

        /// <summary>
        /// The grid has MultiSelect off and full-row selection, so SelectedRows holds at most one
        /// row; with none selected the getter returns an empty string.
        /// </summary>
        public string Description
        {
            get
            {
                string description = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    description = row.ClinicalDescription;
                }

                return description;
            }
        }

        /// <summary>
        /// Same pattern as Description, returning the bound row's ICDCode, or an empty string when
        /// nothing is selected.
        /// </summary>
        public string IcdCode
        {
            get
            {
                string diagnosisCode = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    diagnosisCode = row.ICDCode;
                }

                return diagnosisCode;
            }
        }

        public string DiagnosisCodeId
        {
            get
            {
                string diagnosisCodeId = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    diagnosisCodeId = row.ICDCode;
                }

                return diagnosisCodeId;
            }
        }

        /// <summary>
        /// Returns ICDDescription, the property behind the column headed "Billing Description".
        /// </summary>
        public string BillingDescription
        {
            get
            {
                string description = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    description = row.ICDDescription;
                }

                return description;
            }
        }

        /// <summary>
        /// The HCC and RxHCC id and description getters follow the same pattern: the bound row's
        /// string value, or empty when no row is selected.
        /// </summary>
        public string HccCategoryId
        {
            get
            {
                string hccCategoryId = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    hccCategoryId = row.HCCID;
                }

                return hccCategoryId;
            }
        }

        public string RxHccCategoryId
        {
            get
            {
                string rxHccCategoryId = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    rxHccCategoryId = row.RxHCCID;
                }
                return rxHccCategoryId;
            }
        }

        public string HccCategoryDescription
        {
            get
            {
                string hccCategoryDescription = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    hccCategoryDescription = row.HCCDescription;
                }

                return hccCategoryDescription;
            }
        }

        public string RxHccCategoryDescription
        {
            get
            {
                string rxHccCategoryDescription = string.Empty;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    rxHccCategoryDescription = row.RxHCCDescription;
                }

                return rxHccCategoryDescription;
            }
        }

        /// <summary>
        /// Looks the cell up by the name "CommCoefficient", which exists only after SetupColumns or
        /// LoadUserPreferences renamed column 4. The cell holds the row's string, so "0.421" gives
        /// 0.421, while an empty string fails conversion and yields 0.
        /// </summary>
        private double HccCommCoefficient
        {
            get
            {
                double hccCommCoefficient = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "CommCoefficient");
                return hccCommCoefficient;
            }
        }

        private double HccInstCoefficient
        {
            get
            {
                double hccInstCoefficient = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "InstCoefficient");
                return hccInstCoefficient;
            }
        }

        /// <summary>
        /// The RxHCC coefficient getters read columns 15 to 19 by the names SetupColumns gives
        /// them, with the same zero fallback for blank or unparsable text.
        /// </summary>
        private double RxHccInstCoefficientValue
        {
            get
            {
                double rxHccInstCoefficientValue = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "RxHccInstCoefficient");
                return rxHccInstCoefficientValue;
            }
        }

        private double RxHccLiCoefficientValue
        {
            get
            {
                double rxHccLiCoefficientValue = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "RxHccLiCoefficient");
                return rxHccLiCoefficientValue;
            }
        }

        private double RxHccLiGerCoefficientValue
        {
            get
            {
                double rxHccLiGerCoefficientValue = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "RxHccLiGerCoefficient");
                return rxHccLiGerCoefficientValue;
            }
        }

        private double RxHccNliCoefficientValue
        {
            get
            {
                double rxHccNliCoefficientValue = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "RxHccNliCoefficient");
                return rxHccNliCoefficientValue;
            }
        }

        private double RxHccNliGerCoefficientValue
        {
            get
            {
                double rxHccNliGerCoefficientValue = ConvertNullableColumnValueToDouble(searchResults.SelectedRows[0], "RxHccNliGerCoefficient");
                return rxHccNliGerCoefficientValue;
            }
        }

        /// <summary>
        /// Column 22 is the NgHccId column in the fixed order; when its cell is not DBNull the id
        /// is taken from the bound row, otherwise the result is empty.
        /// </summary>
        private string NgHccIdValue
        {
            get
            {
                string ngHccIdValue = string.Empty;
                if (searchResults.SelectedRows[0].Cells[22].Value != DBNull.Value)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    ngHccIdValue = row.NgHccId;
                }
                return ngHccIdValue;
            }
        }

        /// <summary>
        /// Same check on column 23, the NgRxHccId column.
        /// </summary>
        private string NgRxHccIdValue
        {
            get
            {
                string ngRxHccIdValue = string.Empty;
                if (searchResults.SelectedRows[0].Cells[23].Value != DBNull.Value)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    ngRxHccIdValue = row.NgRxHccId;
                }
                return ngRxHccIdValue;
            }
        }
        #endregion // Properties

        #region Event Handlers
        /// <summary>
        /// Order matters here: the HCC preference must be read before LoadUserPreferences, because
        /// SetupColumns sets column 0's visibility from m_isHccEnabled; column names must be set
        /// before SetupAvailableColumns; and the HCC columns are hidden again after the search,
        /// because a restored layout may have made them visible.
        /// </summary>
        protected virtual void DiagnosisBaseForm_Load(object sender, EventArgs e)
        {
            if (!DesignMode)
            {
                // Replaces the designer's type-only binding source with the list that searches
                // fill.
                searchResults.DataSource = this.m_BindingList;
                // Stays disabled until SelectionChanged finds a selected, non-expired row.
                btnSelect.Enabled = false;
                PracticePreferencesDataAccess pdata = new PracticePreferencesDataAccess();
                // Reads the "risk_adjusted_diags_ind" practice preference as a bool for the
                // current practice.
                this.m_isHccEnabled = pdata.GetPracticePreference<bool>("risk_adjusted_diags_ind", this.m_PracticeId);

                LoadUserPreferences();

                SetupAvailableColumns();

                string search = this.txtSearch.Text;
                this.txtSearch.Text = search;
                // Limits what the user can type in the search box to 64 characters.
                txtSearch.MaxLength = 64;
                // Runs the initial query through the same handler the button uses, including its
                // validation, waiting cursor and error message box.
                this.btnSearch.PerformClick();
                SetCueText();
                // Column 0 is the HCC/RxHCC indicator image; the indices hidden below are the HCC
                // columns 4 to 7 and the RxHCC columns 15 to 21.
                searchResults.Columns[0].Visible = this.m_isHccEnabled;
                if (!m_isHccEnabled)
                {
                    searchResults.Columns[6].Visible = false;
                    searchResults.Columns[7].Visible = false;
                    searchResults.Columns[4].Visible = false;
                    searchResults.Columns[5].Visible = false;
                    searchResults.Columns[20].Visible = false;
                    searchResults.Columns[21].Visible = false;
                    searchResults.Columns[15].Visible = false;
                    searchResults.Columns[16].Visible = false;
                    searchResults.Columns[17].Visible = false;
                    searchResults.Columns[18].Visible = false;
                    searchResults.Columns[19].Visible = false;
                }
                // From here on, searchResults_ColumnChanged treats display-index changes as user
                // edits to be saved.
                m_Initialized = true;
            }

            // The handler keeps the row-count label centred and hidden when it would overlap
            // Select as the form is resized; it is added on each Load.
            this.Layout += new LayoutEventHandler(DiagnosisBaseForm_Layout);
        }

        /// <summary>
        /// Focusing the box on every activation also fires txtSearch_Enter, so Enter runs a search
        /// until the focus leaves the box.
        /// </summary>
        protected void IcdSearchForm_Activated(object sender, EventArgs e)
        {
            this.txtSearch.Focus();
        }

        /// <summary>
        /// The inner try turns any failure (bad id, database error, row mapping) into a message
        /// box; the outer finally restores the cursor, including after the early returns inside the
        /// inner block.
        /// </summary>
        protected virtual void btnSearch_Click(object sender, EventArgs e)
        {
            try
            {
                try
                {
                    Cursor.Current = Cursors.WaitCursor;

                    string storedProc = string.Empty;
                    List<SmartParam> parameters = new List<SmartParam>();

                    // Only a one-character query is rejected, and before the grid is cleared, so
                    // the previous results stay; an empty box is left for each mode to handle.
                    if (!string.IsNullOrEmpty(txtSearch.Text) && txtSearch.Text.Length < 2)
                    {
                        MessageBox.Show("Please enter more than two characters to search.");
                        return;
                    }

                    searchResults.Rows.Clear();
                    m_BindingList.Clear();

                    // Each case sets storedProc and the parameter list. The cases that need text
                    // (All_Diagnoses, Icd_Mapping) return early on an empty box, leaving the
                    // cleared grid and a hidden label.
                    switch (m_SearchMode)
                    {
                        // pi_kbm_search is "N" when an encounter date is present and "Y" when it
                        // is null, matching whether pi_encounter_date is sent at all.
                        case IcdSearchMode.All_Diagnoses:
                            if (string.IsNullOrEmpty(this.txtSearch.Text))
                            {
                                lblRowsReturned.Visible = false;
                                lblRowsReturned.Text = string.Empty;
                                return;
                            }

                            storedProc = this.m_sDiagnosisSearch;
                            parameters.Add(new SmartParam("pi_search", this.txtSearch.Text.Trim()));

                            if (this.m_EncounterDate.HasValue)
                                parameters.Add(new SmartParam("pi_encounter_date", this.m_EncounterDate));
                            if (!string.IsNullOrEmpty(this.m_PersonId))
                                parameters.Add(new SmartParam("pi_patient_id", this.m_PersonId));

                            parameters.Add(new SmartParam("pi_user", this.m_UserId));
                            if (m_ShowBillingDescriptionOnly)
                                parameters.Add(new SmartParam("pi_billing_search", "Y"));
                            else
                                parameters.Add(new SmartParam("pi_billing_search", "N"));

                            parameters.Add(new SmartParam("pi_diag_lib_id", m_DiagnosisCodeLibId));
                            parameters.Add(new SmartParam("pi_practice_id", m_PracticeId));
                            if (this.m_EncounterDate.HasValue)
                                parameters.Add(new SmartParam("pi_kbm_search", "N"));
                            else
                                parameters.Add(new SmartParam("pi_kbm_search", "Y"));

                            parameters.Add(new SmartParam("pi_enterprise_id", this.m_EnterpriseId));
                            break;

                        // An empty box sends a null pi_search, so the procedure receives no search
                        // filter for the category. The category id is validated before any other
                        // parameter is built.
                        case IcdSearchMode.Category:
                            Guid categoryId = Guid.Empty;
                            if (!Guid.TryParse(m_CategoryId, out categoryId))
                                throw new ApplicationException("Invalid category Id: " + this.m_CategoryId);

                            storedProc = m_sDiagnosisCategorySearch;
                            if (string.IsNullOrEmpty(this.txtSearch.Text))
                                parameters.Add(new SmartParam("pi_search", (object)null));
                            else
                                parameters.Add(new SmartParam("pi_search", this.txtSearch.Text.Trim()));

                            parameters.Add(new SmartParam("pi_category_id", categoryId));
                            parameters.Add(new SmartParam("pi_provider_id", m_ProviderId));

                            if (this.m_EncounterDate.HasValue)
                                parameters.Add(new SmartParam("pi_encounter_date", this.m_EncounterDate));
                            if (!string.IsNullOrEmpty(this.m_PersonId))
                                parameters.Add(new SmartParam("pi_patient_id", this.m_PersonId));

                            parameters.Add(new SmartParam("pi_user", this.m_UserId));
                            if (m_ShowBillingDescriptionOnly)
                                parameters.Add(new SmartParam("pi_billing_search", "Y"));
                            parameters.Add(new SmartParam("pi_diag_lib_id", m_DiagnosisCodeLibId));
                            parameters.Add(new SmartParam("pi_practice_id", m_PracticeId));
                            break;

                        // Like Category, but keyed by the favorite id and with no
                        // pi_billing_search or pi_provider_id parameter.
                        case IcdSearchMode.Favorite:
                            Guid favoriteId = Guid.Empty;
                            if (!Guid.TryParse(m_FavoriteId, out favoriteId))
                                throw new ApplicationException("Invalid favorite Id: " + this.m_FavoriteId);

                            storedProc = m_sDiagnosisFavoriteSearch;
                            if (string.IsNullOrEmpty(this.txtSearch.Text))
                                parameters.Add(new SmartParam("pi_search", (object)null));
                            else
                                parameters.Add(new SmartParam("pi_search", this.txtSearch.Text.Trim()));

                            parameters.Add(new SmartParam("pi_favorite_id", favoriteId));
                            if (this.m_EncounterDate.HasValue)
                                parameters.Add(new SmartParam("pi_encounter_date", this.m_EncounterDate));
                            if (!string.IsNullOrEmpty(this.m_PersonId))
                                parameters.Add(new SmartParam("pi_patient_id", this.m_PersonId));

                            parameters.Add(new SmartParam("pi_diag_lib_id", m_DiagnosisCodeLibId));
                            parameters.Add(new SmartParam("pi_practice_id", m_PracticeId));
                            parameters.Add(new SmartParam("pi_user", this.m_UserId));
                            break;

                        // Both patient modes share one procedure; Chronic_Diagnoses only adds
                        // pi_chronic_ind 'Y' as a char. No encounter date is sent here; expiry
                        // against the encounter date is checked on the client in the row loop
                        // below.
                        case IcdSearchMode.Patient_Diagnoses:
                        case IcdSearchMode.Chronic_Diagnoses:
                            storedProc = this.m_sPatientDiagnosisSearch;

                            if (string.IsNullOrEmpty(this.txtSearch.Text))
                                parameters.Add(new SmartParam("pi_search", (object)null));
                            else
                                parameters.Add(new SmartParam("pi_search", this.txtSearch.Text.Trim()));

                            parameters.Add(new SmartParam("pi_patient_id", m_PersonId));
                            parameters.Add(new SmartParam("pi_diag_lib_id", m_DiagnosisCodeLibId));

                            if (m_SearchMode == IcdSearchMode.Chronic_Diagnoses)
                            {
                                parameters.Add(new SmartParam("pi_chronic_ind", 'Y'));
                            }

                            parameters.Add(new SmartParam("pi_enterprise_id", this.m_EnterpriseId));
                            parameters.Add(new SmartParam("pi_practice_id", m_PracticeId));
                            
                            break;

                        // The procedure is chosen by whether m_PersonId is the empty string.
                        // Unlike the other modes, pi_encounter_date is sent even when the date is
                        // null.
                        case IcdSearchMode.Icd_Mapping:
                            if (m_SearchMode == IcdSearchMode.Icd_Mapping)
                            {
                                if (m_PersonId != "")
                                    storedProc = m_sDiagnosisLegacySearch;
                                else
                                    storedProc = m_sDiagnosisLegacySearchDualCoding;
                            }
                            else
                            {
                                storedProc = m_sPatientDiagnosisSearch;
                                parameters.Add(new SmartParam("pi_enterprise_id", this.m_EnterpriseId));
                            }

                            if (string.IsNullOrEmpty(this.txtSearch.Text))
                            {
                                lblRowsReturned.Visible = false;
                                lblRowsReturned.Text = string.Empty;
                                return;
                            }

                            parameters.Add(new SmartParam("pi_search", this.txtSearch.Text.Trim()));
                            parameters.Add(new SmartParam("pi_encounter_date", this.m_EncounterDate));
                            parameters.Add(new SmartParam("pi_diag_lib_id", m_DiagnosisCodeLibId));
                            break;

                        // No query runs for an unhandled mode; the grid stays cleared.
                        default:
                            lblRowsReturned.Visible = false;
                            return;
                    }

                    // The client and the result table are disposed when the block ends, including
                    // when CreateRow or the query throws.
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        using (SmartDataTable dt = new SmartDataTable(storedProc, client, parameters.ToArray()))
                        {
                            bool expired = false;
                            try
                            {
                                // Counts rows added to the list for the cap and the label; it is
                                // unrelated to the Rank value each row carries.
                                int rank = 0;
                                searchResults.SuspendLayout();
                                foreach (DataRow row in dt.DataTable.Rows)
                                {
                                    // Reset per row so one expired row does not mark the following
                                    // rows.
                                    expired = false;
                                    if (m_SearchMode == IcdSearchMode.Patient_Diagnoses || m_SearchMode == IcdSearchMode.Chronic_Diagnoses)
                                    {
                                        if (m_EncounterDate.HasValue)
                                        {
                                            // The encounter date is formatted as yyyyMMdd text and
                                            // compared with the row's eff_date and exp_date as
                                            // strings, so the check orders dates correctly only
                                            // when those columns come back in the same eight-digit
                                            // format. A row is expired when the encounter falls
                                            // before eff_date or after exp_date.
                                            string dateToValidate = m_EncounterDate.Value.ToString("yyyyMMdd");
                                            if (string.Compare(dateToValidate, row["eff_date"].ToString()) < 0
                                                || string.Compare(dateToValidate, row["exp_date"].ToString()) > 0)
                                            {
                                                expired = true;
                                            }
                                        }
                                    }

                                    // The check runs before adding, so a 250-row result adds
                                    // exactly 100 rows and leaves rank at 100; Icd_Mapping results
                                    // are never capped.
                                    if (rank == 100 && m_SearchMode != IcdSearchMode.Icd_Mapping)
                                        break;

                                    // CreateRow repeats the expiry check for the patient modes and
                                    // can only turn the flag on, never off.
                                    m_BindingList.Add(CreateRow(row, expired));
                                    rank++;
                                }
                                searchResults.DataSource = m_BindingList;
                                
                                // Results are ordered by column 9 (Rank) ascending; Icd_Mapping
                                // keeps the order the procedure returned.
                                if (m_SearchMode != IcdSearchMode.Icd_Mapping)
                                {
                                    searchResults.Sort(searchResults.Columns[9], ListSortDirection.Ascending);
                                }

                                // rank reaches 100 only when the cap stopped the loop or exactly
                                // 100 rows were added; otherwise the label reports the database
                                // row count.
                                if (rank == 100)
                                {
                                    lblRowsReturned.Text = "Results are limited to top 100. Consider refining search.";
                                    lblRowsReturned.ForeColor = Color.Red;
                                }
                                else
                                {
                                    lblRowsReturned.Text = dt.DataTable.Rows.Count + " rows returned";
                                    lblRowsReturned.ForeColor = Color.Black;
                                }                            

                                // Position first, then visibility, since the boundary check uses
                                // the label's new right edge.
                                SetRowsReturnedLocation();
                                CheckRowsReturnedBoundary();
                                
                                // The rightmost visible column by display order; its AutoSizeMode
                                // is set to None so the auto-resize below sizes it from its
                                // content like the others.
                                var resizedColumn = searchResults.Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None);
                                if (resizedColumn != null)
                                    resizedColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

                                // Sizes every column to the cells currently on screen, then sums
                                // the visible widths; for example, visible columns totalling 380
                                // pixels in an 803-pixel grid trigger the stretch below.
                                this.searchResults.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);
                                var collectiveWidth = searchResults.Columns.Cast<DataGridViewColumn>().Where(col => col.Visible).Select(col => col.Width).Sum();
                                // When the columns don't cover the grid, setting Fill and then
                                // None stretches the last column to the remaining width once and
                                // then freezes it, so the user can still resize it afterwards.
                                // Mono's GetLastColumn finds no column, so there is none to stretch.
                                if (resizedColumn != null && collectiveWidth < searchResults.Width)
                                {
                                    resizedColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                                    resizedColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                                }
                            }
                            finally
                            {
                                // Runs even when a row fails, so the grid is never left with its
                                // layout suspended.
                                searchResults.ResumeLayout();
                            }
                        }
                    }

                    // With focus in the grid, txtSearch_Leave has made Select the AcceptButton, so
                    // Enter picks the highlighted row.
                    searchResults.Focus();
                }
                catch (Exception ex)
                {
                    // Only the message is shown; rows already added before a failure stay in the
                    // list.
                    MessageBox.Show(ex.Message);
                }
            }
            finally
            {
                // Restores the cursor set at the start, whichever way the handler exits.
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Setting DialogResult before saving means the caller sees Cancel even if saving fails,
        /// since SaveUserPreferences catches its own errors.
        /// </summary>
        protected void btnCancel_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            try
            {
                this.DialogResult = DialogResult.Cancel;
                this.SaveUserPreferences();
                this.Close();
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Returns OK only when a row is selected, otherwise Cancel; either way the size and layout
        /// are saved before the form closes.
        /// </summary>
        protected virtual void btnSelect_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            try
            {
                if (searchResults.SelectedRows.Count > 0)
                {
                    this.DialogResult = DialogResult.OK;
                }
                else
                {
                    this.DialogResult = DialogResult.Cancel;
                }
                this.SaveUserPreferences();
                this.Close();
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Handler for the form's own close button, wired in InitializeComponent; it behaves like
        /// Cancel.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            try
            {
                this.DialogResult = DialogResult.Cancel;
                this.SaveUserPreferences();
                this.Close();
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// While the box has focus, Enter runs a search.
        /// </summary>
        protected void txtSearch_Enter(object sender, EventArgs e)
        {
            AcceptButton = this.btnSearch;
        }

        /// <summary>
        /// Once the box loses focus, Enter selects the current row instead.
        /// </summary>
        protected void txtSearch_Leave(object sender, EventArgs e)
        {
            AcceptButton = this.btnSelect;
        }
        #endregion //Event Handlers

        #region Methods

        /// <summary>
        /// Icd_Mapping expects a legacy ICD code in the box; every other mode takes free text.
        /// </summary>
        protected void SetCueText()
        {
            if (m_SearchMode == IcdSearchMode.Icd_Mapping)
            {
                this.txtSearch.CueText = "Enter Legacy ICD Code to see mapped diagnoses";
            }
            else
            {
                this.txtSearch.CueText = "Enter search term";
            }
        }

        /// <summary>
        /// Returns 0 for a null row, an empty column name, a DBNull cell or any failed conversion.
        /// An unknown column name makes the Cells lookup throw, which the catch also turns into 0,
        /// and a cell of "abc" gives 0 too.
        /// </summary>
        protected double ConvertNullableColumnValueToDouble(DataGridViewRow row, string columnName)
        {
            double value = 0;

            if (row == null || string.IsNullOrEmpty(columnName))
                return value;

            try
            {
                if (row.Cells[columnName].Value != DBNull.Value)
                {
                    value = Convert.ToDouble(row.Cells[columnName].Value);
                }
            }
            catch (Exception)
            {
                value = 0;
            }

            return value;
        }

        /// <summary>
        /// Fills the list with columns 3, 8, 10 and 11, then the four HCC columns and the seven
        /// RxHCC columns; this is the order the menu and selector offer them. The image, chronic,
        /// legacy, rank, date, expired and GalraNo id columns are never added.
        /// </summary>
        protected virtual void SetupAvailableColumns()
        {
            m_AvailableColumnNames.Clear();

            this.m_AvailableColumnNames.Add(searchResults.Columns[3]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[8]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[10]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[11]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[6]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[7]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[4]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[5]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[20]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[21]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[15]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[16]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[17]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[18]);
            this.m_AvailableColumnNames.Add(searchResults.Columns[19]);
        }

        /// <summary>
        /// Renames every column by index to the names the rest of the class looks up (such as
        /// "CommCoefficient" and "HccRxImage"), and sets headers, default visibility and widths.
        /// Any failure is logged rather than shown, leaving the remaining columns unchanged.
        /// </summary>
        protected virtual void SetupColumns()
        {
            try
            {
                // Column 0 gets an empty header, which is how the menu and selector recognise it
                // as the HCC/RxHCC indicator.
                this.searchResults.Columns[0].HeaderText = "";
                this.searchResults.Columns[0].Name = "HccRxImage";
                this.searchResults.Columns[0].ReadOnly = true;
                this.searchResults.Columns[0].SortMode = DataGridViewColumnSortMode.NotSortable;
                this.searchResults.Columns[0].Width = 17;
                this.searchResults.Columns[0].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                this.searchResults.Columns[0].Visible = this.m_isHccEnabled;
                this.searchResults.Columns[0].DisplayIndex = 0;

                this.searchResults.Columns[1].HeaderText = "Chronic";
                this.searchResults.Columns[1].Name = "ChronicInd";
                this.searchResults.Columns[1].ReadOnly = true;
                this.searchResults.Columns[1].Visible = false;
                this.searchResults.Columns[1].DisplayIndex = 1;

                ModifyColumn(searchResults, "LegacyIcdCode", "Legacy Icd Code", false, 2);
                ModifyColumn(searchResults, "DescriptionAndCode", "Clinical Description and ICD Code", true, 3, 255);

                ModifyColumn(searchResults, "CommCoefficient", "HCC Community Coefficient", false, 4);
                ModifyColumn(searchResults, "InstCoefficient", "HCC Institutional Coefficient", false, 5);
                ModifyColumn(searchResults, "HCCID", "HCC ID", false, 6);
                ModifyColumn(searchResults, "HCCDescription", "HCC Description", false, 7);

                ModifyColumn(searchResults, "ICDDescription", "Billing Description", true, 8, 125);
                ModifyColumn(searchResults, "Rank", "Rank", false, 9);
                ModifyColumn(searchResults, "ICDCode", "ICD Code", false, 10, 100);
                ModifyColumn(searchResults, "ClinicalDescription", "Clinical Description", false, 11, 255);
                ModifyColumn(searchResults, "EffectiveDate", "Effective Date", false, 12);
                ModifyColumn(searchResults, "ExpiredDate", "Expired Date", false, 13);
                ModifyColumn(searchResults, "Expired", "Expired", false, 14);

                ModifyColumn(searchResults, "RxHccInstCoefficient", "RxHCC Institutional Coefficient", false, 15);
                ModifyColumn(searchResults, "RxHccLiCoefficient", "RxHCC Community Coefficient (<65 Low Income)", false, 16);
                ModifyColumn(searchResults, "RxHccLiGerCoefficient", "RxHCC Community Coefficient (≥65 Low Income)", false, 17);
                ModifyColumn(searchResults, "RxHccNliCoefficient", "RxHCC Community Coefficient (<65 Non-Low Income)", false, 18);
                ModifyColumn(searchResults, "RxHccNliGerCoefficient", "RxHCC Community Coefficient (≥65 Non-Low Income)", false, 19);
                ModifyColumn(searchResults, "RxHccId", "RxHCC ID", false, 20);
                ModifyColumn(searchResults, "RxHccDescription", "RxHCC Description", false, 21);
                ModifyColumn(searchResults, "NgHccId", "GalraNo HCC ID", false, 22);
                ModifyColumn(searchResults, "NgRxHccId", "GalraNo RxHCC ID", false, 23);

                // Sorts by Rank ascending, the same default order a search applies.
                searchResults.Sort(searchResults.Columns[9], ListSortDirection.Ascending);
            }
            catch (Exception ex)
            {
                Logger.Error("SetupColumns", ex.Message);
            }
        }

        protected void AddColumn(DataGridView grid, string columnName, string headerText, bool isVisible, int displayIndex, int width = 0)
        {
            grid.Columns.Add(columnName, headerText);
            grid.Columns[columnName].Visible = isVisible;
            grid.Columns[columnName].DisplayIndex = displayIndex;
            if (width > 0)
                grid.Columns[columnName].Width = width;
        }

        /// <summary>
        /// displayIndex is also the column's index in Columns, so each call renames the column at
        /// that position and pins it to the same display slot; this relies on the designer's fixed
        /// column order. A null grid is ignored.
        /// </summary>
        protected void ModifyColumn(DataGridView grid, string columnName, string headerText, bool isVisible, int displayIndex, int width = 0)
        {
            if (grid == null)
                return;

            if (displayIndex <= grid.Columns.Count)
            {
                grid.Columns[displayIndex].Name = columnName;
                grid.Columns[displayIndex].HeaderText = headerText;
                grid.Columns[displayIndex].Visible = isVisible;
                grid.Columns[displayIndex].DisplayIndex = displayIndex;

                if (width > 0)
                    grid.Columns[displayIndex].Width = width;
            }
        }

        /// <summary>
        /// Restores the default layout: the description and billing columns visible with their
        /// default widths, the legacy code column only in Icd_Mapping mode, column 0 following
        /// m_isHccEnabled and all other columns hidden, each back at its own index.
        /// </summary>
        protected virtual void ResetColumns()
        {
            this.searchResults.Columns[0].Visible = m_isHccEnabled;
            this.searchResults.Columns[0].DisplayIndex = 0;
            this.searchResults.Columns[1].Visible = false;
            this.searchResults.Columns[1].DisplayIndex = 1;

            this.searchResults.Columns[2].Visible = (m_SearchMode == IcdSearchMode.Icd_Mapping);
            this.searchResults.Columns[2].DisplayIndex = 2;
            this.searchResults.Columns[3].Visible = true;
            this.searchResults.Columns[3].DisplayIndex = 3;
            this.searchResults.Columns[3].Width = 255;

            this.searchResults.Columns[4].Visible = false;
            this.searchResults.Columns[4].DisplayIndex = 4;

            this.searchResults.Columns[5].Visible = false;
            this.searchResults.Columns[5].DisplayIndex = 5;

            this.searchResults.Columns[6].Visible = false;
            this.searchResults.Columns[6].DisplayIndex = 6;

            this.searchResults.Columns[7].Visible = false;
            this.searchResults.Columns[7].DisplayIndex = 7;

            this.searchResults.Columns[8].Visible = true;
            this.searchResults.Columns[8].DisplayIndex = 8;
            this.searchResults.Columns[8].Width = 125;

            this.searchResults.Columns[9].Visible = false;
            this.searchResults.Columns[9].DisplayIndex = 9;
            this.searchResults.Columns[10].Visible = false;
            this.searchResults.Columns[10].DisplayIndex = 10;
            this.searchResults.Columns[10].Width = 100;

            this.searchResults.Columns[11].Visible = false;
            this.searchResults.Columns[11].DisplayIndex = 11;
            this.searchResults.Columns[11].Width = 255;

            this.searchResults.Columns[12].Visible = false;
            this.searchResults.Columns[12].DisplayIndex = 12;
            this.searchResults.Columns[13].Visible = false;
            this.searchResults.Columns[13].DisplayIndex = 13;
            this.searchResults.Columns[14].Visible = false;
            this.searchResults.Columns[14].DisplayIndex = 14;

            this.searchResults.Columns[15].Visible = false;
            this.searchResults.Columns[15].DisplayIndex = 15;
            this.searchResults.Columns[16].Visible = false;
            this.searchResults.Columns[16].DisplayIndex = 16;
            this.searchResults.Columns[17].Visible = false;
            this.searchResults.Columns[17].DisplayIndex = 17;
            this.searchResults.Columns[18].Visible = false;
            this.searchResults.Columns[18].DisplayIndex = 18;
            this.searchResults.Columns[19].Visible = false;
            this.searchResults.Columns[19].DisplayIndex = 19;
            this.searchResults.Columns[20].Visible = false;
            this.searchResults.Columns[20].DisplayIndex = 20;
            this.searchResults.Columns[21].Visible = false;
            this.searchResults.Columns[21].DisplayIndex = 21;
            this.searchResults.Columns[22].Visible = false;
            this.searchResults.Columns[22].DisplayIndex = 22;
            this.searchResults.Columns[23].Visible = false;
            this.searchResults.Columns[23].DisplayIndex = 23;
            // Switching to Fill and straight back to None stretches the description column over
            // the free width once and then leaves it user-resizable.
            this.searchResults.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.searchResults.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

            // Asks RemoveControlSettings to drop the grid settings stored for this user,
            // enterprise and practice; m_ColumnsChanged then makes the next close save the reset
            // layout.
            UserPreferenceComponent userPrefComp = new UserPreferenceComponent();
            userPrefComp.RemoveControlSettings(searchResults, m_UserId, m_EnterpriseId, m_PracticeId);

            searchResults.Sort(searchResults.Columns[9], ListSortDirection.Ascending);
            m_ColumnsChanged = true;
        }

        /// <summary>
        /// Maps one result row into a DiagnosisSearchResult. The mode decides the legacy code and
        /// chronic flag, the patient modes recheck expiry, and HCC values are copied only when
        /// m_isHccEnabled is true. A missing column throws inside the try; CatchHandler shows it
        /// and the partly filled object is still returned and added to the list.
        /// </summary>
        protected DiagnosisSearchResult CreateRow(DataRow row, bool expired = false)
        {
            DiagnosisSearchResult result = new DiagnosisSearchResult();

            try
            {
                string legacyIcdCode = string.Empty;
                bool chronicInd = false;

                if (m_SearchMode == IcdSearchMode.Icd_Mapping)
                {
                    legacyIcdCode = row["ICD9"].ToString();
                }
                else if (m_SearchMode == IcdSearchMode.Patient_Diagnoses || m_SearchMode == IcdSearchMode.Chronic_Diagnoses)
                {
                    // Only Patient_Diagnoses reads chronic_ind, comparing it with "Y" ignoring
                    // case, so "y" counts; Chronic_Diagnoses results leave the flag false.
                    chronicInd = m_SearchMode == IcdSearchMode.Patient_Diagnoses ? string.Compare(row["chronic_ind"].ToString(), "Y", true) == 0 : false;

                    if (m_EncounterDate.HasValue)
                    {
                        string dateToValidate = m_EncounterDate.Value.ToString("yyyyMMdd");
                        if (string.Compare(dateToValidate, row["eff_date"].ToString()) < 0
                            || string.Compare(dateToValidate, row["exp_date"].ToString()) > 0)
                        {
                            expired = true;
                        }
                    }
                }

                // Icon choice: a non-empty HCC_ID with an empty RxHCC_ID gives HCCIcon, the
                // reverse gives RXHCCIcon, both give HCC_RxHCCIcon, and neither, or HCC disabled,
                // keeps Empty.
                Bitmap imgIndicatorImage = Properties.Resources.Empty;
                if (this.m_isHccEnabled)
                {

                    bool bHasHccId = !(row["HCC_ID"].ToString() == string.Empty);
                    bool bHasRxHccId = !(row["RxHCC_ID"].ToString() == string.Empty);

                    if (bHasHccId && !bHasRxHccId)
                    {
                        imgIndicatorImage = Properties.Resources.HCCIcon;
                    }
                    if (!bHasHccId &&  bHasRxHccId != false)
                    {
                        imgIndicatorImage = Properties.Resources.RXHCCIcon;
                    }
                    else if (bHasHccId)
                    {
                        if (bHasRxHccId)
                        {
                            imgIndicatorImage = Properties.Resources.HCC_RxHCCIcon;
                        }
                    }
                }   
                // Icd_Mapping rows keep rank 0; otherwise the "Rank" text is parsed, and a blank
                // or non-numeric value also gives 0.
                int rank = 0;
                if (m_SearchMode == IcdSearchMode.Icd_Mapping)
                {
                    result.HccRxImage = imgIndicatorImage;
                    result.ChronicInd = chronicInd;
                    result.LegacyIcdCode = legacyIcdCode;
                    // A DBNull column value becomes "" through GetRowCellText, because
                    // DBNull.ToString() returns an empty string.
                    result.DescriptionAndCode = GetRowCellText(row["ICD_TERM"]);
                    result.ICDDescription = GetRowCellText(row["ICD_description"]);
                    result.Rank = rank;
                    result.ICDCode = GetRowCellText(row["ICD"]);
                    result.ClinicalDescription = GetRowCellText(row["TERM"]);

                    // Both date strings are always empty; only the Expired flag is carried, which
                    // greys the row in CellFormatting and disables Select.
                    result.EffectiveDate = "";
                    result.ExpiredDate = "";
                    result.Expired = expired;
                }
                else
                {
                    result.HccRxImage = imgIndicatorImage;
                    result.ChronicInd = chronicInd;
                    result.LegacyIcdCode = legacyIcdCode;
                    result.DescriptionAndCode = GetRowCellText(row["ICD_TERM"]);
                    result.ICDDescription = GetRowCellText(row["ICD_description"]);
                    int.TryParse(row["Rank"].ToString(), out rank);
                    result.Rank = rank;
                    result.ICDCode = GetRowCellText(row["ICD"]);
                    result.ClinicalDescription = GetRowCellText(row["TERM"]);

                    result.EffectiveDate = "";
                    result.ExpiredDate = "";
                    result.Expired = expired;
                }

                // Copied only when HCC is enabled, so the HCC_ID and RxHCC_ID columns are read
                // only in that case.
                if (this.m_isHccEnabled)
                {
                    result.CommCoefficient = GetRowCellText(row["comm_coefficient"]);
                    result.InstCoefficient = GetRowCellText(row["hcc_inst_coefficient"]);
                    result.HCCID = GetRowCellText(row["HCC_ID"]);
                    result.HCCDescription = GetRowCellText(row["HCC_Description"]);
                    result.RxHccInstCoefficient = GetRowCellText(row["RxHCC_inst_coefficient"]);
                    result.RxHccLiCoefficient = GetRowCellText(row["LowIncome_under65"]);
                    result.RxHccLiGerCoefficient = GetRowCellText(row["LowIncome_over65"]);
                    result.RxHccNliCoefficient = GetRowCellText(row["Under65"]);
                    result.RxHccNliGerCoefficient = GetRowCellText(row["Over65"]);
                    result.RxHCCID = GetRowCellText(row["RxHCC_ID"]);
                    result.RxHCCDescription = GetRowCellText(row["RxHCC_Description"]);
                    // Icd_Mapping results are not read for NGHCC_ID or NGRxHCC_ID, so those two
                    // properties keep whatever value the new object starts with.
                    if (m_SearchMode != IcdSearchMode.Icd_Mapping)
                    {
                        result.NgHccId = GetRowCellText(row["NGHCC_ID"]);
                        result.NgRxHccId = GetRowCellText(row["NGRxHCC_ID"]);
                    }
                }
                else
                {
                    result.CommCoefficient = "";
                    result.InstCoefficient = "";
                    result.HCCID = "";
                    result.HCCDescription = "";
                    result.RxHccInstCoefficient = "";
                    result.RxHccLiCoefficient = "";
                    result.RxHccLiGerCoefficient = "";
                    result.RxHccNliCoefficient = "";
                    result.RxHccNliGerCoefficient = "";
                    result.RxHCCID = "";
                    result.RxHCCDescription = "";
                    result.NgHccId = "";
                    result.NgRxHccId = "";
                }
            }
            catch (Exception ex)
            {
                // Each failing row raises its own message box, so a systematic mapping error shows
                // once per returned row.
                CatchHandler(ex);
            }

            return result;
        }

        /// <summary>
        /// Converts a cell to text, with null mapped to an empty string; DBNull already turns into
        /// "" through ToString.
        /// </summary>
        private string GetRowCellText(object obj)
        {
            if (obj == null)
                return string.Empty;

            return obj.ToString();
        }

        /// <summary>
        /// The size is stored as "height|width" under the form's Name plus " Size"; a Height of 500
        /// and a Width of 900 give "500|900". The grid layout is written only when m_ColumnsChanged
        /// is set, keyed by the grid's form name. Errors go to CatchHandler instead of stopping the
        /// close.
        /// </summary>
        protected virtual void SaveUserPreferences()
        {
            try
            {
                string itemValue = string.Empty;
                itemValue = this.Height.ToString() + "|" + this.Width.ToString();
                SetUserPrefValue(this.Name + " Size", m_UserId.ToString(), m_EnterpriseId, m_PracticeId, itemValue);

                if (m_ColumnsChanged)
                {
                    UIPreference pref = new UIPreference(m_UserId, m_EnterpriseId, m_PracticeId);
                    if (searchResults != null)
                    {
                        pref.AddDataGridViewComponent(searchResults.FindForm().Name, searchResults);
                    }
                    pref.Save();
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex);
            }
        }

        /// <summary>
        /// Restores the saved size, clamped to the primary screen, then sets up the columns and
        /// applies any saved grid settings. A saved "2000|1500" on a screen 1080 pixels high sets
        /// Height to 1080 and Width to at most the screen width, and the form is re-centred.
        /// </summary>
        protected virtual void LoadUserPreferences()
        {
            UserPreferenceComponent userPrefComp = new UserPreferenceComponent();

            string itemValue;
            if (GetUserPrefValue(this.Name + " Size", m_UserId.ToString(), m_PracticeId, out itemValue))
            {
                string[] itemValueArray = itemValue.Split('|');
                int height = int.Parse(itemValueArray[0]);
                int width = int.Parse(itemValueArray[1]);

                this.Height = Math.Min(height, Screen.PrimaryScreen.Bounds.Height);
                this.Width = Math.Min(width, Screen.PrimaryScreen.Bounds.Width);
                this.CenterToScreen();
            }

            // SetupColumns must run first so the saved settings are applied on top of the renamed,
            // default-sized columns.
            SetupColumns();
            if (UIPreference.LoadAllControlSettings(searchResults, m_UserId, m_EnterpriseId, m_PracticeId, userPrefComp))
            {
                // When saved settings were applied, the index-based names are set again and the
                // four main widths reset to their defaults, since lookups such as
                // Cells["CommCoefficient"] and the "HccRxImage" check depend on these names.
                searchResults.Columns[0].Name = "HccRxImage";
                searchResults.Columns[1].Name = "ChronicInd";
                searchResults.Columns[2].Name = "LegacyIcdCode";
                searchResults.Columns[3].Name = "DescriptionAndCode";
                searchResults.Columns[4].Name = "CommCoefficient";
                searchResults.Columns[5].Name = "InstCoefficient";
                searchResults.Columns[6].Name = "HCCID";
                searchResults.Columns[7].Name = "HCCDescription";
                searchResults.Columns[8].Name = "ICDDescription";
                searchResults.Columns[9].Name = "Rank";
                searchResults.Columns[10].Name = "ICDCode";
                searchResults.Columns[11].Name = "ClinicalDescription";
                searchResults.Columns[12].Name = "EffectiveDate";
                searchResults.Columns[13].Name = "ExpiredDate";
                searchResults.Columns[14].Name = "Expired";
                searchResults.Columns[15].Name = "RxHccInstCoefficient";
                searchResults.Columns[16].Name = "RxHccLiCoefficient";
                searchResults.Columns[17].Name = "RxHccLiGerCoefficient";
                searchResults.Columns[18].Name = "RxHccNliCoefficient";
                searchResults.Columns[19].Name = "RxHccNliGerCoefficient";
                searchResults.Columns[20].Name = "RxHCCID";
                searchResults.Columns[21].Name = "RxHCCDescription";
                searchResults.Columns[22].Name = "NgHccId";
                searchResults.Columns[23].Name = "NgRxHccId";

                searchResults.Columns[3].Width = 255;
                searchResults.Columns[8].Width = 125;
                searchResults.Columns[10].Width = 100;
                searchResults.Columns[11].Width = 255;
            }
        }

        /// <summary>
        /// Offers the available columns and preselects the visible ones in display order, with the
        /// blank-header image column listed as "HCC/RxHCC Indicator". requiredField, when given, is
        /// added to the offered list and marked as required. On OK, columns are shown or hidden by
        /// header text and ordered by their position in the returned selection.
        /// </summary>
        protected virtual void ShowColumnSelector(string requiredField = "", int requiredFieldIndex = -1)
        {
            DataGridViewPreferencesForm dgvForm = new DataGridViewPreferencesForm();

            List<string> availableValues = m_AvailableColumnNames.Cast<DataGridViewColumn>().Select(col => !string.IsNullOrEmpty(col.HeaderText) ? col.HeaderText : "HCC/RxHCC Indicator").ToList();
            List<string> selectedValues = searchResults.Columns.Cast<DataGridViewColumn>().Where(col => col.Visible).OrderBy(col => col.DisplayIndex).Select(col => !string.IsNullOrEmpty(col.HeaderText) ? col.HeaderText : "HCC/RxHCC Indicator").ToList();

            List<string> requiredValues = new List<string>();

            if (!string.IsNullOrEmpty(requiredField))
            {
                if (!availableValues.Contains(requiredField))
                    availableValues.Add(requiredField);

                requiredValues.Add(requiredField);
            }
            
            dgvForm.RequireAtLeastOne = requiredValues.ToArray();
            if (!m_isHccEnabled)
            {
                // The filter compares upper-cased text, so it also drops the "HCC/RxHCC Indicator"
                // entry, since that label starts with "HCC".
                availableValues = availableValues.Cast<string>().Where(col => !col.ToUpper().StartsWith("HCC") && !col.ToUpper().StartsWith("RXHCC")).ToList();
                selectedValues = selectedValues.Cast<string>().Where(col => !col.ToUpper().StartsWith("HCC") && !col.ToUpper().StartsWith("RXHCC")).ToList();
            }
            dgvForm.AvailableColumns = availableValues.ToArray();
            dgvForm.SelectedColumns = selectedValues.ToArray();

            if (dgvForm.ShowDialog() == DialogResult.OK)
            {
                // Keyed by header text, so headers must be unique, and every name the dialog
                // returns must match a key here or the lookup below throws.
                Dictionary<string, DataGridViewColumn> dgvColumns = new Dictionary<string, DataGridViewColumn>();

                string[] values = dgvForm.SelectedColumns;

                foreach (DataGridViewColumn col in this.searchResults.Columns)
                {
                    // Special case for the first image column
                    if ("HccRxImage" == col.Name)
                    {
                        col.Visible = values.Contains("HCC/RxHCC Indicator");
                        if (this.m_isHccEnabled)
                        {
                            col.Visible = true;
                        }
                        dgvColumns.Add("HCC/RxHCC Indicator", col);
                    }
                    else if (!string.IsNullOrEmpty(col.HeaderText))
                    {
                        col.Visible = values.Contains(col.HeaderText);
                        dgvColumns.Add(col.HeaderText, col);
                    }
                }

                // Display order follows the selection order: a selection of "Billing Description"
                // then "ICD Code" gives them display indexes 0 and 1.
                for (int index = 0; index < values.Length; index++)
                {
                    dgvColumns[values[index]].DisplayIndex = index;
                }

                if (this.m_isHccEnabled)
                {
                    // With HCC enabled, the indicator is forced to the first position after the
                    // user's order has been applied.
                    dgvColumns["HCC/RxHCC Indicator"].DisplayIndex = 0;
                }

                m_ColumnsChanged = true;
            }
        }
        #endregion // Methods

        #region Form Resized Rows Returned
        /// <summary>
        /// Centres the label in the gap between the preferences button and Select. With the
        /// designer layout, that gap is 636 - 31 = 605, so a 478-wide label gets Left (605 - 478) /
        /// 2 + 31 = 94 with integer division, and Top is the client height minus 30.
        /// </summary>
        protected virtual void SetRowsReturnedLocation()
        {
            Rectangle bounds = this.ClientRectangle;
            int rightEdgeSize = bounds.Width - btnViewPreferences.Right - (bounds.Width - btnSelect.Left);

            lblRowsReturned.Left = (rightEdgeSize - lblRowsReturned.Width) / 2 + btnViewPreferences.Right;
            lblRowsReturned.Top = bounds.Height - 30;
        }

        /// <summary>
        /// Hidden when empty or when it would run into Select; with the example above, 94 + 478 =
        /// 572 is left of 636, so the label shows.
        /// </summary>
        protected virtual void CheckRowsReturnedBoundary()
        {
            lblRowsReturned.Visible = !string.IsNullOrEmpty(lblRowsReturned.Text) && lblRowsReturned.Right < btnSelect.Left;
        }
        #endregion

        #region Configuration Menus
        protected void btnViewPreferences_Click(object sender, EventArgs e)
        {
            ShowConfigMenu(btnViewPreferences);
        }

        /// <summary>
        /// A new menu is built on every call, so checkmarks always reflect the current column
        /// visibility.
        /// </summary>
        protected virtual void ShowConfigMenu(Control ctrl)
        {
            ContextMenuStrip m = new ContextMenuStrip();
            SetupAvailableColumnsMenu(ref m);
            Point locationPoint = ctrl.PointToClient(Cursor.Position);
            m.Show(ctrl, locationPoint);
        }

        /// <summary>
        /// Items follow m_AvailableColumnNames, ending with a separator and a "Reset Columns" item;
        /// each column item carries its column in Tag for the click handler.
        /// </summary>
        protected void SetupAvailableColumnsMenu(ref ContextMenuStrip menuStrip)
        {
            menuStrip.Items.Add(new ToolStripMenuItem("Set Columns to Display", null, new EventHandler(OnColumnMenuItemClicked), "_custom"));
            menuStrip.Items.Add(new ToolStripSeparator());
            foreach (DataGridViewColumn col in this.m_AvailableColumnNames)
            {
                // The GalraNo id columns are never offered in this menu.
                if (col.HeaderText.StartsWith("GalraNo"))
                {
                    continue;
                }

                // This test is case-sensitive, unlike the upper-cased filter in
                // ShowColumnSelector.
                if (!m_isHccEnabled && (col.HeaderText.StartsWith("HCC") || col.HeaderText.StartsWith("RxHCC")))
                {
                    continue;
                }

                // The three other RxHCC community coefficient columns get no item of their own;
                // the single item below toggles all four.
                if (col.Name == "RxHccLiGerCoefficient" ||
                    col.Name == "RxHccNliCoefficient" ||
                    col.Name == "RxHccNliGerCoefficient")
                {
                    continue;
                }


                // Its checkmark reflects only column 16, the first of the four community columns
                // it stands for.
                if (col.Name == "RxHccLiCoefficient")
                {
                    ToolStripMenuItem item = null;
                    item = new ToolStripMenuItem("RxHCC Community Coefficient",
                                 null,
                                 new EventHandler(OnColumnMenuItemClicked), "_rxHccCommCoefficient");
                    item.Checked = col.Visible;
                    item.Tag = col;
                    menuStrip.Items.Add(item);
                    continue;
                }

                ToolStripMenuItem itm = null;

                // A column with an empty header gets the indicator label only when HCC is enabled;
                // otherwise it has no menu item.
                if (!string.IsNullOrEmpty(col.HeaderText))
                {
                    itm = new ToolStripMenuItem(col.HeaderText,
                                null,
                                new EventHandler(OnColumnMenuItemClicked));
                }
                else if (m_isHccEnabled)
                {
                    itm = new ToolStripMenuItem("HCC/RxHCC Indicator",
                                   null,
                                   new EventHandler(OnColumnMenuItemClicked));
                }

                if (itm != null)
                {
                    itm.Checked = col.Visible;
                    itm.Tag = col;
                    menuStrip.Items.Add(itm);
                }
                
            }

            menuStrip.Items.Add(new ToolStripSeparator());
            menuStrip.Items.Add(new ToolStripMenuItem("Reset Columns", null,
                new EventHandler(OnColumnMenuItemClicked), "_resetColumns"));
        }

        /// <summary>
        /// Dispatches on the item's Name first and falls back to the Tag column for ordinary items.
        /// A failure is logged, not shown.
        /// </summary>
        protected virtual void OnColumnMenuItemClicked(object sender, EventArgs e)
        {
            try
            {
                ToolStripMenuItem menuItem = sender as ToolStripMenuItem;

                if (menuItem.Name == "_resetColumns")
                {
                    ResetColumns();
                }
                else if (menuItem.Name == "_showBillingDesc")
                {
                    m_ShowBillingDescriptionOnly = !m_ShowBillingDescriptionOnly;
                    btnSearch.PerformClick();
                }
                else if (menuItem.Name == "_rxHccCommCoefficient")
                {
                    // Each of the four columns is flipped on its own, so they move together only
                    // while they agree; if only column 16 is visible, one click hides it and shows
                    // 17 to 19.
                    this.searchResults.Columns[16].Visible = !searchResults.Columns[16].Visible;
                    this.searchResults.Columns[17].Visible = !searchResults.Columns[17].Visible;
                    this.searchResults.Columns[18].Visible = !searchResults.Columns[18].Visible;
                    this.searchResults.Columns[19].Visible = !searchResults.Columns[19].Visible;

                    m_ColumnsChanged = true;
                }
                else if (menuItem.Name == "_custom")
                {
                    ShowColumnSelector();
                }
                else if (menuItem.Tag != null)
                {
                    // Hiding is refused for the last visible available column: with only "Billing
                    // Description" visible, clicking it changes nothing, although m_ColumnsChanged
                    // is still set.
                    IList<DataGridViewColumn> visibleCols = m_AvailableColumnNames.AsQueryable().
                        Where(availableColumn => availableColumn.Visible).ToList();

                    DataGridViewColumn col = menuItem.Tag as DataGridViewColumn;
                    if (visibleCols.Count > 1 || !visibleCols.Contains(col))
                    {
                        col.Visible = !col.Visible;
                    }

                    m_ColumnsChanged = true;
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error handling configuration menu click", ex.Message);
            }
        }
        #endregion

        #region searchResults Events

        /// <summary>
        /// Only a right-click on a header opens the column menu; left-clicks keep the grid's own
        /// header behaviour.
        /// </summary>
        protected void searchResults_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                if (e.Button == MouseButtons.Right)
                {
                    ShowConfigMenu(searchResults);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error showing configuration context menu", ex.Message);
            }
        }

        /// <summary>
        /// Select is enabled only for a non-expired selected row; a missing selection or any
        /// failure reading the row disables it.
        /// </summary>
        protected virtual void searchResults_SelectionChanged(object sender, EventArgs e)
        {
            try
            {
                if (searchResults.SelectedRows.Count > 0)
                {
                    DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem;
                    btnSelect.Enabled = !row.Expired;
                }
                else
                {
                    btnSelect.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error searchResults_SelectionChanged", ex.Message);
                btnSelect.Enabled = false;
            }
        }

        /// <summary>
        /// Enter inside the grid is suppressed and forwarded to the current AcceptButton, which is
        /// normally Select once focus has left the search box.
        /// </summary>
        protected virtual void searchResults_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.SuppressKeyPress = true;
                this.AcceptButton.PerformClick();
            }
        }

        /// <summary>
        /// RowIndex -1 is the header row, so double-clicking a header does not select.
        /// </summary>
        protected virtual void searchResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
            {
                this.btnSelect.PerformClick();
            }
        }

        protected virtual void searchResults_MouseDown(object sender, MouseEventArgs e)
        {
        }

        protected virtual void searchResults_MouseMove(object sender, MouseEventArgs e)
        {
        }
		
        protected virtual void searchResults_MouseClick(object sender, MouseEventArgs e)
        {
        }
		
        /// <summary>
        /// The menu opens only when exactly one row is selected.
        /// </summary>
        protected virtual void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            if (searchResults.SelectedRows.Count != 1)
                e.Cancel = true;
        }

        /// <summary>
        /// Compares cell values as text with null treated as empty, so "10" sorts before "9".
        /// </summary>
        protected void searchResults_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
        {
            var value1 = e.CellValue1 != null ? e.CellValue1.ToString() : string.Empty;
            var value2 = e.CellValue2 != null ? e.CellValue2.ToString() : string.Empty;
            e.SortResult = String.Compare(value1, value2);
            e.Handled = true;
        }
        #endregion

        /// <summary>
        /// Wired to ColumnDisplayIndexChanged, so dragging a column to a new position after Load
        /// marks the layout for saving.
        /// </summary>
        private void searchResults_ColumnChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (m_Initialized)
                m_ColumnsChanged = true;
        }
        #region Form Events

        // Method to resize the rows returned label as the form is resized
        private void DiagnosisBaseForm_Layout(object sender, LayoutEventArgs e)
        {
            // Same two steps as after a search, so the label follows the buttons when the form is
            // resized.
            SetRowsReturnedLocation();
            CheckRowsReturnedBoundary();
        }

        /// <summary>
        /// Greys the whole row when its bound item is expired; the row index is range-checked
        /// before the bound item is read.
        /// </summary>
        private void dataGridView1_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex >= 0 && e.RowIndex < searchResults.Rows.Count)
            {
                DiagnosisSearchResult row = (DiagnosisSearchResult)this.searchResults.Rows[e.RowIndex].DataBoundItem;
                if (row.Expired)
                {
                    this.searchResults.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.ControlLight);
                    this.searchResults.Rows[e.RowIndex].DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.ControlDark);
                }
            }
        }
        #endregion

        #region Utility
        /// <summary>
        /// Frame 1 of the new stack trace is the caller, so the box names, for example, CreateRow
        /// or SaveUserPreferences together with its declaring type and the exception message.
        /// </summary>
        private void CatchHandler(Exception eEx)
        {
            // Get call stack
            StackTrace stackTrace = new StackTrace();

            // Get calling method name
            MethodBase methodInfo = stackTrace.GetFrame(1).GetMethod();

            // Construct function call level description string
            string strDescription = "Namespace: " + methodInfo.DeclaringType.FullName
                                    + "\nFuntion: " + methodInfo.Name;

            if (eEx == null)
            {
                MessageBox.Show(strDescription + ": No Message");
                return;
            }

            string strMsg = eEx.Message;

            MessageBox.Show(strDescription + "\n" + strMsg);
            return;
        }

        /// <summary>
        /// Returns true with the first matching row's value; the practice filter is added only when
        /// practiceId is not empty. Values are bound as parameters, not concatenated into the SQL.
        /// </summary>
        private bool GetUserPrefValue(string itemName, string userId, string practiceId, out string itemValue)
        {
            itemValue = string.Empty;
            string query = "SELECT item_value FROM user_pref WHERE user_id = @user_id AND item_name = @item_name";
            List<SmartParam> parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@user_id", userId));
            parameters.Add(new SmartParam("@item_name", itemName));

            if (!string.IsNullOrEmpty(practiceId))
            {
                query += " AND practice_id = @practice_id";
                parameters.Add(new SmartParam("@practice_id", practiceId));
            }

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable table = new SmartDataTable(query, client, parameters.ToArray()))
                {
                    if (table.Count > 0)
                    {
                        itemValue = ((NGValue)table[0]["item_value"]).GetString();
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Updates the first matching row or inserts a new one. The enterprise and practice filter
        /// is applied only when both ids are given, and an empty id is stored as a single space.
        /// created_by and create_timestamp are set only on insert, modified_by and modify_timestamp
        /// every time, then Update writes the change.
        /// </summary>
        private void SetUserPrefValue(string itemName, string userId, string enterpriseId, string practiceId, string itemValue)
        {
            string query = "SELECT * FROM user_pref WHERE user_id = @user_id AND item_name = @item_name";
            List<SmartParam> parameters = new List<SmartParam>();

            parameters.Add(new SmartParam("@user_id", userId));
            parameters.Add(new SmartParam("@item_name", itemName));

            if (!string.IsNullOrEmpty(enterpriseId) && !string.IsNullOrEmpty(practiceId))
            {
                query += " AND enterprise_id = @enterprise_id AND practice_id = @practice_id";
                parameters.Add(new SmartParam("@enterprise_id", enterpriseId));
                parameters.Add(new SmartParam("@practice_id", practiceId));
            }

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable table = new SmartDataTable(query, client, parameters.ToArray()))
                {
                    SmartRow row;
                    if (table.Count == 0)
                    { 
                        row = table.NewRow();
                    }
                    else
                    {
                        row = table[0];
                    }

                    row["enterprise_id"] = new SmartValue(string.IsNullOrEmpty(enterpriseId) ? " " : enterpriseId);
                    row["practice_id"] = new SmartValue(string.IsNullOrEmpty(practiceId) ? " " : practiceId);
                    row["user_id"] = new SmartValue(userId);
                    row["item_name"] = new SmartValue(itemName);
                    row["item_value"] = new SmartValue(itemValue);
                    row["modified_by"] = new SmartValue(userId);
                    row["modify_timestamp"] = SmartValue.GetDate();

                    if (table.Count == 0)
                    {
                        row["created_by"] = new SmartValue(userId);
                        row["create_timestamp"] = SmartValue.GetDate();
                        table.Add(row); 
                    }
                    
                    table.Update();
                }
            }
        }
        #endregion

        #region Designer

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private ToolStripMenuItem imagesToolStripMenuItem;
        private ToolStripMenuItem subjectToolStripMenuItem;
        private ToolStripMenuItem expandAllToolStripMenuItem;
        private ToolStripMenuItem collapseAllToolStripMenuItem;
        private TableLayoutPanel tableLayoutPanel1;
        /// <summary>
        /// Protected so derived forms can reach the grid; much of this class addresses its columns
        /// by index.
        /// </summary>
        protected DataGridView searchResults;
        protected SplitContainer splitContainer1;
        protected GalraNo.Controls.MacControls.Button btnSearch;
        protected GalraNo.Controls.MacControls.Button btnSelect;
        protected GalraNo.Controls.MacControls.Button btnCancel;
        protected GalraNo.Controls.MacControls.EditSearch txtSearch;
        protected Label lblRowsReturned;
        protected Button btnViewPreferences;
        protected SplitContainer splitContainer2;
        /// <summary>
        /// Only supplies the DiagnosisSearchResult type to the grid at design time; Load rebinds
        /// the grid to m_BindingList.
        /// </summary>
        private BindingSource diagnosisSearchResultBindingSource;
        /// <summary>
        /// Declared in the same order as the grid's AddRange call, which fixes the column indices 0
        /// to 23 used throughout the class.
        /// </summary>
        private DataGridViewImageColumn hccRxImageDataGridViewImageColumn1;
        private DataGridViewCheckBoxColumn chronicIndDataGridViewCheckBoxColumn1;
        private DataGridViewTextBoxColumn legacyIcdCodeDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn descriptionAndCodeDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn commCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn instCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn hCCIDDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn hCCDescriptionDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn iCDDescriptionDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rankDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn iCDCodeDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn clinicalDescriptionDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn effectiveDateDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn expiredDateDataGridViewTextBoxColumn1;
        private DataGridViewCheckBoxColumn expiredDataGridViewCheckBoxColumn1;
        private DataGridViewTextBoxColumn rxHccInstCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rxHccLiCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rxHccLiGerCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rxHccNliCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rxHccNliGerCoefficientDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rxHCCIDDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn rxHCCDescriptionDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn ngHccIdDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn ngRxHccIdDataGridViewTextBoxColumn1;

        /// <summary>
        /// Also disposes the designer container that owns the binding source.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            if (disposing && (components != null))
            {
                components.Dispose();
            }
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DiagnosisBaseForm));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.imagesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.subjectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.expandAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.collapseAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.btnSearch = new GalraNo.Controls.MacControls.Button();
            this.txtSearch = new GalraNo.Controls.MacControls.EditSearch();
            this.btnViewPreferences = new System.Windows.Forms.Button();
            this.btnCancel = new GalraNo.Controls.MacControls.Button();
            this.btnSelect = new GalraNo.Controls.MacControls.Button();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.searchResults = new System.Windows.Forms.DataGridView();
            this.diagnosisSearchResultBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.lblRowsReturned = new System.Windows.Forms.Label();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.hccRxImageDataGridViewImageColumn1 = new System.Windows.Forms.DataGridViewImageColumn();
            this.chronicIndDataGridViewCheckBoxColumn1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.legacyIcdCodeDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.descriptionAndCodeDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.commCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.instCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.hCCIDDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.hCCDescriptionDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iCDDescriptionDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rankDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iCDCodeDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.clinicalDescriptionDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.effectiveDateDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.expiredDateDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.expiredDataGridViewCheckBoxColumn1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rxHCCIDDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.rxHCCDescriptionDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ngHccIdDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ngRxHccIdDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.searchResults)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.diagnosisSearchResultBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.SuspendLayout();
            // 
            // labelResize
            // 
            this.labelResize.Location = new System.Drawing.Point(811, 415);
            this.labelResize.TabIndex = 3;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(808, 8);
            this.btnClose.TabIndex = 2;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // imagesToolStripMenuItem
            // 
            this.imagesToolStripMenuItem.Checked = true;
            this.imagesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.imagesToolStripMenuItem.Name = "imagesToolStripMenuItem";
            this.imagesToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.imagesToolStripMenuItem.Text = "Images";
            // 
            // subjectToolStripMenuItem
            // 
            this.subjectToolStripMenuItem.Checked = true;
            this.subjectToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.subjectToolStripMenuItem.Name = "subjectToolStripMenuItem";
            this.subjectToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.subjectToolStripMenuItem.Text = "Subject";
            // 
            // expandAllToolStripMenuItem
            // 
            this.expandAllToolStripMenuItem.Name = "expandAllToolStripMenuItem";
            this.expandAllToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.expandAllToolStripMenuItem.Text = "Expand All";
            // 
            // collapseAllToolStripMenuItem
            // 
            this.collapseAllToolStripMenuItem.Name = "collapseAllToolStripMenuItem";
            this.collapseAllToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.collapseAllToolStripMenuItem.Text = "Collapse All";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
            this.tableLayoutPanel1.ColumnCount = 2;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanel1.Controls.Add(this.btnSearch, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.txtSearch, 0, 0);
            this.tableLayoutPanel1.Location = new System.Drawing.Point(12, 15);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(790, 28);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // btnSearch
            // 
            this.btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSearch.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnSearch.BackColor = System.Drawing.Color.Transparent;
            this.btnSearch.BorderColor = System.Drawing.Color.DarkGray;
            this.btnSearch.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnSearch.BorderWidth = 1;
            this.btnSearch.BorderWidthHighlight = 1;
            this.btnSearch.CornerRadius = 20;
            this.btnSearch.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnSearch.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSearch.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnSearch.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnSearch.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnSearch.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnSearch.Location = new System.Drawing.Point(700, 3);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(87, 22);
            this.btnSearch.TabIndex = 1;
            this.btnSearch.Text = "Search";
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // txtSearch
            // 
            this.txtSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtSearch.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.txtSearch.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange;
            this.txtSearch.BackColor = System.Drawing.Color.Transparent;
            this.txtSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.txtSearch.BorderColor = System.Drawing.SystemColors.GrayText;
            this.txtSearch.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.txtSearch.BorderWidth = 1;
            this.txtSearch.BorderWidthHighlight = 1;
            this.txtSearch.CornerRadius = 20;
            this.txtSearch.CueText = "";
            this.txtSearch.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtSearch.Location = new System.Drawing.Point(3, 3);
            this.txtSearch.MaxLength = 32767;
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.Size = new System.Drawing.Size(691, 22);
            this.txtSearch.TabIndex = 0;
            this.txtSearch.Enter += new System.EventHandler(this.txtSearch_Enter);
            this.txtSearch.Leave += new System.EventHandler(this.txtSearch_Leave);
            // 
            // btnViewPreferences
            // 
            this.btnViewPreferences.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnViewPreferences.BackColor = System.Drawing.Color.Transparent;
            this.btnViewPreferences.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnViewPreferences.BackgroundImage")));
            this.btnViewPreferences.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.btnViewPreferences.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnViewPreferences.Location = new System.Drawing.Point(13, 399);
            this.btnViewPreferences.Name = "btnViewPreferences";
            this.btnViewPreferences.Size = new System.Drawing.Size(18, 18);
            this.btnViewPreferences.TabIndex = 4;
            this.btnViewPreferences.UseVisualStyleBackColor = false;
            this.btnViewPreferences.Click += new System.EventHandler(this.btnViewPreferences_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.BorderColor = System.Drawing.Color.DarkGray;
            this.btnCancel.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnCancel.BorderWidth = 1;
            this.btnCancel.BorderWidthHighlight = 1;
            this.btnCancel.CornerRadius = 20;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnCancel.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnCancel.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnCancel.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnCancel.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnCancel.Location = new System.Drawing.Point(729, 395);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(87, 22);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnSelect
            // 
            this.btnSelect.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSelect.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnSelect.BackColor = System.Drawing.Color.Transparent;
            this.btnSelect.BorderColor = System.Drawing.Color.DarkGray;
            this.btnSelect.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnSelect.BorderWidth = 1;
            this.btnSelect.BorderWidthHighlight = 1;
            this.btnSelect.CornerRadius = 20;
            this.btnSelect.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnSelect.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSelect.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnSelect.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnSelect.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnSelect.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnSelect.Location = new System.Drawing.Point(636, 395);
            this.btnSelect.Name = "btnSelect";
            this.btnSelect.Size = new System.Drawing.Size(87, 22);
            this.btnSelect.TabIndex = 0;
            this.btnSelect.Text = "Select";
            this.btnSelect.Click += new System.EventHandler(this.btnSelect_Click);
            // 
            // splitContainer1
            // 
            this.splitContainer1.BackColor = System.Drawing.Color.White;
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1Collapsed = true;
            this.splitContainer1.Panel1MinSize = 195;
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.searchResults);
            this.splitContainer1.Size = new System.Drawing.Size(803, 326);
            this.splitContainer1.SplitterDistance = 195;
            this.splitContainer1.TabIndex = 13;
            // 
            // searchResults
            // 
            this.searchResults.AllowUserToAddRows = false;
            this.searchResults.AllowUserToDeleteRows = false;
            this.searchResults.AllowUserToOrderColumns = true;
            this.searchResults.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(233)))), ((int)(((byte)(241)))));
            this.searchResults.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.searchResults.AutoGenerateColumns = false;
            this.searchResults.BackgroundColor = System.Drawing.Color.White;
            this.searchResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.searchResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.searchResults.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.hccRxImageDataGridViewImageColumn1,
            this.chronicIndDataGridViewCheckBoxColumn1,
            this.legacyIcdCodeDataGridViewTextBoxColumn1,
            this.descriptionAndCodeDataGridViewTextBoxColumn1,
            this.commCoefficientDataGridViewTextBoxColumn1,
            this.instCoefficientDataGridViewTextBoxColumn1,
            this.hCCIDDataGridViewTextBoxColumn1,
            this.hCCDescriptionDataGridViewTextBoxColumn1,
            this.iCDDescriptionDataGridViewTextBoxColumn1,
            this.rankDataGridViewTextBoxColumn1,
            this.iCDCodeDataGridViewTextBoxColumn1,
            this.clinicalDescriptionDataGridViewTextBoxColumn1,
            this.effectiveDateDataGridViewTextBoxColumn1,
            this.expiredDateDataGridViewTextBoxColumn1,
            this.expiredDataGridViewCheckBoxColumn1,
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1,
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1,
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1,
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1,
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1,
            this.rxHCCIDDataGridViewTextBoxColumn1,
            this.rxHCCDescriptionDataGridViewTextBoxColumn1,
            this.ngHccIdDataGridViewTextBoxColumn1,
            this.ngRxHccIdDataGridViewTextBoxColumn1});
            this.searchResults.DataSource = this.diagnosisSearchResultBindingSource;
            this.searchResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.searchResults.GridColor = System.Drawing.SystemColors.Control;
            this.searchResults.Location = new System.Drawing.Point(0, 0);
            this.searchResults.MultiSelect = false;
            this.searchResults.Name = "searchResults";
            this.searchResults.ReadOnly = true;
            this.searchResults.RowHeadersVisible = false;
            this.searchResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.searchResults.Size = new System.Drawing.Size(803, 326);
            this.searchResults.TabIndex = 0;
            this.searchResults.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dataGridView1_CellFormatting);
            this.searchResults.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.searchResults_CellMouseDoubleClick);
            this.searchResults.ColumnDisplayIndexChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.searchResults_ColumnChanged);
            this.searchResults.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.searchResults_ColumnHeaderMouseClick);
            this.searchResults.SelectionChanged += new System.EventHandler(this.searchResults_SelectionChanged);
            this.searchResults.SortCompare += new System.Windows.Forms.DataGridViewSortCompareEventHandler(this.searchResults_SortCompare);
            this.searchResults.KeyDown += new System.Windows.Forms.KeyEventHandler(this.searchResults_KeyDown);
            this.searchResults.MouseClick += new System.Windows.Forms.MouseEventHandler(this.searchResults_MouseClick);
            this.searchResults.MouseDown += new System.Windows.Forms.MouseEventHandler(this.searchResults_MouseDown);
            this.searchResults.MouseMove += new System.Windows.Forms.MouseEventHandler(this.searchResults_MouseMove);
            // 
            // diagnosisSearchResultBindingSource
            // 
            this.diagnosisSearchResultBindingSource.DataSource = typeof(GalraNo.Dialogs.DiagnosisSearchResult);
            // 
            // lblRowsReturned
            // 
            this.lblRowsReturned.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRowsReturned.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblRowsReturned.Location = new System.Drawing.Point(40, 394);
            this.lblRowsReturned.Name = "lblRowsReturned";
            this.lblRowsReturned.Size = new System.Drawing.Size(478, 29);
            this.lblRowsReturned.TabIndex = 15;
            this.lblRowsReturned.Text = "rows returns";
            this.lblRowsReturned.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblRowsReturned.Visible = false;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer2.Location = new System.Drawing.Point(13, 63);
            this.splitContainer2.Name = "splitContainer2";
            this.splitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.splitContainer1);
            this.splitContainer2.Panel2Collapsed = true;
            this.splitContainer2.Size = new System.Drawing.Size(803, 326);
            this.splitContainer2.TabIndex = 16;
            // 
            // hccRxImageDataGridViewImageColumn1
            // 
            this.hccRxImageDataGridViewImageColumn1.DataPropertyName = "HccRxImage";
            this.hccRxImageDataGridViewImageColumn1.HeaderText = "";
            this.hccRxImageDataGridViewImageColumn1.Name = "hccRxImageDataGridViewImageColumn1";
            this.hccRxImageDataGridViewImageColumn1.ReadOnly = true;
            this.hccRxImageDataGridViewImageColumn1.Visible = false;
            // 
            // chronicIndDataGridViewCheckBoxColumn1
            // 
            this.chronicIndDataGridViewCheckBoxColumn1.DataPropertyName = "ChronicInd";
            this.chronicIndDataGridViewCheckBoxColumn1.HeaderText = "Chronic";
            this.chronicIndDataGridViewCheckBoxColumn1.Name = "chronicIndDataGridViewCheckBoxColumn1";
            this.chronicIndDataGridViewCheckBoxColumn1.ReadOnly = true;
            this.chronicIndDataGridViewCheckBoxColumn1.Visible = false;
            // 
            // legacyIcdCodeDataGridViewTextBoxColumn1
            // 
            this.legacyIcdCodeDataGridViewTextBoxColumn1.DataPropertyName = "LegacyIcdCode";
            this.legacyIcdCodeDataGridViewTextBoxColumn1.HeaderText = "Legacy Icd Code";
            this.legacyIcdCodeDataGridViewTextBoxColumn1.Name = "legacyIcdCodeDataGridViewTextBoxColumn1";
            this.legacyIcdCodeDataGridViewTextBoxColumn1.ReadOnly = true;
            this.legacyIcdCodeDataGridViewTextBoxColumn1.Visible = false;
            // 
            // descriptionAndCodeDataGridViewTextBoxColumn1
            // 
            this.descriptionAndCodeDataGridViewTextBoxColumn1.DataPropertyName = "DescriptionAndCode";
            this.descriptionAndCodeDataGridViewTextBoxColumn1.HeaderText = "Clinical Description And ICD Code";
            this.descriptionAndCodeDataGridViewTextBoxColumn1.Name = "descriptionAndCodeDataGridViewTextBoxColumn1";
            this.descriptionAndCodeDataGridViewTextBoxColumn1.ReadOnly = true;
            this.descriptionAndCodeDataGridViewTextBoxColumn1.Width = 300;
            // 
            // commCoefficientDataGridViewTextBoxColumn1
            // 
            this.commCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "CommCoefficient";
            this.commCoefficientDataGridViewTextBoxColumn1.HeaderText = "HCC Community Coefficient";
            this.commCoefficientDataGridViewTextBoxColumn1.Name = "commCoefficientDataGridViewTextBoxColumn1";
            this.commCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.commCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // instCoefficientDataGridViewTextBoxColumn1
            // 
            this.instCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "InstCoefficient";
            this.instCoefficientDataGridViewTextBoxColumn1.HeaderText = "HCC Institutional Coefficient";
            this.instCoefficientDataGridViewTextBoxColumn1.Name = "instCoefficientDataGridViewTextBoxColumn1";
            this.instCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.instCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // hCCIDDataGridViewTextBoxColumn1
            // 
            this.hCCIDDataGridViewTextBoxColumn1.DataPropertyName = "HCCID";
            this.hCCIDDataGridViewTextBoxColumn1.HeaderText = "HCC ID";
            this.hCCIDDataGridViewTextBoxColumn1.Name = "hCCIDDataGridViewTextBoxColumn1";
            this.hCCIDDataGridViewTextBoxColumn1.ReadOnly = true;
            this.hCCIDDataGridViewTextBoxColumn1.Visible = false;
            // 
            // hCCDescriptionDataGridViewTextBoxColumn1
            // 
            this.hCCDescriptionDataGridViewTextBoxColumn1.DataPropertyName = "HCCDescription";
            this.hCCDescriptionDataGridViewTextBoxColumn1.HeaderText = "HCC Description";
            this.hCCDescriptionDataGridViewTextBoxColumn1.Name = "hCCDescriptionDataGridViewTextBoxColumn1";
            this.hCCDescriptionDataGridViewTextBoxColumn1.ReadOnly = true;
            this.hCCDescriptionDataGridViewTextBoxColumn1.Visible = false;
            this.hCCDescriptionDataGridViewTextBoxColumn1.Width = 150;
            // 
            // iCDDescriptionDataGridViewTextBoxColumn1
            // 
            this.iCDDescriptionDataGridViewTextBoxColumn1.DataPropertyName = "ICDDescription";
            this.iCDDescriptionDataGridViewTextBoxColumn1.HeaderText = "Billing Description";
            this.iCDDescriptionDataGridViewTextBoxColumn1.Name = "iCDDescriptionDataGridViewTextBoxColumn1";
            this.iCDDescriptionDataGridViewTextBoxColumn1.ReadOnly = true;
            this.iCDDescriptionDataGridViewTextBoxColumn1.Width = 150;
            // 
            // rankDataGridViewTextBoxColumn1
            // 
            this.rankDataGridViewTextBoxColumn1.DataPropertyName = "Rank";
            this.rankDataGridViewTextBoxColumn1.HeaderText = "Rank";
            this.rankDataGridViewTextBoxColumn1.Name = "rankDataGridViewTextBoxColumn1";
            this.rankDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rankDataGridViewTextBoxColumn1.Visible = false;
            // 
            // iCDCodeDataGridViewTextBoxColumn1
            // 
            this.iCDCodeDataGridViewTextBoxColumn1.DataPropertyName = "ICDCode";
            this.iCDCodeDataGridViewTextBoxColumn1.HeaderText = "ICD Code";
            this.iCDCodeDataGridViewTextBoxColumn1.Name = "iCDCodeDataGridViewTextBoxColumn1";
            this.iCDCodeDataGridViewTextBoxColumn1.ReadOnly = true;
            this.iCDCodeDataGridViewTextBoxColumn1.Visible = false;
            // 
            // clinicalDescriptionDataGridViewTextBoxColumn1
            // 
            this.clinicalDescriptionDataGridViewTextBoxColumn1.DataPropertyName = "ClinicalDescription";
            this.clinicalDescriptionDataGridViewTextBoxColumn1.HeaderText = "Clinical Description";
            this.clinicalDescriptionDataGridViewTextBoxColumn1.Name = "clinicalDescriptionDataGridViewTextBoxColumn1";
            this.clinicalDescriptionDataGridViewTextBoxColumn1.ReadOnly = true;
            this.clinicalDescriptionDataGridViewTextBoxColumn1.Visible = false;
            this.clinicalDescriptionDataGridViewTextBoxColumn1.Width = 150;
            // 
            // effectiveDateDataGridViewTextBoxColumn1
            // 
            this.effectiveDateDataGridViewTextBoxColumn1.DataPropertyName = "EffectiveDate";
            this.effectiveDateDataGridViewTextBoxColumn1.HeaderText = "Effective Date";
            this.effectiveDateDataGridViewTextBoxColumn1.Name = "effectiveDateDataGridViewTextBoxColumn1";
            this.effectiveDateDataGridViewTextBoxColumn1.ReadOnly = true;
            this.effectiveDateDataGridViewTextBoxColumn1.Visible = false;
            // 
            // expiredDateDataGridViewTextBoxColumn1
            // 
            this.expiredDateDataGridViewTextBoxColumn1.DataPropertyName = "ExpiredDate";
            this.expiredDateDataGridViewTextBoxColumn1.HeaderText = "Expired Date";
            this.expiredDateDataGridViewTextBoxColumn1.Name = "expiredDateDataGridViewTextBoxColumn1";
            this.expiredDateDataGridViewTextBoxColumn1.ReadOnly = true;
            this.expiredDateDataGridViewTextBoxColumn1.Visible = false;
            // 
            // expiredDataGridViewCheckBoxColumn1
            // 
            this.expiredDataGridViewCheckBoxColumn1.DataPropertyName = "Expired";
            this.expiredDataGridViewCheckBoxColumn1.HeaderText = "Expired";
            this.expiredDataGridViewCheckBoxColumn1.Name = "expiredDataGridViewCheckBoxColumn1";
            this.expiredDataGridViewCheckBoxColumn1.ReadOnly = true;
            this.expiredDataGridViewCheckBoxColumn1.Visible = false;
            // 
            // rxHccInstCoefficientDataGridViewTextBoxColumn1
            // 
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "RxHccInstCoefficient";
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1.HeaderText = "RxHCC Institutional Coefficient";
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1.Name = "rxHccInstCoefficientDataGridViewTextBoxColumn1";
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHccInstCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // rxHccLiCoefficientDataGridViewTextBoxColumn1
            // 
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "RxHccLiCoefficient";
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1.HeaderText = "RxHCC Community Coefficient (<65 Low Income)";
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1.Name = "rxHccLiCoefficientDataGridViewTextBoxColumn1";
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHccLiCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // rxHccLiGerCoefficientDataGridViewTextBoxColumn1
            // 
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "RxHccLiGerCoefficient";
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1.HeaderText = "RxHCC Community Coefficient (≥65 Low Income)";
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1.Name = "rxHccLiGerCoefficientDataGridViewTextBoxColumn1";
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHccLiGerCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // rxHccNliCoefficientDataGridViewTextBoxColumn1
            // 
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "RxHccNliCoefficient";
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1.HeaderText = "RxHCC Community Coefficient (<65 Non-Low Income)";
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1.Name = "rxHccNliCoefficientDataGridViewTextBoxColumn1";
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHccNliCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // rxHccNliGerCoefficientDataGridViewTextBoxColumn1
            // 
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1.DataPropertyName = "RxHccNliGerCoefficient";
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1.HeaderText = "RxHCC Community Coefficient (≥65 Non-Low Income)";
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1.Name = "rxHccNliGerCoefficientDataGridViewTextBoxColumn1";
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHccNliGerCoefficientDataGridViewTextBoxColumn1.Visible = false;
            // 
            // rxHCCIDDataGridViewTextBoxColumn1
            // 
            this.rxHCCIDDataGridViewTextBoxColumn1.DataPropertyName = "RxHCCID";
            this.rxHCCIDDataGridViewTextBoxColumn1.HeaderText = "RxHCC ID";
            this.rxHCCIDDataGridViewTextBoxColumn1.Name = "rxHCCIDDataGridViewTextBoxColumn1";
            this.rxHCCIDDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHCCIDDataGridViewTextBoxColumn1.Visible = false;
            // 
            // rxHCCDescriptionDataGridViewTextBoxColumn1
            // 
            this.rxHCCDescriptionDataGridViewTextBoxColumn1.DataPropertyName = "RxHCCDescription";
            this.rxHCCDescriptionDataGridViewTextBoxColumn1.HeaderText = "RxHCC Description";
            this.rxHCCDescriptionDataGridViewTextBoxColumn1.Name = "rxHCCDescriptionDataGridViewTextBoxColumn1";
            this.rxHCCDescriptionDataGridViewTextBoxColumn1.ReadOnly = true;
            this.rxHCCDescriptionDataGridViewTextBoxColumn1.Visible = false;
            this.rxHCCDescriptionDataGridViewTextBoxColumn1.Width = 150;
            // 
            // ngHccIdDataGridViewTextBoxColumn1
            // 
            this.ngHccIdDataGridViewTextBoxColumn1.DataPropertyName = "NgHccId";
            this.ngHccIdDataGridViewTextBoxColumn1.HeaderText = "GalraNo HCC ID";
            this.ngHccIdDataGridViewTextBoxColumn1.Name = "ngHccIdDataGridViewTextBoxColumn1";
            this.ngHccIdDataGridViewTextBoxColumn1.ReadOnly = true;
            this.ngHccIdDataGridViewTextBoxColumn1.Visible = false;
            // 
            // ngRxHccIdDataGridViewTextBoxColumn1
            // 
            this.ngRxHccIdDataGridViewTextBoxColumn1.DataPropertyName = "NgRxHccId";
            this.ngRxHccIdDataGridViewTextBoxColumn1.HeaderText = "GalraNo RxHCC ID";
            this.ngRxHccIdDataGridViewTextBoxColumn1.Name = "ngRxHccIdDataGridViewTextBoxColumn1";
            this.ngRxHccIdDataGridViewTextBoxColumn1.ReadOnly = true;
            this.ngRxHccIdDataGridViewTextBoxColumn1.Visible = false;
            // 
            // DiagnosisBaseForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(828, 429);
            this.ControlBox = false;
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnSelect);
            this.Controls.Add(this.lblRowsReturned);
            this.Controls.Add(this.splitContainer2);
            this.Controls.Add(this.btnViewPreferences);
            this.Controls.Add(this.tableLayoutPanel1);
            this.CornerRadius = 15;
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MinimumSize = new System.Drawing.Size(375, 250);
            this.Name = "DiagnosisBaseForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.TitleBarHeight = 50;
            this.Activated += new System.EventHandler(this.IcdSearchForm_Activated);
            this.Load += new System.EventHandler(this.DiagnosisBaseForm_Load);
            this.Controls.SetChildIndex(this.tableLayoutPanel1, 0);
            this.Controls.SetChildIndex(this.btnClose, 0);
            this.Controls.SetChildIndex(this.btnViewPreferences, 0);
            this.Controls.SetChildIndex(this.labelResize, 0);
            this.Controls.SetChildIndex(this.splitContainer2, 0);
            this.Controls.SetChildIndex(this.lblRowsReturned, 0);
            this.Controls.SetChildIndex(this.btnSelect, 0);
            this.Controls.SetChildIndex(this.btnCancel, 0);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.searchResults)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.diagnosisSearchResultBindingSource)).EndInit();
            this.splitContainer2.Panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        #region IDiagnosisSearchForm Implementation

        /// <summary>
        /// Explicit interface member that shows the form modally and returns the result set by
        /// Select, Cancel or Close.
        /// </summary>
        DialogResult IDiagnosisSearchForm.ShowDialog()
        {
            return this.ShowDialog();
        }

        #endregion
    }
}
