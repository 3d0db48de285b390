/*
 * Lets the user pick several diagnosis codes in one dialog. Rows chosen in the inherited
 * search-results grid are copied into a second "cart" grid, selectedResults, by Add to Cart, Enter
 * or double-click, and leave it through Remove from Cart. On Ok the caller reads
 * SelectedDiagnoses, built from the cart rows. When sendToModule is set, each cart row is also
 * written through DiagnosisDataAccess, once the security and field checks pass. Every numeric cell
 * and column index assumes the 24-column layout that SetupColumns builds. The change flags and the
 * remembered splitter position decide whether SaveUserPreferences writes anything.
 */
using GalraNo.Controls.MacControls;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Dialogs
{
    public partial class MultiSelectIcdSearchForm : IcdSearchForm
    {
        /// <summary>
        /// single selection is not supported in the multi-select form
        /// </summary>
        public new SelectedDiagnosisInfo SelectedDiagnosis
        {
            // Because the property is declared with new, this throw only happens when the form is
            // reached through a MultiSelectIcdSearchForm reference. Code holding the form as its
            // base type still gets the base implementation.
            get
            {
                throw new NotSupportedException("Single select property not supported in Multi-select form");
            }
        }

        /// <summary>
        /// Builds a fresh list on each read, one entry per cart row in the grid's current row
        /// order. Reading it after the dialog closes therefore gives exactly what was in the cart.
        /// </summary>
        public List<SelectedDiagnosisInfo> SelectedDiagnoses
        {
            get 
            {
                // An empty cart yields an empty list, not null.
                List<SelectedDiagnosisInfo> diagnoses =new List<SelectedDiagnosisInfo>();
                foreach (DataGridViewRow row in selectedResults.Rows)
                {
                    SelectedDiagnosisInfo diagnosis = new SelectedDiagnosisInfo();
                    // Cell 11 is ClinicalDescription and cell 8 is ICDDescription, by the column
                    // order fixed in SetupColumns.
                    diagnosis.Description = row.Cells[11].Value.ToString();
                    // DiagnosisCodeId and IcdCode are both taken from cell 10, the ICDCode column.
                    diagnosis.DiagnosisCodeId = row.Cells[10].Value.ToString();
                    diagnosis.BillingDescription = row.Cells[8].Value.ToString();
                    diagnosis.IcdCode = row.Cells[10].Value.ToString();
                    // When HCC is off, the HCC and RxHCC members are left at the defaults of
                    // SelectedDiagnosisInfo rather than read from the row.
                    if (m_isHccEnabled)
                    {
                        // Cells 6/7 hold the HCC ID and description, 20/21 the RxHCC ID and
                        // description, and 22/23 the NgHccId and NgRxHccId columns. The
                        // coefficient columns are looked up by name instead.
                        diagnosis.HccDescription = row.Cells[7].Value.ToString();
                        diagnosis.HccId = row.Cells[6].Value.ToString();
                        diagnosis.HccCommCoefficient = ConvertNullableColumnValueToDouble(row, "CommCoefficient");
                        diagnosis.HccInstCoefficient = ConvertNullableColumnValueToDouble(row, "InstCoefficient");
                        diagnosis.RxHccId = row.Cells[20].Value.ToString();
                        diagnosis.RxHccDescription = row.Cells[21].Value.ToString();
                        diagnosis.RxHccLiCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccLiCoefficient");
                        diagnosis.RxHccInstCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccInstCoefficient");
                        diagnosis.RxHccLiGerCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccLiGerCoefficient");
                        diagnosis.RxHccNliCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccNliCoefficient");
                        diagnosis.RxHccNliGerCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccNliGerCoefficient");
                        diagnosis.NgHccId = row.Cells[22].Value.ToString();
                        diagnosis.NgRxHccId = row.Cells[23].Value.ToString();

                    }
                    diagnoses.Add(diagnosis);
                }

                return diagnoses;
            }
        }

        /// <summary>
        /// Set only by the constructors. When true, btnSelect_Click also writes every cart row
        /// through the diagnosis data access before closing.
        /// </summary>
        private bool mSendToModule;
        /// <summary>
        /// Assigned only by the ICD-search constructor. The category constructor leaves it empty,
        /// so CanAddDiagnoses rejects a problem-list add from a form built that way.
        /// </summary>
        private string mEncounterId = string.Empty;
        /// <summary>
        /// Stays Guid.Empty unless the locationId string parses as a Guid, and Guid.Empty makes
        /// CanAddDiagnoses refuse the add.
        /// </summary>
        private Guid mLocationId = Guid.Empty;
        /// <summary>
        /// Marks that the cart grid's column layout was altered, so SaveUserPreferences stores it.
        /// Set by column menus, the column selector, a column reset and user column moves or
        /// resizes once the form is initialized.
        /// </summary>
        private bool m_MultiSelectColumnsChanged;
        /// <summary>
        /// Splitter distance compared at save time to detect a move. LoadUserPreferences replaces
        /// this default with the stored value, or with -1 when no Int32 is stored. In that case any
        /// real distance, such as the designer's 300, differs and is saved on close.
        /// </summary>
        private int m_OriginalMultiSelectSplitterLocation = 195;

        /// <summary>
        /// constructor to use for ICD search
        /// </summary>
        public MultiSelectIcdSearchForm(DateTime? encounterDate, string providerId, int userId, string enterpriseId, 
            string practiceId, bool enterpriseChart, string diagnosisCodeLibId,
            string patientId = "", string searchText =  "", bool icdLegacyMapping = false, 
            IUserAccessToken userAccessToken = null, string encounterId = "", string locationId = "",
            bool sendToModule = false)
            : base(encounterDate, providerId, userId,
            enterpriseId, practiceId, enterpriseChart, diagnosisCodeLibId,
            patientId, searchText, icdLegacyMapping, userAccessToken)
        {
            // The designer builds the cart grid and the two cart buttons after the base
            // constructor has run. The base setup therefore cannot have touched selectedResults
            // yet.
            InitializeComponent();
            // Only this constructor also records the encounter and location needed for a
            // problem-list add.
            mSendToModule = sendToModule;
            mEncounterId = encounterId;
            Guid guidLocationId = Guid.Empty;
            // An empty or malformed locationId leaves mLocationId at Guid.Empty.
            if (Guid.TryParse(locationId, out guidLocationId))
            {
                mLocationId = guidLocationId;
            }
        }


        /// <summary>
        /// constructor to use for diagnosis code search
        /// </summary>
        public MultiSelectIcdSearchForm(string categoryId, DateTime? encounterDate, string providerId, int userId, 
            string enterpriseId, string practiceId, bool enterpriseChart, string diagnosisCodeLibId,
            string patientId= "", bool lockCategory = false, string searchText = "", IUserAccessToken userAccessToken = null,
            bool sendToModule = false)
            : base(categoryId, encounterDate, providerId, userId,
            enterpriseId, practiceId, enterpriseChart, diagnosisCodeLibId, 
            patientId, lockCategory, searchText, userAccessToken)
        {
            // No encounter or location is recorded here. With sendToModule true, the add is always
            // stopped by one of the CanAddDiagnoses checks.
            InitializeComponent();
            mSendToModule = sendToModule;
        }

        /// <summary>
        /// Event handler for KeyDown on data grid results
        /// </summary>
        protected override void searchResults_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter adds the selected search rows to the cart instead of the base behavior.
            if (e.KeyCode == Keys.Return)
            {
                // Suppressing the key press keeps the grid from also moving the current row down
                // when Enter is pressed.
                e.SuppressKeyPress = true;
                btnAddToCart.PerformClick();
            }
        }

        /// <summary>
        /// Event handler on CellMouseDoubleClick on search result grid
        /// </summary>
        protected override void searchResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            //left mouse click
            if (e.RowIndex >= 0 && e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                //if double click proceed
                btnAddToCart.PerformClick();
            }
        }

        /// <summary>
        /// search result selection changed, to enabled or disable add to cart button
        /// </summary>
        protected override void searchResults_SelectionChanged(object sender, EventArgs e)
        {
            // Only the first selected row is checked, so a multi-row selection is judged by that
            // row alone.
            if (searchResults.SelectedRows.Count > 0)
            {
                // Cell 14 is the Expired column in the shared layout and is unboxed as bool. Add
                // to Cart is disabled when that row is expired, and enabled otherwise.
                btnAddToCart.Enabled = !(bool)searchResults.SelectedRows[0].Cells[14].Value;
            }
            else
            {
                // With nothing selected there is nothing to copy, so the button is disabled.
                btnAddToCart.Enabled = false;
            }

        }

        /// <summary>
        /// handles regular right click, special handling needed for multiselect dialog, to ensure right click is available on selected results only
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            // Both grids can raise this. The menu opens only when the grid that raised it has at
            // least one selected row.
            DataGridView dgView = (DataGridView)sender;
            //if nothing is selected and search result view, dont open the context menu
            if (dgView != null && dgView.SelectedRows.Count == 0)
            {
                // Cancelling stops the strip from showing at all, rather than showing it empty.
                e.Cancel = true;
            }
        }

        /// <summary>
        /// on load of dialog
        /// </summary>
        protected override void DiagnosisBaseForm_Load(object sender, EventArgs e)
        {
            // The base load runs first because it sets state this override depends on. It also
            // disables btnSelect, which is re-enabled just below.
            base.DiagnosisBaseForm_Load(sender, e);
            // Multi-selection on the search grid lets one Add to Cart copy several rows.
            searchResults.MultiSelect = true;
            //always enabled, got called from the same method in base class so need to enable again
            btnSelect.Enabled = true;

            // Column indexes only mean something at run time, so the designer skips this block.
            if (!this.DesignMode)
            {
                // The legacy code column (2) is shown only in ICD mapping mode.
                selectedResults.Columns[2].Visible = (m_SearchMode == IcdSearchMode.Icd_Mapping);

                // Column 0 is the HCC/RxHCC image column.
                selectedResults.Columns[0].Visible = m_isHccEnabled;

                // With HCC off, every HCC and RxHCC column is forced hidden, even if a saved
                // layout had shown it. That covers coefficients 4/5, IDs and descriptions 6/7 and
                // 20/21, and the RxHCC coefficients 15–19.
                if (!m_isHccEnabled)
                {
                    selectedResults.Columns[6].Visible = false;
                    selectedResults.Columns[7].Visible = false;
                    selectedResults.Columns[4].Visible = false;
                    selectedResults.Columns[5].Visible = false;
                    selectedResults.Columns[20].Visible = false;
                    selectedResults.Columns[21].Visible = false;

                    selectedResults.Columns[15].Visible = false;
                    selectedResults.Columns[16].Visible = false;
                    selectedResults.Columns[17].Visible = false;
                    selectedResults.Columns[18].Visible = false;
                    selectedResults.Columns[19].Visible = false;
                }
            }

        }

        protected override void btnSelect_Click(object sender, EventArgs e)
        {
            //set dialogue result
            if (selectedResults.Rows.Count > 0)
            {
                // An empty cart closes the dialog as Cancel, so callers check DialogResult before
                // reading SelectedDiagnoses.
                DialogResult = DialogResult.OK;
            }
            else
            {
                DialogResult = DialogResult.Cancel;
            }

            //add to problem list
            if (mSendToModule)
            {
                // The wait cursor is restored in the finally even when an add throws. An exception
                // from AddDiagnosis still leaves this method, so later rows are not added and the
                // preference save and Close below are skipped.
                try
                {
                    Cursor = Cursors.WaitCursor;

                    // The access check runs first. CanAddDiagnoses, which shows a message box for
                    // the first missing field, is reached only when add access is granted.
                    if (m_UserAccessToken.AddAccess("S", SecurityHelper.IDDMR_PROBLIST) && CanAddDiagnoses())
                    {
                        IDiagnosisData diagnosisData;
                        IDiagnosisDataAccess diagnosisDataAccess;

                        //each selected row should be possible to add, now to the problem list
                        foreach (DataGridViewRow row in selectedResults.Rows)
                        {
                            // Each row gets its own data object and its own data access instance,
                            // which is disposed even when AddDiagnosis throws.
                            diagnosisData = CreateDiagnosisDataObject(row);
                            // Every assignment here creates a non-null instance.
                            diagnosisDataAccess = new DiagnosisDataAccess();
                            try
                            {
                                diagnosisDataAccess.AddDiagnosis(diagnosisData);
                            }
                            finally
                            {
                                if (diagnosisDataAccess != null)
                                {
                                    diagnosisDataAccess.Dispose();
                                }
                            }
                        }
                    }
                }
                finally
                {
                    Cursor = Cursors.Default;
                }
            }

            // Preferences are saved whether the result is OK or Cancel and whether or not rows
            // were written.
            SaveUserPreferences();
            Close();
        }

        protected override void SaveUserPreferences()
        {
            // The base saves the search grid first. This part adds the cart grid layout and the
            // splitter position to a separate UIPreference.
            base.SaveUserPreferences();
            //save the chart altered columns
            if (m_MultiSelectColumnsChanged || m_OriginalMultiSelectSplitterLocation != splitContainer2.SplitterDistance)
            {
                // Nothing is written when neither the layout flag nor the splitter position
                // changed.
                UIPreference uiPreference = new UIPreference(m_UserId, m_EnterpriseId, m_PracticeId);
                if (m_MultiSelectColumnsChanged && selectedResults != null)
                {
                    // The grid layout is stored under the owning form's Name.
                    uiPreference.AddDataGridViewComponent(selectedResults.FindForm().Name, selectedResults);
                }
                // The splitter is stored only when it differs from the value loaded or defaulted
                // at startup. For example, loaded 250 and now 250 means no write, while 250 and
                // now 280 stores 280.
                int SplitterValueToUse = splitContainer2.SplitterDistance;
                if (m_OriginalMultiSelectSplitterLocation != splitContainer2.SplitterDistance)
                {
                    uiPreference.AddComponent(this.Name, "MultiSelectIcdSearchSplitterPosition", SplitterValueToUse);
                }
                // One Save covers both components added above.
                uiPreference.Save();
            }
        }

        protected override void LoadUserPreferences()
        {
            try
            {
                // The base restores the search grid's layout first. The cart grid then copies its
                // order and visibility, so the two grids line up column for column.
                base.LoadUserPreferences();

                //ensuring that columns are added to the selectedResults data grid in the order they are in the search results grid
                string[] columnOrder = new string[searchResults.Columns.Count];
                // DisplayIndex runs from 0 to Count−1 with no repeats, so each slot of columnOrder
                // is filled once. For example, columns A at DisplayIndex 1 and B at 0 give
                // ["B","A"].
                foreach (DataGridViewColumn column in searchResults.Columns)
                {
                    columnOrder[column.DisplayIndex] = column.Name;
                }

                //set the position of each column in selected results grid based on what they are in the search results grid
                for (int i = 0; i < columnOrder.Length; i++)
                {
                    // Columns are matched by Name, so every search-grid column name must also
                    // exist in selectedResults. An unmatched name ends in an exception that the
                    // outer catch logs, leaving the splitter unrestored.
                    selectedResults.Columns[columnOrder[i]].DisplayIndex = i;
                    selectedResults.Columns[columnOrder[i]].Visible = searchResults.Columns[columnOrder[i]].Visible;
                }

                // The splitter value uses the key that SaveUserPreferences writes.
                UserPreferenceComponent comp = new UserPreferenceComponent();
                int SplitterValueToUse = -1;
                object aValue;
                try
                {
                    // The stored object is converted only if it is an Int32. Anything else leaves
                    // -1, which is also recorded as the original so a later save writes the
                    // current distance.
                    aValue = UIPreference.LoadValueTypeObjectSetting("MultiSelectIcdSearchSplitterPosition", SplitterValueToUse.GetType(),
                                        m_UserId, m_EnterpriseId, m_PracticeId, comp);
                    if (aValue is Int32)
                    {
                        SplitterValueToUse = Convert.ToInt32(aValue);
                    }

                    // If the load throws, this line is skipped and the original stays at its field
                    // default of 195.
                    m_OriginalMultiSelectSplitterLocation = SplitterValueToUse;
                }
                catch (Exception ex)
                {
                    System.Diagnostics.Trace.WriteLine("Splitter2 Position: " + ex.ToString());
                }
                // Values of 1 or less, including the -1 "not stored" marker, leave the designer's
                // splitter distance in place.
                if (SplitterValueToUse > 1)
                {
                    splitContainer2.SplitterDistance = SplitterValueToUse;
                }


            }
            catch (Exception ex)
            {
                // Any failure while mirroring columns is logged and the form continues with the
                // defaults.
                Logger.Error("Error LoadUserPreference", ex.Message);
            }
        }

        /// <summary>
        /// shows the column selector and applies style to both search result as well as selected result data grid list
        /// </summary>
        protected override void ShowColumnSelector(string requiredField = "", int requiredFieldIndex = -1)
        {
            // Runs the base selector for the search grid, then copies the result onto the cart
            // grid.
            try
            {
                //puts up the column selector to display the selected result column names and sets the column changed indicator to true
                base.ShowColumnSelector(requiredField,  requiredFieldIndex);
                // Both flags are set before the copy, so the change is saved even if the copy
                // below throws.
                m_ColumnsChanged = true;
                m_MultiSelectColumnsChanged = true;

                //ensuring that columns are added to the selectedResults data grid in the order they are in the search results grid
                string[] columnOrder = new string[searchResults.Columns.Count];
                // Same DisplayIndex-to-name mapping as in LoadUserPreferences.
                foreach (DataGridViewColumn column in searchResults.Columns)
                {
                    columnOrder[column.DisplayIndex] = column.Name;
                }

                //set the position of each column in selected results grid based on what they are in the search results grid
                for (int i = 0; i < columnOrder.Length; i++)
                {
                    selectedResults.Columns[columnOrder[i]].DisplayIndex = i;
                    selectedResults.Columns[columnOrder[i]].Visible = searchResults.Columns[columnOrder[i]].Visible;
                    // Unlike the load path, the copy here also carries each column's width across.
                    selectedResults.Columns[columnOrder[i]].Width = searchResults.Columns[columnOrder[i]].Width;
                }
            }
            catch (Exception)
            {
                //intentionally eating the exception. If exception occurs applying to selected list, fail silently 
                //user will notice his column selection not being applied to chosen results and try the selection again if thats the case
            }
        }

        /// <summary>
        /// sets up columns in data grid results and selected results
        /// </summary>
        protected override void SetupColumns()
        {
            // Any columns from the designer are discarded. The cart grid is rebuilt with names
            // that match the search grid, which LoadUserPreferences and ShowColumnSelector rely on
            // when matching by name.
            base.SetupColumns();

            //adding variables to your selectedResults datagrid for columns
            selectedResults.Columns.Clear();

            // The positions 0–23 given below are what every numeric Cells[...] and Columns[...]
            // index in this class assumes. Inserting or reordering a column here shifts all of
            // them.
            DataGridViewImageColumn HccImage = new DataGridViewImageColumn();
            HccImage.HeaderText = "";
            HccImage.Name = "HccRxImage";
            HccImage.ReadOnly = true;
            HccImage.SortMode = DataGridViewColumnSortMode.NotSortable;
            HccImage.Width = 17;
            HccImage.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            HccImage.Visible = m_isHccEnabled;
            HccImage.DisplayIndex = 0;
            selectedResults.Columns.Add(HccImage);

            // The chronic flag column is always created hidden.
            DataGridViewCheckBoxColumn chronicInd = new DataGridViewCheckBoxColumn();
            chronicInd.HeaderText = "Chronic";
            chronicInd.Name = "ChronicInd";
            chronicInd.ReadOnly = true;
            chronicInd.Visible = false;
            chronicInd.DisplayIndex = 1;
            selectedResults.Columns.Add(chronicInd);

            // The trailing comments give the resulting column index for each name.
            AddColumn(selectedResults, "LegacyIcdCode", "Legacy Icd Code", false, 2, 0);             //2

            // Column 3 holds the clinical description combined with the code. The synonym handlers
            // rewrite it by replacing the text of column 11 inside it.
            AddColumn(selectedResults, "DescriptionAndCode", "Clinical Description and ICD Code", true, 3, 255);   //3

            AddColumn(selectedResults, "CommCoefficient", "HCC Community Coefficient", false, 4, 0);      //4
            AddColumn(selectedResults, "InstCoefficient", "HCC Institutional Coefficient", false, 5, 0); //5
            AddColumn(selectedResults, "HCCID", "HCC ID", false, 6, 0);                       //6 
            AddColumn(selectedResults, "HCCDescription", "HCC Description", false, 7, 0);         //7  
            AddColumn(selectedResults, "ICDDescription", "Billing Description", true, 8, 125);       //8
            AddColumn(selectedResults, "Rank", "Rank", false, 9, 0);                                //9
            AddColumn(selectedResults, "ICDCode", "ICD Code", false, 10, 100);             //10
            AddColumn(selectedResults, "ClinicalDescription", "Clinical Description", false, 11, 255); //11
            AddColumn(selectedResults, "EffectiveDate", "Effective Date", false, 12, 0);            //12
            AddColumn(selectedResults, "ExpiredDate", "Expired Date", false, 13, 0);                //13
            AddColumn(selectedResults, "Expired", "Expired", false, 14, 0);                          //14
            AddColumn(selectedResults, "RxHccInstCoefficient", "RxHCC Institutional Coefficient", false, 15, 0); //15
            AddColumn(selectedResults, "RxHccLiCoefficient", "RxHCC Community Coefficient (<65 Low Income)", false, 16, 0);         //16
            AddColumn(selectedResults, "RxHccLiGerCoefficient", "RxHCC Community Coefficient (≥65 Low Income)", false, 17, 0); //17
            AddColumn(selectedResults, "RxHccNliCoefficient", "RxHCC Community Coefficient (<65 Non-Low Income)", false, 18, 0);  //18
            AddColumn(selectedResults, "RxHccNliGerCoefficient", "RxHCC Community Coefficient (≥65 Non-Low Income)", false, 19, 0); //19
            AddColumn(selectedResults, "RxHccId", "RxHCC ID", false, 20, 0);//20
            AddColumn(selectedResults, "RxHccDescription", "RxHCC Description", false, 21, 0);//21
            AddColumn(selectedResults, "NgHccId", "GalraNo HCC ID", false, 22, 0);//22
            AddColumn(selectedResults, "NgRxHccId", "GalraNo RxHCC ID", false, 23, 0);//23

            // Repeated later in DiagnosisBaseForm_Load and ResetColumns, so the legacy column
            // follows the search mode whichever of them ran last.
            selectedResults.Columns[2].Visible = (m_SearchMode == IcdSearchMode.Icd_Mapping);

            // The sort goes through selectedResults_SortCompare, which compares text. Rank values
            // "10" and "9" therefore order as "10" before "9".
            selectedResults.Sort(selectedResults.Columns[9], System.ComponentModel.ListSortDirection.Ascending);
            // Row headers size to their content.
            selectedResults.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders;
        }

        /// <summary>
        /// select initial set of columns for display and applies to both grids
        /// </summary>
        protected override void ResetColumns()
        {
            // Restores the default layout: visibility, order and widths for all 24 columns, with
            // only the description-and-code (3) and billing description (8) columns forced
            // visible.
            base.ResetColumns();
            // Column 0 follows the HCC setting, and column 2 follows the search mode.
            selectedResults.Columns[0].Visible = m_isHccEnabled;
            selectedResults.Columns[0].DisplayIndex = 0;
            selectedResults.Columns[1].Visible = false;
            selectedResults.Columns[1].DisplayIndex = 1;
            selectedResults.Columns[2].Visible = (m_SearchMode == IcdSearchMode.Icd_Mapping);
            selectedResults.Columns[2].DisplayIndex = 2;
            selectedResults.Columns[3].Visible = true;
            selectedResults.Columns[3].DisplayIndex = 3; selectedResults.Columns[3].Width = 255;
            selectedResults.Columns[4].Visible = false;
            selectedResults.Columns[4].DisplayIndex = 4;
            selectedResults.Columns[5].Visible = false;
            selectedResults.Columns[5].DisplayIndex = 5;
            selectedResults.Columns[6].Visible = false;
            selectedResults.Columns[6].DisplayIndex = 6;
            selectedResults.Columns[7].Visible = false;
            selectedResults.Columns[7].DisplayIndex = 7;
            selectedResults.Columns[8].Visible = true;
            selectedResults.Columns[8].DisplayIndex = 8; selectedResults.Columns[8].Width = 125;
            selectedResults.Columns[9].Visible = false;
            selectedResults.Columns[9].DisplayIndex = 9;
            selectedResults.Columns[10].Visible = false;
            selectedResults.Columns[10].DisplayIndex = 10; selectedResults.Columns[10].Width = 100;
            selectedResults.Columns[11].Visible = false;
            selectedResults.Columns[11].DisplayIndex = 11; selectedResults.Columns[11].Width = 255;
            selectedResults.Columns[12].Visible = false;
            selectedResults.Columns[12].DisplayIndex = 12;
            selectedResults.Columns[13].Visible = false;
            selectedResults.Columns[13].DisplayIndex = 13;
            selectedResults.Columns[14].Visible = false;
            selectedResults.Columns[14].DisplayIndex = 14;
            selectedResults.Columns[15].Visible = false;
            selectedResults.Columns[15].DisplayIndex = 15;
            selectedResults.Columns[16].Visible = false;
            selectedResults.Columns[16].DisplayIndex = 16;
            selectedResults.Columns[17].Visible = false;
            selectedResults.Columns[17].DisplayIndex = 17;
            selectedResults.Columns[18].Visible = false;
            selectedResults.Columns[18].DisplayIndex = 18;
            selectedResults.Columns[19].Visible = false;
            selectedResults.Columns[19].DisplayIndex = 19;
            selectedResults.Columns[20].Visible = false;
            selectedResults.Columns[20].DisplayIndex = 20;
            selectedResults.Columns[21].Visible = false;
            selectedResults.Columns[21].DisplayIndex = 21;
            selectedResults.Columns[22].Visible = false;
            selectedResults.Columns[22].DisplayIndex = 22;
            selectedResults.Columns[23].Visible = false;
            selectedResults.Columns[23].DisplayIndex = 23;


            // Switching to Fill and straight back to None lets column 3 take the spare width once
            // and then keep that width as a fixed value the user can resize.
            selectedResults.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            selectedResults.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

            // Re-applied after the resize so the mode rule has the last word.
            selectedResults.Columns[2].Visible = (m_SearchMode == IcdSearchMode.Icd_Mapping);

            //make sure the pref is cleared
            UserPreferenceComponent comp = new UserPreferenceComponent();
            // Clears the cart grid's stored settings, so a later load cannot bring back the layout
            // just reset.
            comp.RemoveControlSettings(selectedResults, m_UserId, m_EnterpriseId, m_PracticeId);

            //reset sorting by the rank column
            selectedResults.Sort(selectedResults.Columns[9], System.ComponentModel.ListSortDirection.Ascending);

            // Both flags are set so the reset layout is written on the next save.
            m_MultiSelectColumnsChanged = true;
            m_ColumnsChanged = true;
        }

        /// <summary>
        /// handle the right click menu on columns
        /// </summary>
        protected override void OnColumnMenuItemClicked(object sender, EventArgs e)
        {
            // Any failure, including a sender that is not a menu item, is caught and logged.
            try
            {
                // cast the sender to a toolstripmenuitem
                ToolStripMenuItem menuItem = sender as ToolStripMenuItem;

                // This one menu entry toggles the four RxHCC community coefficient columns (16–19)
                // as a group, each flipping from its own current state. It then passes the click
                // to the base for the search grid.
                if (menuItem.Name == "_rxHccCommCoefficient")
                {
                    selectedResults.Columns[16].Visible = !selectedResults.Columns[16].Visible;
                    selectedResults.Columns[17].Visible = !selectedResults.Columns[17].Visible;
                    selectedResults.Columns[18].Visible = !selectedResults.Columns[18].Visible;
                    selectedResults.Columns[19].Visible = !selectedResults.Columns[19].Visible;
                    m_MultiSelectColumnsChanged = true;
                    m_ColumnsChanged = true;
                    // Runs only after the cart grid has been updated.
                    base.OnColumnMenuItemClicked(sender, e);
                }
                else if (menuItem.Tag != null)
                {
                    // Collects the currently visible columns from the available-column list, so
                    // the rule below can tell when the last one would be hidden.
                    var availableColumns = m_AvailableColumnNames
                        .AsQueryable()
                        .Cast<DataGridViewColumn>()
                        .Where(availableColumn => availableColumn.Visible).ToList();

                    // the tag stores the column that was being right clicked
                    DataGridViewColumn column = menuItem.Tag as DataGridViewColumn;

                    // The toggle is skipped only when the clicked column is the single visible
                    // one. For example, with one visible column, clicking it changes nothing,
                    // while clicking a hidden column still shows it.
                    if (availableColumns.Count > 1 || (!availableColumns.Contains(column)))
                    {
                        // The clicked column is flipped first, and the cart column with the same
                        // name is then set to match. This keeps the two grids in the same state
                        // rather than toggling each separately.
                        column.Visible = !column.Visible;
                        selectedResults.Columns[column.Name].Visible = column.Visible;
                    }

                    m_ColumnsChanged = true;
                    m_MultiSelectColumnsChanged = true;
                }
                else
                {
                    // Items without a Tag fall through to the base handler.
                    base.OnColumnMenuItemClicked(sender, e);
                }
            }
            catch (Exception ex)
            {
                // Errors are logged and the menu click has no further effect.
                Logger.Error("Error handling configuration menu click", ex.Message);     
            }
        }


        /// <summary>
        /// sets up where the rows returned label is located
        /// </summary>
        protected override void SetRowsReturnedLocation()
        {
            // The label is placed 37 pixels above the bottom of the client area.
            Rectangle ParentFormRect = this.ClientRectangle;
            this.lblRowsReturned.Top = ParentFormRect.Height - 37;

            // The label starts 5 px right of View Preferences and is 10 px narrower than the gap,
            // so its right edge ends 5 px left of Add to Cart.
            int buttonArea = btnAddToCart.Left - (btnViewPreferences.Right + 10);
            lblRowsReturned.Left = btnViewPreferences.Right + 5;
            lblRowsReturned.Width = buttonArea;
        }


        /// <summary>
        /// don't display the row count if it is outside the boundary of the add to cart button.
        /// </summary>
        protected override void CheckRowsReturnedBoundary()
        {
            // The label is hidden when it has no text or when it would reach Add to Cart, for
            // example after the form is narrowed.
            lblRowsReturned.Visible = !string.IsNullOrEmpty(lblRowsReturned.Text) && lblRowsReturned.Right < btnAddToCart.Left;
        }


        /// <summary>
        /// column sort event for data grid
        /// </summary>
        protected void selectedResults_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
        {
            // Null cells compare as empty strings and therefore sort first in ascending order.
            string cellValue1 = (e.CellValue1 != null) ? e.CellValue1.ToString() : string.Empty;
            string cellValue2 = (e.CellValue2 != null) ? e.CellValue2.ToString() : string.Empty;

            // All columns, numeric ones included, are ordered as text.
            e.SortResult = string.Compare(cellValue1, cellValue2);
            // Marking the comparison handled stops the grid from using its own comparison.
            e.Handled = true;
        }

        /// <summary>
        /// column header data grid mouse click, right click handles showing user preference menu
        /// </summary>
        protected void selectedResults_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Errors while building or showing the column menu are logged, not raised.
            try
            {
                // Only a right click opens the column configuration menu for the cart grid.
                if (e.Button == MouseButtons.Right)
                {
                    ShowConfigMenu(selectedResults);
                }

            }
            catch (Exception ex)
            {
                Logger.Error("Error showing configuration context menu", ex.Message);
            }
        }

        /// <summary>
        /// handles right click on mouse click event on selected results data grid
        /// </summary>
        protected void selectedResults_MouseClick(object sender, MouseEventArgs e)
        {
            // Right-clicking a row makes it the only selected row before the menu opens. The
            // favorite and synonym actions then act on that row.
            if (e.Button == MouseButtons.Right)
            {
                // Clicks on headers or empty space give a negative RowIndex and open nothing here.
                DataGridView.HitTestInfo hitTest = selectedResults.HitTest(e.Location.X, e.Location.Y);
                if (hitTest.RowIndex >= 0)
                {
                    Point ScreenPosition = selectedResults.PointToScreen(e.Location);
                    // The screen position is captured before the selection changes, so the menu
                    // opens where the click happened.
                    selectedResults.ClearSelection();
                    //select the row that was right clicked
                    selectedResults.Rows[hitTest.RowIndex].Selected = true;
                    //show the menu for the selected row
                    ShowGridRowContextMenu(ScreenPosition, true, false);
                }
            }
        }

        /// <summary>
        /// handle enter key
        /// </summary>
        private void selectedResults_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter removes the selected cart rows. Suppressing the key press stops the grid from
            // moving to the next row.
            if (e.KeyCode == Keys.Return)
            {
                e.SuppressKeyPress = true;
                btnRemoveFromCart.PerformClick();
            }
        }

        /// <summary>
        /// handle double click on cell
        /// </summary>
        private void selectedResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {

            //left mouse click
            if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
            {
                //if double click proceed
                btnRemoveFromCart.PerformClick();
            }
        }

        /// <summary>
        /// column disaplay index changed or width changed, need to make sure we set
        /// our global column changed flag, only if the module is initalized
        /// </summary>
        private void selectedResultss_ColumnChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // Layout events raised while the form is still being set up are ignored, so the
            // initial setup is not treated as a user change.
            if (m_Initialized)
            {
                m_ColumnsChanged = true;
                m_MultiSelectColumnsChanged = true;
            }
        }

        /// <summary>
        /// adds the contents of search results into selected result data grid
        /// </summary>
        private void btnAddToCart_Click(object sender, EventArgs e)
        {
            //go through each selected row, and clone it into the selected result view
            foreach (DataGridViewRow selected in searchResults.SelectedRows)
            {
                // True means no cart row has the same code and description, so the row will be
                // added. The inner loop sets it false on a match.
                bool isAlreadyInSelectedList = true;

                //first check if the row we're trying to add does not already exist in the list
                foreach (DataGridViewRow selectedRow in selectedResults.Rows)
                {
                    // Duplicates are judged by ICD code (10) and clinical description (11)
                    // together. The same code under a different description, such as a synonym,
                    // can sit in the cart twice.
                    if (object.Equals(selectedRow.Cells[10].Value, selected.Cells[10].Value) && 
                        object.Equals(selectedRow.Cells[11].Value, selected.Cells[11].Value))
                    {
                        isAlreadyInSelectedList = false;
                        break;
                    }
                }
                //then clone the row
                if (isAlreadyInSelectedList)
                {
                    // Clone gives the new row its structure. The loop below then copies each value
                    // into the cart cell at the same column index, which relies on both grids
                    // sharing the 24-column layout.
                    int selectedRowIndex = selectedResults.Rows.Add(selected.Clone() as DataGridViewRow);
                    
                    foreach (DataGridViewCell cell in selected.Cells)
                    {
                        selectedResults.Rows[selectedRowIndex].Cells[cell.ColumnIndex].Value = cell.Value;
                    }

                    // Resizing runs after each added row, so the widths fit the newest content.
                    ResizeSelectedResultsColumns();
                }
            }
        }

        /// <summary>
        /// removes selected rows from display grid -- selected results
        /// </summary>
        private void btnRemoveFromCart_Click(object sender, EventArgs e)
        {
            //create a collection of rows to remove in order to remove them, because we cant remove an item while looping
            List<DataGridViewRow> rowsToRemove = new List<DataGridViewRow>(); 
            //collect the rows to remove
            foreach (DataGridViewRow row in selectedResults.SelectedRows)
            {
                // Rows are gathered first because removing from the grid changes SelectedRows
                // while it is being enumerated.
                rowsToRemove.Add(row);
            }
            //then remove them from grid
            foreach (DataGridViewRow row in rowsToRemove)
            {
                // An empty selection removes nothing.
                selectedResults.Rows.Remove(row);
            }
        }

        /// <summary>
        /// shows the row context menu, for the selected results grid unless the search results grid is requested
        /// </summary>
        protected void ShowGridRowContextMenu(Point screenPosition, bool showFavorites, bool searchResults)
        {
            // Requests for the search grid go to the base overload, which builds that grid's own
            // menu.
            if (searchResults)
            {
                ShowGridRowContextMenu(screenPosition, showFavorites);
                return;
            }


            // A new menu is built on each right click.
            ContextMenuStrip menu = new ContextMenuStrip();
            // The favorites submenu is added only when favorites exist and the caller asked for
            // them.
            Dictionary<string, string> favList = diagnosisGroupsControl.GetFavorites();

            if (showFavorites && favList.Count > 0)
            {
                ToolStripMenuItem favoriteGroup, favorite;
                favoriteGroup = new ToolStripMenuItem("Add to Favorite Group");

                foreach (KeyValuePair<string, string> favItem in favList)
                {
                    // Each favorite calls the cart-specific handler, which adds the selected cart
                    // row rather than a search row.
                    favorite = new ToolStripMenuItem(favItem.Value, null, OnAddFavoriteClickedSelectedResults);

                    // The Tag carries the favorite group's key, which the handler passes on.
                    favorite.Tag = favItem.Key;
                    favoriteGroup.DropDownItems.Add(favorite);
                }
                menu.Items.Add(favoriteGroup);
            }

            // The label depends on whether the user may add synonyms. Both labels open the same
            // dialog handler.
            String menuItemText = m_AllowedToAddSynonym ? "View/Add Synonyms" : "View Synonyms";

            menu.Items.Add(new ToolStripSeparator());

            // This item opens the synonym dialog for the selected cart row, not the search row.
            ToolStripMenuItem synonymMenuItem = new ToolStripMenuItem(menuItemText, null, addSynonymToolStripMenuItemSelectedResults_Click);
            menu.Items.Add(synonymMenuItem);

            if (menu.Items.Count > 0)
            {
                menu.Show(screenPosition);
            }
        }

        /// <summary>
        /// modification of the onaddfavoriteclicked in base so we add the selected rows to the favorites not search 
        /// results view
        /// </summary>
        private void OnAddFavoriteClickedSelectedResults(object sender, EventArgs e)
        {
            try
            {
                // Only a single selected cart row is added. With zero or several selected, the
                // click does nothing.
                ToolStripMenuItem favorite = sender as ToolStripMenuItem;

                if (favorite.Tag != null && selectedResults.SelectedRows.Count == 1)
                {
                    diagnosisGroupsControl.AddToFavoriteGroup(favorite.Tag.ToString(), selectedResults.SelectedRows[0]);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error adding diagnosis to favorite group", ex.Message);
            }
        }

        /// <summary>
        /// searches results view synonym handler
        /// </summary>
        protected override void addSynonymToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Acts on the first selected search row only. With nothing selected, no dialog opens.
            if (searchResults.SelectedRows.Count > 0)
            {
                DataGridViewRow selectedRow = searchResults.SelectedRows[0];

                //open the dialog.
                AddSynonymForm synonym = new AddSynonymForm(m_UserId, m_PracticeId, selectedRow, m_UserAccessToken);
                // The synonym tree is loaded before the dialog is shown.
                synonym.LoadTree();

                // Any result other than OK ends the handler without touching the cart or the
                // search.
                if (synonym.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                {
                    // A row is added only when the dialog asked to select on close and returned a
                    // non-empty synonym.
                    if (synonym.SelectOnClose && !string.IsNullOrEmpty(synonym.SelectedSynonym))
                    {
                        try
                        {
                            Cursor = Cursors.WaitCursor;
 
                            //just automatically add the synonym to the result.
                            int selectedRowIndex = selectedResults.Rows.Add(selectedRow.Clone() as DataGridViewRow);
                        
                            // Values are copied by column index into the new cart row. This path
                            // adds the row without the duplicate check that btnAddToCart_Click
                            // uses.
                            foreach (DataGridViewCell cell in selectedRow.Cells)
                            {
                                selectedResults.Rows[selectedRowIndex].Cells[cell.ColumnIndex].Value = cell.Value;
                            }

                            // Cell 3 holds description-and-code text and cell 11 the plain
                            // clinical description.
                            string descriptionAndCode = selectedResults.Rows[selectedRowIndex].Cells[3].Value.ToString();
                            string clinicalDescription = selectedResults.Rows[selectedRowIndex].Cells[11].Value.ToString();
                            // Every occurrence of the clinical description inside the combined
                            // text becomes the synonym. For example, with description "X" and
                            // synonym "Y", "X [code]" becomes "Y [code]", and the code part is
                            // kept.
                            selectedResults.Rows[selectedRowIndex].Cells[3].Value =descriptionAndCode.Replace(clinicalDescription,synonym.SelectedSynonym);
                            // Cell 11 is replaced too, which is the value SelectedDiagnoses and
                            // CreateDiagnosisDataObject read as Description.
                            selectedResults.Rows[selectedRowIndex].Cells[11].Value = synonym.SelectedSynonym;
                            ResizeSelectedResultsColumns();
                        }
                        finally
                        {
                            Cursor = Cursors.Default;
                        }
                    }
                    // The search runs again whenever the dialog returns OK, whether or not a row
                    // was added.
                    btnSearch.PerformClick();
                }
            }
        }


        /// <summary>
        /// selected results view synonym handler
        /// </summary>
        private void addSynonymToolStripMenuItemSelectedResults_Click(object sender, EventArgs e)
        {
            // Cart version of the synonym handler, acting on the first selected cart row.
            if (selectedResults.SelectedRows.Count > 0)
            {
                DataGridViewRow selectedRow = selectedResults.SelectedRows[0];

                //open the dialog.
                AddSynonymForm synonym = new AddSynonymForm(m_UserId, m_PracticeId, selectedRow, m_UserAccessToken);
                synonym.LoadTree();

                if (synonym.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                {
                    if (synonym.SelectOnClose && !string.IsNullOrEmpty(synonym.SelectedSynonym))
                    {
                        try
                        {
                            Cursor = Cursors.WaitCursor;

                            //just automatically add the synonym to the result.
                            int selectedRowIndex = selectedResults.Rows.Add(selectedRow.Clone() as DataGridViewRow);
                        
                            // The synonym row is appended as a new cart row and the original row
                            // stays, so the cart then holds both versions.
                            foreach (DataGridViewCell cell in selectedRow.Cells)
                            {
                                selectedResults.Rows[selectedRowIndex].Cells[cell.ColumnIndex].Value = cell.Value;
                            }

                            string descriptionAndCode = selectedResults.Rows[selectedRowIndex].Cells[3].Value.ToString();
                            string clinicalDescription = selectedResults.Rows[selectedRowIndex].Cells[11].Value.ToString();
                            // Same replacement as in the search-grid handler: the clinical
                            // description inside the combined text becomes the synonym.
                            selectedResults.Rows[selectedRowIndex].Cells[3].Value = descriptionAndCode.Replace(clinicalDescription, synonym.SelectedSynonym);
                            selectedResults.Rows[selectedRowIndex].Cells[11].Value = synonym.SelectedSynonym;
                            ResizeSelectedResultsColumns();
                        }
                        finally
                        {
                            Cursor = Cursors.Default;
                        }
                    }
                    // The search is rerun after an OK result here as well.
                    btnSearch.PerformClick();
                }
            }
        }

        /// <summary>
        /// are you ready to add diagnoses, this method is to verify the required parameters for the daignoses to be added are met
        /// </summary>
        /// <returns>if required properties are all met, return true, else return false</returns>
        private bool CanAddDiagnoses()
        {
            // Checks run in this order and stop at the first failure, so the user sees at most one
            // message per Ok click. A failing check means no row is written.
            if (string.IsNullOrEmpty(m_EnterpriseId))
            {
                MessageBox.Show("Enterprise Id must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (string.IsNullOrEmpty(m_PracticeId))
            {
                MessageBox.Show("Practice Id must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (string.IsNullOrEmpty(m_PersonId))
            {
                MessageBox.Show("Patient Id must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (!m_EncounterDate.HasValue)
            {
                MessageBox.Show("Encounter Date must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (string.IsNullOrEmpty(mEncounterId))
            {
                MessageBox.Show("Encounter Id must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (mLocationId == Guid.Empty)
            {
                MessageBox.Show("Location Id must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (m_ProviderId == Guid.Empty)
            {
                MessageBox.Show("Provider Id must be valid to add diagnosis", "Error adding from MultiSelect ICD Search", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>
        /// creates a diagnosis data object from the form data to add to the problem list
        /// </summary>
        /// <param name="row">row that is being added</param>
        /// <returns>an object that can be added with the diagnosis data access layer</returns>
        private IDiagnosisData CreateDiagnosisDataObject(DataGridViewRow row)
        {
            // Maps one cart row plus the form's context into a record for AddDiagnosis. It assumes
            // CanAddDiagnoses has already passed, since m_EncounterDate is unboxed without a
            // HasValue check.
            IDiagnosisData data = new DiagnosisData();
            // Create and modify stamps come from two separate reads of the current time, so they
            // can differ by a few ticks.
            ServerDateTime local = ServerDateTime.FromWallTime(DateTime.Now);
            ServerDateTime user = ServerDateTime.FromWallTime(DateTime.Now);
            // The encounter stamp is built from the encounter date supplied to the constructor.
            ServerDateTime enc = ServerDateTime.FromWallTime((DateTime)m_EncounterDate);

            //set the base information
            data.Id = Guid.NewGuid();
            data.EnterpriseId = m_EnterpriseId;
            data.PracticeId = m_PracticeId;
            data.PersonId = m_PersonId;
            data.EncId = mEncounterId;


            //set dignosis information
            data.DiagnosisCodeId = row.Cells[10].Value.ToString();
            // The code id and the Icd9cm code id both take the ICD code from cell 10.
            data.Icd9cmCodeId = row.Cells[10].Value.ToString();
            Guid m_IdTest = Guid.Empty;
            // A diagnosis code library id that does not parse as a Guid is stored as Guid.Empty.
            if (Guid.TryParse(m_DiagnosisCodeLibId, out m_IdTest))
            {
                data.DiagnosisCodeLibId = m_IdTest;
            }
            else
            {
                data.DiagnosisCodeLibId = Guid.Empty;
            }
            
            data.Description = row.Cells[11].Value.ToString();
            // The onset date is taken from the encounter date, while the diagnosed and resolved
            // dates stay empty.
            data.DateOnsetSympt = new GalraNo.Core.NGValue((DateTime)m_EncounterDate).GetDateInyyyyMMdd();
            data.DateDiagnosed = string.Empty;
            data.DateResolved = string.Empty;
            data.LocationId = mLocationId;
            data.ProviderId = m_ProviderId;
            data.Note = string.Empty;
            // new Guid() is Guid.Empty, so status and severity are stored as empty ids.
            data.StatusId = new Guid();
            data.SeverityId = new Guid();
            data.DxPriority = 0;

 
			//set audit info
            data.CreatedBy = m_UserId;
            // Audit fields record the current user as both creator and modifier.
            data.CreateTimestamp = local.ServerTime;
            data.CreateTimestampTimeZone = local.ReferenceId;
            data.ModifiedBy = m_UserId;
            data.ModifyTimestamp = user.ServerTime;
            data.ModifyTimestampTimeZone = user.ReferenceId;
            data.EncTimestamp = enc.ServerTime;
            data.EncTimestampTimeZone = enc.ReferenceId;

            // Rows added here are always recorded as not chronic.
            data.ChronicIndicator = "N";
			
            //HCC properties ---------------
            data.HccId = row.Cells[6].Value.ToString();
            // Unlike SelectedDiagnoses, the HCC and RxHCC fields are copied whether or not HCC is
            // enabled. Cells 6/7, 20/21 and 22/23 hold the IDs and descriptions, and the
            // coefficients are found by column name.
            data.HccDescription = row.Cells[7].Value.ToString();
            data.HccInstCoefficient = ConvertNullableColumnValueToDouble(row, "InstCoefficient");
            data.HccCommCoefficient = ConvertNullableColumnValueToDouble(row, "CommCoefficient");

            data.RxHccId = row.Cells[20].Value.ToString();
            data.RxHccDescription = row.Cells[21].Value.ToString();
            data.RxHccInstCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccInstCoefficient");
            data.RxHccLiCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccLiCoefficient");
            data.RxHccLiGerCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccLiGerCoefficient");
            data.RxHccNliCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccNliCoefficient");
            data.RxHccNliGerCoefficient = ConvertNullableColumnValueToDouble(row, "RxHccNliGerCoefficient");
            data.NgHccId = row.Cells[22].Value.ToString();
            data.NgRxHccId = row.Cells[23].Value.ToString();
            //------------------------------
            return data;
        }

        /// <summary>
        /// convenience method to resize the columns, because the methods to do it are not all available on the collection and each
        /// retain slightly different behavior. 
        /// </summary>
        private void ResizeSelectedResultsColumns()
        {
            // Finds the rightmost visible column by display order.
            DataGridViewColumn lastColumn = selectedResults.Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None);

            if (lastColumn != null)
            {
                // Its auto-size mode is cleared first so it does not override the content-based
                // resize below.
                lastColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            }
            

            // Visible columns are sized to fit the cells currently on screen, not every row.
            selectedResults.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);

            // Sums the widths of visible columns to see whether they leave empty space in the
            // grid.
            int totalWidth = selectedResults.Columns.Cast<DataGridViewColumn>().Where(col => col.Visible).Select(col => col.Width).Sum();

            // Stretching happens only when the columns are narrower than the grid. For example,
            // columns totalling 600 px in an 803 px grid leave about 200 px for the last column.
            if (totalWidth < selectedResults.Width)
            {
                // Fill makes the last column take up the spare width, and switching back to None
                // keeps that width fixed so the user can still resize it.
                lastColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                lastColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            }
        }
    }
}
