/*
 * Shows, in a modal grid, the ICD codes that a database command maps to one SNOMED concept for an
 * encounter date, user, diagnosis library and practice, and hands back the row the user picks. A
 * caller constructs the dialog with those inputs and must call Initialize before showing it.
 * Initialize reads the practice's risk-adjustment flag, rebuilds the grid columns and restores the
 * saved layout, hides the HCC and RxHCC columns when the flag is off, then runs the query and
 * selects the first row. The user can show, hide and reorder columns through a context menu, a
 * selector form or by dragging headers; each such change sets one shared dirty flag, and Select,
 * Cancel and Close save the layout only when that flag is set. After the dialog closes,
 * SelectedDiagnosis copies the selected row into a SelectedDiagnosisInfo the first time it is
 * read.
 */
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;
using System;
using System.Collections.Generic;
using System.Drawing;

namespace GalraNo.Dialogs
{
#region Class Definition
	/// <summary>
	/// This form displays the ICD codes mapped to a SNOMED concept
	/// and lets the user select one of them.
	/// </summary>
	public class SnomedToIcdMappingDialog : MacFormBase
	{
		#region Fields

		/// <summary>
		/// Columns the user may toggle from the menu and the selector, in menu order. It is filled
		/// by SetupAvailableColumns and holds references to the live grid columns. If the grid's
		/// columns are rebuilt after it is filled, it points at columns no longer in the grid.
		/// </summary>
		private System.Collections.Generic.IList<System.Windows.Forms.DataGridViewColumn> m_AvailableColumnNames;
        /// <summary>
        /// Command text given to SmartDataTable together with the named pi_ parameters built in
        /// SearchForMappedIcdCodes.
        /// </summary>
        private string m_sDiagnosisSearch = "ng_map_snomed_to_icd";
        /// <summary>
        /// Row count of the last successful query. It stays 0 if the query throws before the count
        /// is stored.
        /// </summary>
        private int m_NumResults = 0;

        private System.DateTime m_EncounterDate = System.DateTime.Today;
        private int m_UserId = -1;
        private string m_ConceptId = string.Empty;
        private string m_SnomedDescription = string.Empty;
        private string m_PracticeId = string.Empty;
        private string m_EnterpriseId = string.Empty;
        private string m_DiagnosisCodeLibId = string.Empty;
        private System.Guid m_ProviderId = System.Guid.Empty;
        private bool m_isHccEnabled = false;
        /// <summary>
        /// Cache behind SelectedDiagnosis. It is built on first read and then returned as is, so a
        /// later change of selection does not alter it.
        /// </summary>
        private SelectedDiagnosisInfo m_SelectedDiagnosisInfo;
        private GalraNo.Shared.UserSecurity.IUserAccessToken m_UserAccessToken;
        /// <summary>
        /// Set at the end of Initialize's setup, so display-index changes made while columns are
        /// built and restored do not mark the layout as changed.
        /// </summary>
        private bool m_Initialized;
        /// <summary>
        /// Dirty flag for the grid layout. Menu toggles, the selector, Reset Columns and header
        /// drags set it; SaveUserPreferences writes only when it is true.
        /// </summary>
        private bool m_ColumnsChanged;
        private System.ComponentModel.IContainer components;
        private ToolStripMenuItem imagesToolStripMenuItem;
        private ToolStripMenuItem subjectToolStripMenuItem;
        private ToolStripMenuItem expandAllToolStripMenuItem;
        private ToolStripMenuItem collapseAllToolStripMenuItem;
        protected DataGridView icdMappingResults;
        protected GalraNo.Controls.MacControls.Button btnSelect;
        protected GalraNo.Controls.MacControls.Button btnCancel;
        protected Button btnViewPreferences;
        private DataGridViewImageColumn HccRxImage;
        private DataGridViewTextBoxColumn CommCoefficient;
        private DataGridViewTextBoxColumn InstCoefficient;
        private DataGridViewTextBoxColumn HCCID;
        private DataGridViewTextBoxColumn HCCDescription;
        private DataGridViewTextBoxColumn ICDDescription;
        private DataGridViewTextBoxColumn ICDCode;
        private DataGridViewTextBoxColumn ClinicalDescription;
        private DataGridViewTextBoxColumn RxHccInstCoefficient;
        private DataGridViewTextBoxColumn RxHccLiCoefficient;
        private DataGridViewTextBoxColumn RxHccLiGerCoefficient;
        private DataGridViewTextBoxColumn RxHccNliCoefficient;
        private DataGridViewTextBoxColumn RxHccNliGerCoefficient;
        private DataGridViewTextBoxColumn RxHCCID;
        private DataGridViewTextBoxColumn RxHCCDescription;
        private DataGridViewTextBoxColumn NgHccId;
        private DataGridViewTextBoxColumn NgRxHccId;
		private System.Windows.Forms.Label lblDescription;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label lblSnomed;
		private System.Windows.Forms.Label label1;

		#endregion

		#region Properties
		/// <summary>
		/// Snapshot of the selected row plus the SNOMED concept id and description passed to the
		/// constructor. The coefficient and GalraNo ID getters it calls read SelectedRows[0]
		/// directly, so it relies on a row being selected when it is first read.
		/// </summary>
		public SelectedDiagnosisInfo SelectedDiagnosis
		{
			get
			{
				// The snapshot is built only once; reading it again after the selection changes
				// returns the same values.
				if (m_SelectedDiagnosisInfo == null)
				{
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
                    m_SelectedDiagnosisInfo.SnomedConceptId = this.m_ConceptId;
                    m_SelectedDiagnosisInfo.SnomedFullySpecifiedName = this.m_SnomedDescription;
                }

				return m_SelectedDiagnosisInfo;
			}
		}

		public int NumResults
		{
			get { return m_NumResults; }
		}

		/// <summary>
		/// Text of the ClinicalDescription cell, which CreateRow fills from the TERM field. It
		/// returns an empty string when no row is selected.
		/// </summary>
		public string Description
		{
			get
			{
				string description = string.Empty;
				if(this.icdMappingResults.SelectedRows.Count > 0)
				{
					// A DBNull cell yields an empty string here, because DBNull.ToString returns
					// "".
					description = this.icdMappingResults.SelectedRows[0].Cells["ClinicalDescription"].Value.ToString();
				}
				return description;
			}
		}

		public string IcdCode
		{
			get
			{
				string icdCode = string.Empty;
				if(this.icdMappingResults.SelectedRows.Count > 0)
				{
					icdCode = this.icdMappingResults.SelectedRows[0].Cells["ICDCode"].Value.ToString();
				}
				return icdCode;
			}
		}

		/// <summary>
		/// Reads the same ICDCode cell as IcdCode, so both properties return the same text.
		/// </summary>
		public string DiagnosisCodeId
		{
			get
			{
				string diagnosisCodeId = string.Empty;
				if (this.icdMappingResults.SelectedRows.Count > 0)
				{
					diagnosisCodeId = this.icdMappingResults.SelectedRows[0].Cells["ICDCode"].Value.ToString();
				}
				return diagnosisCodeId;
			}
		}
        /// <summary>
        /// Gets the billing description of the selected row
        /// </summary>
        public string BillingDescription
        {
            // Billing text comes from the ICDDescription cell, which CreateRow fills from the
            // ICD_description field; the name lookup matches that column even though the casing
            // differs.
            get
            {
                string billingDescription = string.Empty;
                if (this.icdMappingResults.SelectedRows.Count > 0)
                {
                    billingDescription = this.icdMappingResults.SelectedRows[0].Cells["IcdDescription"].Value.ToString();
                }
                return billingDescription;
            }
        }
   
        public string HccCategoryId
		{
			get
			{
				string hccCategoryId = string.Empty;
				if(this.icdMappingResults.SelectedRows.Count > 0)
				{
					hccCategoryId = this.icdMappingResults.SelectedRows[0].Cells["HCCID"].Value.ToString();
				}
				return hccCategoryId;
			}
		}

		public string RxHccCategoryId
		{
			get
			{
				string rxHccCategoryId = string.Empty;
				if (this.icdMappingResults.SelectedRows.Count > 0)
				{
					rxHccCategoryId = this.icdMappingResults.SelectedRows[0].Cells["RxHCCID"].Value.ToString();
				}
				return rxHccCategoryId;
			}
		}

		public string HccCategoryDescription
		{
			get
			{
				string hccCategoryDescription = string.Empty;
				if (this.icdMappingResults.SelectedRows.Count > 0)
				{
					hccCategoryDescription = this.icdMappingResults.SelectedRows[0].Cells["HCCDescription"].Value.ToString();
				}
				return hccCategoryDescription;
			}
		}

		public string RxHccCategoryDescription
		{
			get
			{
				string rxHccCategoryDescription = string.Empty;
				if (this.icdMappingResults.SelectedRows.Count > 0)
				{
					rxHccCategoryDescription = this.icdMappingResults.SelectedRows[0].Cells["RxHCCDescription"].Value.ToString();
				}
				return rxHccCategoryDescription;
			}
		}

		/// <summary>
		/// The coefficient getters below go through ConvertNullableColumnValueToDouble, so a DBNull
		/// or unconvertible cell gives 0 rather than an error. They index SelectedRows[0] directly,
		/// so they need a selected row.
		/// </summary>
		private double HccCommCoefficient
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "CommCoefficient");
			}
		}
		private double HccInstCoefficient
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "InstCoefficient");
			}
		}
		private double RxHccInstCoefficientValue
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "RxHccInstCoefficient");
			}
		}
		private double RxHccLiCoefficientValue
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "RxHccLiCoefficient");
			}
		}
		private double RxHccLiGerCoefficientValue
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "RxHccLiGerCoefficient");
			}
		}
		private double RxHccNliCoefficientValue
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "RxHccNliCoefficient");
			}
		}
		private double RxHccNliGerCoefficientValue
		{
			get
			{
				return ConvertNullableColumnValueToDouble(this.icdMappingResults.SelectedRows[0], "RxHccNliGerCoefficient");
			}
		}

		/// <summary>
		/// A DBNull cell gives an empty string. Any other value is returned as its ToString text.
		/// </summary>
		private string NgHccIdValue
		{
			get
			{
				string ngHccId = string.Empty;
				if (this.icdMappingResults.SelectedRows[0].Cells["NgHccId"].Value != DBNull.Value)
				{
					ngHccId = this.icdMappingResults.SelectedRows[0].Cells["NgHccId"].Value.ToString();
				}
				return ngHccId;
			}
		}

		private string NgRxHccIdValue
		{
			get
			{
				string ngRxHccId = string.Empty;
				if (this.icdMappingResults.SelectedRows[0].Cells["NgRxHccId"].Value != DBNull.Value)
				{
					ngRxHccId = this.icdMappingResults.SelectedRows[0].Cells["NgRxHccId"].Value.ToString();
				}
				return ngRxHccId;
			}
		}
		#endregion

		#region Constructor
		/// <summary>
		/// Stores the query inputs for Initialize and SearchForMappedIcdCodes; no data is read
		/// here. Enter and Escape are bound to Select and Cancel through AcceptButton and
		/// CancelButton.
		/// </summary>
		public SnomedToIcdMappingDialog(System.DateTime encounterDate, string conceptId, string snomedDescription, int userId,
			string enterpriseId, string practiceId, string diagnosisCodeLibId, IUserAccessToken userAccessToken = null)
		{
			InitializeComponent();

			m_AvailableColumnNames = new List<DataGridViewColumn>();
			this.CancelButton = this.btnCancel;
			this.AcceptButton = this.btnSelect;
			m_EncounterDate = encounterDate;
			m_ConceptId = conceptId;
			m_SnomedDescription = snomedDescription;
			m_UserId = userId;
			m_EnterpriseId = enterpriseId;
			m_PracticeId = practiceId;
			m_DiagnosisCodeLibId = diagnosisCodeLibId;
			// With no token given, the shared SecurityHelper instance is used instead.
			m_UserAccessToken = userAccessToken == null ? SecurityHelper.Instance : userAccessToken;
		}

		/// <summary>
		/// Constructor used only for designer support.
		/// </summary>
		public SnomedToIcdMappingDialog()
		{
			InitializeComponent();
		}


		#endregion
		/// <summary>
		/// The order of steps matters. The HCC flag must be known before LoadUserPreferences,
		/// because SetupColumns uses it for the image column. SetupAvailableColumns must run after
		/// the columns are rebuilt, so its list refers to the columns now in the grid. The search
		/// comes last, so CreateRow fills the final column layout.
		/// </summary>
		public void Initialize()
		{
			// Select stays disabled until SelectionChanged sees a selected row, which happens once
			// the search selects the first result.
			this.btnSelect.Enabled = false;
			this.lblSnomed.Text = this.m_ConceptId;
			this.lblDescription.Text = this.m_SnomedDescription;

			PracticePreferencesDataAccess practicePreferencesDA = new PracticePreferencesDataAccess();
			// The practice preference decides whether the HCC/RxHCC indicator and coefficient
			// columns can appear at all.
			this.m_isHccEnabled = practicePreferencesDA.GetPracticePreference<bool>("risk_adjusted_diags_ind", this.m_PracticeId);
			LoadUserPreferences();
			SetupAvailableColumns();

			// When the flag is off, this block hides the HCC and RxHCC columns even if the
			// restored user layout had them visible. When the flag is on, the restored visibility
			// is kept.
			this.icdMappingResults.Columns["HccRxImage"].Visible = this.m_isHccEnabled;
			if (!this.m_isHccEnabled)
			{
				this.icdMappingResults.Columns["HCCID"].Visible = false;
				this.icdMappingResults.Columns["HCCDescription"].Visible = false;
				this.icdMappingResults.Columns["CommCoefficient"].Visible = false;
				this.icdMappingResults.Columns["InstCoefficient"].Visible = false;
				this.icdMappingResults.Columns["RxHccID"].Visible = false;
				this.icdMappingResults.Columns["RxHccDescription"].Visible = false;
				this.icdMappingResults.Columns["RxHccInstCoefficient"].Visible = false;
				this.icdMappingResults.Columns["RxHccLiCoefficient"].Visible = false;
				this.icdMappingResults.Columns["RxHccLiGerCoefficient"].Visible = false;
				this.icdMappingResults.Columns["RxHccNliCoefficient"].Visible = false;
				this.icdMappingResults.Columns["RxHccNliGerCoefficient"].Visible = false;
			}
			// Set before the search, so column changes from this point on are treated as user
			// changes.
			this.m_Initialized = true;
			SearchForMappedIcdCodes();
		}

		#region Control Event Handlers
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			try
			{
				this.Cursor = Cursors.WaitCursor;

			this.DialogResult = DialogResult.Cancel;

			SaveUserPreferences();

			this.Close();
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Returns OK only when a row is selected, otherwise Cancel. The layout is saved before
		/// Close in both cases.
		/// </summary>
		private void btnSelect_Click(object sender, System.EventArgs e)
		{
			try
			{
				this.Cursor = Cursors.WaitCursor;
			if (this.icdMappingResults.SelectedRows.Count > 0)
			{
				this.DialogResult = DialogResult.OK;
			}
			else
			{
				this.DialogResult = DialogResult.Cancel;				
			}

			// Saving before Close keeps the grid readable while SaveUserPreferences reads its
			// columns.
			SaveUserPreferences();

			this.Close();
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Handler for the title-bar close button inherited from the base form. It behaves the same
		/// as Cancel.
		/// </summary>
		private void btnClose_Click(object sender, EventArgs e)
		{
			try
			{
				this.Cursor = Cursors.WaitCursor;

			this.DialogResult = DialogResult.Cancel;

			SaveUserPreferences();

			this.Close();
			}
			finally
			{
				this.Cursor = Cursors.Default;
			}
		}
		#endregion

		#region Private Methods

		/// <summary>
		/// Replaces the grid rows with the results of the mapping command. Each DataRow becomes one
		/// grid row through CreateRow, the first row is selected, and the columns are sized to the
		/// content. Any exception ends the search with its message shown in a message box.
		/// </summary>
		private void SearchForMappedIcdCodes()
		{
			try
			{
				Cursor.Current = Cursors.WaitCursor;

				string sqlCommand = string.Empty;
				System.Collections.Generic.List<SmartParam> smartParams = new System.Collections.Generic.List<SmartParam>();

				// Old rows are cleared first, so a failed query leaves the grid empty rather than
				// showing stale results.
				this.icdMappingResults.Rows.Clear();

				sqlCommand = m_sDiagnosisSearch;
				smartParams.Add(new SmartParam("pi_concept_id", m_ConceptId));
				smartParams.Add(new SmartParam("pi_encounter_date", m_EncounterDate));
                smartParams.Add(new SmartParam("pi_user", m_UserId));
                smartParams.Add(new SmartParam("pi_diag_lib_id", m_DiagnosisCodeLibId));
                smartParams.Add(new SmartParam("pi_practice_id", m_PracticeId));

                // The client and the SmartDataTable are both disposed when the block ends, whether
                // or not it succeeds.
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					using (SmartDataTable sdt = new SmartDataTable(sqlCommand, client, smartParams.ToArray()))
					{
						try
						{
							this.icdMappingResults.SuspendLayout();
							List<DataGridViewRow> rows = new List<DataGridViewRow>();
							// Rows are collected first and added in one AddRange call, so the grid
							// is updated once rather than once per row.
							foreach (DataRow row in sdt.DataTable.Rows)
							{
								rows.Add(CreateRow(row));
							}
							this.icdMappingResults.Rows.AddRange(rows.ToArray());
							// The count is taken from the data table, so it includes any row that
							// CreateRow could not fill.
							m_NumResults = sdt.DataTable.Rows.Count;

							// Selecting row 0 raises SelectionChanged, which enables the Select
							// button. With no results, Select stays disabled.
							if (sdt.DataTable.Rows.Count > 0)
							{
								this.icdMappingResults.Rows[0].Selected = true;
							}

							// The last visible column is taken out of autosizing before
							// AutoResizeColumns runs, so it is measured like the others.
							DataGridViewColumn lastVisibleColumn = this.icdMappingResults.Columns.GetLastColumn(DataGridViewElementStates.Visible, DataGridViewElementStates.None);
							if (lastVisibleColumn != null)
							{
								lastVisibleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
							}

							this.icdMappingResults.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);

							// Column Autosizing does not work with "Fill"
							var totalVisibleColumnWidths = this.icdMappingResults.Columns.Cast<DataGridViewColumn>().Where(col => col.Visible).Select(col => col.Width).Sum();
							// If the sized columns do not fill the grid, the last visible column
							// is stretched over the gap. For example, with columns totalling 600
							// pixels in the 804-pixel grid, it grows by about the remaining 204.
							if(lastVisibleColumn != null && totalVisibleColumnWidths < this.icdMappingResults.Width)
							{
								// Setting Fill stretches the column, and switching back to None
								// keeps that width while leaving the column freely resizable.
								lastVisibleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
								lastVisibleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
							}
						}
						finally
						{
							this.icdMappingResults.ResumeLayout();
						}
					}
				}
				this.icdMappingResults.Focus();
			}
			catch (Exception e)
			{
				MessageBox.Show(e.Message);
			}
			finally
			{
				Cursor.Current = Cursors.Default;
			}
		}

		/// <summary>
		/// Handle Nullable Database Result Values
		/// </summary>
		/// <param name="row">Data Grid View Row</param>
		/// <param name="columnName">Column Name for this value</param>
		/// <returns>double value of the specified cell within the passed row</returns>
		private double ConvertNullableColumnValueToDouble(DataGridViewRow row, string columnName)
		{
			double columnValue = 0;

			if (row == null || string.IsNullOrEmpty(columnName))
			{
				return columnValue;
			}

			try
			{
				if (row.Cells[columnName].Value != DBNull.Value)
				{
					columnValue = Convert.ToDouble(row.Cells[columnName].Value);
				}
			}
			catch (Exception)
			{
				columnValue = 0;
			}

			return columnValue;
		}

		/// <summary>
		/// Lists the columns the user may show or hide, in menu order. The image column and the
		/// GalraNo ID columns are not in it.
		/// </summary>
		private void SetupAvailableColumns()
		{
			// Clearing first lets repeated calls rebuild the list without duplicates. Lookups use
			// the names that SetupColumns and LoadUserPreferences assign.
			this.m_AvailableColumnNames.Clear();

			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["ICDDescription"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["ICDCode"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["ClinicalDescription"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["HCCID"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["HCCDescription"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["CommCoefficient"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["InstCoefficient"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccID"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccDescription"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccInstCoefficient"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccLiCoefficient"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccLiGerCoefficient"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccNliCoefficient"]);
			this.m_AvailableColumnNames.Add(this.icdMappingResults.Columns["RxHccNliGerCoefficient"]);
		}

		/// <summary>
		/// Discards the designer's columns and recreates all 17 in a fixed collection order: image,
		/// HCC coefficients and IDs, billing description, ICD code, clinical description, the five
		/// RxHCC coefficients, RxHCC ID and description, then the two GalraNo IDs. CreateRow fills
		/// cells by this collection order, and LoadUserPreferences renames columns by it, so all
		/// three must be changed together.
		/// </summary>
		private void SetupColumns()
		{
			this.icdMappingResults.Columns.Clear();
			int displayIndexCount = 0;

			// The image column has an empty header, so the menu and the selector show it as
			// "HCC/RxHCC Indicator". It is visible only when HCC is enabled.
			DataGridViewImageColumn hccRxColumn = new DataGridViewImageColumn();
            hccRxColumn.HeaderText = "";
            hccRxColumn.Name = "HccRxImage";
            hccRxColumn.ReadOnly = true;

			hccRxColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
            hccRxColumn.Width = 17;
            hccRxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            hccRxColumn.Visible = m_isHccEnabled;
			hccRxColumn.DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns.Add(hccRxColumn);

			// Only ICD Code and Clinical Description start visible. Display indexes run 0 to 16 in
			// the same order the columns are added.
			AddColumn(this.icdMappingResults, "CommCoefficient", "HCC Community Coefficient", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "InstCoefficient", "HCC Institutional Coefficient", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "HCCID", "HCC ID", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "HCCDescription", "HCC Description", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "ICDDescription", "Billing Description", false, displayIndexCount++, 125);
			AddColumn(this.icdMappingResults, "ICDCode", "ICD Code", true, displayIndexCount++, 100);
			AddColumn(this.icdMappingResults, "ClinicalDescription", "Clinical Description", true, displayIndexCount++, 255);

			AddColumn(this.icdMappingResults, "RxHccInstCoefficient", "RxHCC Institutional Coefficient", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "RxHccLiCoefficient", "RxHCC Community Coefficient (<65 Low Income)", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "RxHccLiGerCoefficient", "RxHCC Community Coefficient (≥65 Low Income)", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "RxHccNliCoefficient", "RxHCC Community Coefficient (<65 Non-Low Income)", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "RxHccNliGerCoefficient", "RxHCC Community Coefficient (≥65 Non-Low Income)", false, displayIndexCount++);

			AddColumn(this.icdMappingResults, "RxHccId", "RxHCC ID", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "RxHccDescription", "RxHCC Description", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "NgHccId", "GalraNo HCC ID", false, displayIndexCount++);
			AddColumn(this.icdMappingResults, "NgRxHccId", "GalraNo RxHCC ID", false, displayIndexCount++);

			// Fill followed by None stretches Clinical Description over the free width once and
			// then freezes it at that width.
			this.icdMappingResults.Columns["ClinicalDescription"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			this.icdMappingResults.Columns["ClinicalDescription"].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;			
			// Sorting uses icdMappingResults_SortCompare, so ICD codes are ordered by their text.
			this.icdMappingResults.Sort(this.icdMappingResults.Columns["ICDCode"], ListSortDirection.Ascending);
		}

		/// <summary>
		/// Adds a text column and sets its visibility and display position. A width of 0 or less
		/// leaves the grid's default width in place.
		/// </summary>
		private void AddColumn(DataGridView grid, string columnName, string headerText, bool isVisible, int displayIndex, int width = 0)
		{
			grid.Columns.Add(columnName, headerText);
			grid.Columns[columnName].Visible = isVisible;
			grid.Columns[columnName].DisplayIndex = displayIndex;

			if (width > 0)
			{
				grid.Columns[columnName].Width = width;
			}
		}
		/// <summary>
		/// Restores the default layout in place, without rebuilding columns: the same display order
		/// and widths as SetupColumns, with only ICD Code and Clinical Description visible, and the
		/// image column visible when HCC is enabled. For example, ICD Code gets display index 6 and
		/// width 100.
		/// </summary>
		private void ResetColumns()
		{
			int displayIndexCount = 0;
			this.icdMappingResults.Columns["HccRxImage"].Visible = this.m_isHccEnabled;
			this.icdMappingResults.Columns["HccRxImage"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["CommCoefficient"].Visible = false;
			this.icdMappingResults.Columns["CommCoefficient"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["InstCoefficient"].Visible = false;
			this.icdMappingResults.Columns["InstCoefficient"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["HCCID"].Visible = false;
			this.icdMappingResults.Columns["HCCID"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["HCCDescription"].Visible = false;
			this.icdMappingResults.Columns["HCCDescription"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["ICDDescription"].Visible = false;
			this.icdMappingResults.Columns["ICDDescription"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["ICDDescription"].Width = 125;
			this.icdMappingResults.Columns["ICDCode"].Visible = true;
			this.icdMappingResults.Columns["ICDCode"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["ICDCode"].Width = 100;
			this.icdMappingResults.Columns["ClinicalDescription"].Visible = true;
			this.icdMappingResults.Columns["ClinicalDescription"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["ClinicalDescription"].Width = 255;

			this.icdMappingResults.Columns["RxHccInstCoefficient"].Visible = false;
			this.icdMappingResults.Columns["RxHccInstCoefficient"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["RxHccLiCoefficient"].Visible = false;
			this.icdMappingResults.Columns["RxHccLiCoefficient"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["RxHccLiGerCoefficient"].Visible = false;
			this.icdMappingResults.Columns["RxHccLiGerCoefficient"].DisplayIndex = displayIndexCount++;
			this.icdMappingResults.Columns["RxHccNliCoefficient"].Visible = false;

			this.icdMappingResults.Columns["RxHccNliCoefficient"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["RxHccNliGerCoefficient"].Visible = false;
			this.icdMappingResults.Columns["RxHccNliGerCoefficient"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["RxHCCID"].Visible = false;
			this.icdMappingResults.Columns["RxHCCID"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["RxHCCDescription"].Visible = false;
			this.icdMappingResults.Columns["RxHCCDescription"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["NgHccId"].Visible = false;
			this.icdMappingResults.Columns["NgHccId"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["NgRxHccId"].Visible = false;
			this.icdMappingResults.Columns["NgRxHccId"].DisplayIndex = displayIndexCount++;

			this.icdMappingResults.Columns["ClinicalDescription"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
			this.icdMappingResults.Columns["ClinicalDescription"].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
			this.icdMappingResults.Sort(this.icdMappingResults.Columns["ICDCode"], ListSortDirection.Ascending);
			// Marking the layout as changed makes the next close save these defaults over the
			// stored preference.
			m_ColumnsChanged = true;
		}

		/// <summary>
		/// Builds one grid row from a query row. The cell values are passed positionally and must
		/// follow the column collection order set up by SetupColumns. If anything throws, the error
		/// is shown and the row is still returned, with whatever cells were created.
		/// </summary>
		private DataGridViewRow CreateRow(DataRow row)
		{
			DataGridViewRow dgRow = new DataGridViewRow();
			try
			{
                // A blank 16x16 bitmap is kept when the row has neither an HCC_ID nor an RxHCC_ID.
                Bitmap iconImage = new Bitmap(16, 16);

                bool isHCC = (row["HCC_ID"].ToString() != string.Empty);
				bool isRxHCC = (row["RxHCC_ID"].ToString() != string.Empty);

                if (isHCC == true && isRxHCC == false)
                {
					iconImage = Properties.Resources.HCCIcon;
				}
				if (isHCC == false && isRxHCC == true)
				{
					iconImage = Properties.Resources.RXHCCIcon;
				}

				if (isHCC == true && isRxHCC == true)
				{
					iconImage = Properties.Resources.HCC_RxHCCIcon;
				}

                // The query fields map to the columns in this order. TERM fills Clinical
                // Description and ICD_description fills the billing text. The four RxHCC community
                // coefficients come from LowIncome_under65, LowIncome_over65, Under65 and Over65.
                dgRow.CreateCells(icdMappingResults,
					iconImage, 
					row["comm_coefficient"],
					row["hcc_inst_coefficient"],
					row["HCC_ID"],
					row["HCC_Description"],
					row["ICD_description"],
					row["ICD"], 
					row["TERM"],
					row["RxHCC_inst_coefficient"],
					row["LowIncome_under65"],
					row["LowIncome_over65"],
					row["Under65"],
					row["Over65"],
					row["RxHCC_ID"],
					row["RxHCC_Description"],
					row["NGHCC_ID"],
					row["NGRxHCC_ID"]);
			}
			catch (Exception ex)
			{
				CatchHandler(ex);
			}
			return dgRow;
		}

		/// <summary>
		/// Persists the grid's layout as a UI preference for this user, enterprise and practice,
		/// but only when the layout changed during this session. Errors are shown, not rethrown, so
		/// closing the dialog goes ahead.
		/// </summary>
		private void SaveUserPreferences()
		{
			try
			{
				if (m_ColumnsChanged)
				{
					var preference = new UIPreference(m_UserId, m_EnterpriseId, m_PracticeId);

					if (this.icdMappingResults != null)
					{
						// The grid's parent name is used as the key. The grid is added directly to
						// this form, so that name is the form's Name.
						preference.AddDataGridViewComponent(this.icdMappingResults.Parent.Name, this.icdMappingResults);
					}
					preference.Save();
				}
			}
			catch (Exception ex)
			{
				CatchHandler(ex);
			}
		}

		/// <summary>
		/// Rebuilds the columns with SetupColumns, then applies the stored grid settings. Errors
		/// are shown and the freshly built default columns remain.
		/// </summary>
		private void LoadUserPreferences()
		{
			try
			{
				var preferences = new UserPreferenceComponent();

				SetupColumns();

				if (UIPreference.LoadAllControlSettings(this.icdMappingResults, m_UserId, m_EnterpriseId, m_PracticeId, preferences))
				{
					// After a successful load, the columns are renamed by position so the name
					// lookups elsewhere find them. This works only while the collection order
					// matches SetupColumns. The three main widths are then set back to fixed
					// values.
					int columnIndexCount = 0;
					this.icdMappingResults.Columns[columnIndexCount++].Name = "HccRxImage";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "CommCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "InstCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "HCCID";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "HCCDescription";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "ICDDescription";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "ICDCode";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "ClinicalDescription";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHccInstCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHccLiCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHccLiGerCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHccNliCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHccNliGerCoefficient";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHCCID";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "RxHCCDescription";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "NgHccId";
					this.icdMappingResults.Columns[columnIndexCount++].Name = "NgRxHccId";
					this.icdMappingResults.Columns["ICDDescription"].Width = 125;
					this.icdMappingResults.Columns["ICDCode"].Width = 100;
					this.icdMappingResults.Columns["ClinicalDescription"].Width = 255;
				}
			}
			catch (Exception ex)
			{
				CatchHandler(ex);
			}
		}

		/// <summary>
		/// Opens the column selector form with header texts as the choices, then applies the
		/// result. Visibility is set from membership in the chosen list, and display order from its
		/// positions. The only call in this class passes no arguments, so no column is required.
		/// </summary>
		private void ShowColumnSelector(string requiredField = "", int requiredFieldIndex = -1)
		{
			try
			{
				var dataGridViewPreferencesForm = new DataGridViewPreferencesForm();
				// An empty header is listed under the name "HCC/RxHCC Indicator", so the image
				// column can be named in the choices.
				List<string> m_availableColumns = m_AvailableColumnNames.Select(col => !string.IsNullOrEmpty(col.HeaderText) ? col.HeaderText : "HCC/RxHCC Indicator").ToList();

				List<string> selectedColumns = (from col in this.icdMappingResults.Columns.Cast<DataGridViewColumn>()
				                                where col.Visible
				                                orderby col.DisplayIndex
				                                select !string.IsNullOrEmpty(col.HeaderText) ? col.HeaderText : "HCC/RxHCC Indicator").ToList();

				List<string> requiredFields = new List<string>();
				if (!string.IsNullOrEmpty(requiredField))
				{
					if (!m_availableColumns.Contains(requiredField))
					{
						m_availableColumns.Add(requiredField);
					}
					requiredFields.Add(requiredField);
				}
				dataGridViewPreferencesForm.RequireAtLeastOne = requiredFields.ToArray();

				// With HCC disabled, any header starting with HCC or RxHCC, in any case, is
				// removed from both lists. That includes the indicator name.
				if (!this.m_isHccEnabled)
				{
					m_availableColumns = m_availableColumns.Where(col => !col.ToUpper().StartsWith("HCC") && !col.ToUpper().StartsWith("RXHCC")).ToList();
					selectedColumns = selectedColumns.Where(col => !col.ToUpper().StartsWith("HCC") && !col.ToUpper().StartsWith("RXHCC")).ToList();
				}

				dataGridViewPreferencesForm.AvailableColumns = m_availableColumns.ToArray();
				dataGridViewPreferencesForm.SelectedColumns = selectedColumns.ToArray();

				if (dataGridViewPreferencesForm.ShowDialog() == DialogResult.OK)
				{
					// The map is keyed by header text. This relies on every header being distinct,
					// and on only the image column having an empty header.
					var closedColumns = new Dictionary<string, DataGridViewColumn>();

					// Show/Hide Columns
					string[] chosenColumns = dataGridViewPreferencesForm.SelectedColumns;
					foreach (DataGridViewColumn column in this.icdMappingResults.Columns)
					{
						if (!string.IsNullOrEmpty(column.HeaderText))
						{
							column.Visible = chosenColumns.Contains(column.HeaderText);
							closedColumns.Add(column.HeaderText, column);
						}
						else
						{
							column.Visible = chosenColumns.Contains("HCC/RxHCC Indicator");
							closedColumns.Add("HCC/RxHCC Indicator", column);
						}
					}

					// Adjust to match order 
					for (int columnIndexCounter = 0; columnIndexCounter < chosenColumns.Length; columnIndexCounter++)
					{
						// Chosen names become display indexes 0, 1, 2 and so on. For example,
						// choosing ICD Code then Clinical Description puts ICD Code at index 0 and
						// Clinical Description at 1.
						closedColumns[chosenColumns[columnIndexCounter]].DisplayIndex = columnIndexCounter;
					}

					this.m_ColumnsChanged = true;
				}
			}
			catch (Exception ex)
			{
				CatchHandler(ex);
			}
		}

		/// <summary>
		/// Opens the same column menu as a right-click on a header, anchored to the preferences
		/// button.
		/// </summary>
		private void btnViewPreferences_Click(object sender, System.EventArgs e)
		{
			ShowConfigMenu(this.btnViewPreferences);
		}

		/// <summary>
		/// A new menu is built on every call, so check marks always reflect the current column
		/// visibility.
		/// </summary>
		private void ShowConfigMenu(Control ctrl)
		{
			try
			{
				ContextMenuStrip menuStrip = new ContextMenuStrip();

				SetupAvailableColumnsMenu(ref menuStrip);

				// The menu opens at the cursor position, converted to the control's coordinates.
				Point localMousePosition = ctrl.PointToClient(Cursor.Position);

				menuStrip.Show(ctrl, localMousePosition);
			}
			catch (Exception ex)
			{
				CatchHandler(ex);
			}
		}

		/// <summary>
		/// Fills the menu with a custom-selection item, one checkable item per offered column, and
		/// a reset item. Ordinary column items carry their column in Tag and have no Name, which is
		/// how OnColumnMenuItemClicked tells them apart from the three named items.
		/// </summary>
		private void SetupAvailableColumnsMenu(ref ContextMenuStrip menuStrip)
		{
			try
			{
				//user config for column headers
				menuStrip.Items.Add(new ToolStripMenuItem("Set Columns to Display", null, OnColumnMenuItemClicked, "_custom"));

				menuStrip.Items.Add(new ToolStripSeparator());

				foreach (DataGridViewColumn col in this.m_AvailableColumnNames)
				{
					// The GalraNo ID columns are never offered in this menu.
					if (col.HeaderText.StartsWith("GalraNo"))
					{
						continue;
					}

					// With HCC disabled, HCC and RxHCC columns are left out, as in the selector.
					if (!this.m_isHccEnabled && (col.HeaderText.StartsWith("HCC") || col.HeaderText.StartsWith("RxHCC")))
					{
						continue;
					}
					// The four RxHCC community coefficient columns share one menu item. It is
					// checked from the under-65 low-income column, and the other three are
					// skipped.
					switch (col.Name)
					{
						case "RxHccLiGerCoefficient":
						case "RxHccNliCoefficient":
						case "RxHccNliGerCoefficient":
							continue;
						case "RxHccLiCoefficient": // This column we want, but we exclude the actual column
							ToolStripMenuItem itemRxHccLiCoefficient = new ToolStripMenuItem("RxHCC Community Coefficient", null, OnColumnMenuItemClicked, "_rxHccCommCoefficient");
							itemRxHccLiCoefficient.Checked = col.Visible;
							itemRxHccLiCoefficient.Tag = col;
							menuStrip.Items.Add(itemRxHccLiCoefficient);
							continue;
					}

					// An item with an empty header is offered only when HCC is enabled. Otherwise
					// it is skipped.
					ToolStripMenuItem itemColumn = null;
					if (!string.IsNullOrEmpty(col.HeaderText))
					{
						itemColumn = new ToolStripMenuItem(col.HeaderText, null, OnColumnMenuItemClicked);
					}
					else if (this.m_isHccEnabled)
					{
						itemColumn = new ToolStripMenuItem("HCC/RxHCC Indicator", null, OnColumnMenuItemClicked);
					}

					if (itemColumn != null)
					{
						itemColumn.Checked = col.Visible;
						itemColumn.Tag = col;
						menuStrip.Items.Add(itemColumn);
					}
				}

				menuStrip.Items.Add(new ToolStripSeparator());

				menuStrip.Items.Add(new ToolStripMenuItem("Reset Columns", null, OnColumnMenuItemClicked, "_resetColumns"));
			}
			catch (Exception ex)
			{
				CatchHandler(ex);
			}
		}

		/// <summary>
		/// Dispatches on the item's Name: reset, the shared RxHCC community toggle, or the custom
		/// selector. Any other item toggles the column held in its Tag. Errors are logged rather
		/// than shown.
		/// </summary>
		private void OnColumnMenuItemClicked(object sender, EventArgs e)
		{
			try
			{
				ToolStripMenuItem item = (sender as ToolStripMenuItem);

				if (item.Name == "_resetColumns")
				{
					ResetColumns();
					return;
				}

				// Each of the four community coefficient columns has its visibility flipped here.
				if (item.Name == "_rxHccCommCoefficient")
				{
					this.icdMappingResults.Columns["RxHccLiCoefficient"].Visible = !this.icdMappingResults.Columns["RxHccLiCoefficient"].Visible;
					this.icdMappingResults.Columns["RxHccLiGerCoefficient"].Visible = !this.icdMappingResults.Columns["RxHccLiGerCoefficient"].Visible;
					this.icdMappingResults.Columns["RxHccNliCoefficient"].Visible = !this.icdMappingResults.Columns["RxHccNliCoefficient"].Visible;
					this.icdMappingResults.Columns["RxHccNliGerCoefficient"].Visible = !this.icdMappingResults.Columns["RxHccNliGerCoefficient"].Visible;
					this.m_ColumnsChanged = true;
					return;
				}

				if (item.Name == "_custom")
				{
					ShowColumnSelector();
					return;
				}

				// The menu's own separators and named items never reach this branch with a Tag, so
				// this branch only handles single-column toggles.
				if (item.Tag != null)
				{
					var availableColumns = from availableColumn in this.m_AvailableColumnNames.AsQueryable()
					                       where availableColumn.Visible == true
					                       select availableColumn;

					DataGridViewColumn column = item.Tag as DataGridViewColumn;
					// Hiding the last visible offered column is refused. For example, if only ICD
					// Code is visible, clicking it does nothing, while clicking a hidden column
					// still shows it.
					if (availableColumns.ToList().Count > 1 || !availableColumns.ToList().Contains(column))
					{
						column.Visible = !column.Visible;
					}
					// The flag is set even when the toggle was refused, so the layout is saved on
					// close either way.
					this.m_ColumnsChanged = true;
				}
			}
			catch (Exception eEx)
			{
				Logger.Error("Error handling configuration menu click", eEx.Message);
			}
		}

		#endregion

		#region DataGridView
		/// <summary>
		/// Only the right mouse button opens the column menu. Other clicks fall through to the
		/// grid's own header handling, such as sorting.
		/// </summary>
		private void icdMappingResults_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
		{
			try
			{
				if (e.Button == MouseButtons.Right)
				{
					ShowConfigMenu(this.icdMappingResults);
					return;
				}
			}
			catch (Exception ex)
			{
				Logger.Error("Error showing configuration context menu", ex.Message);
			}
		}

		/// <summary>
		/// Keeps Select enabled only while a row is selected, so the OK path always has a row to
		/// read.
		/// </summary>
		private void icdMappingResults_SelectionChanged(object sender, EventArgs e)
		{
			this.btnSelect.Enabled = this.icdMappingResults.SelectedRows.Count > 0;
		}

		/// <summary>
		/// Return in the grid acts like pressing Select.
		/// </summary>
		private void icdMappingResults_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Return)
			{
				// Suppressing the key stops the grid from also moving the selection to the next
				// row.
				e.SuppressKeyPress = true;
				this.AcceptButton.PerformClick();
			}
		}

		/// <summary>
		/// A left double-click on a data row selects it. Header clicks have a row index of -1 and
		/// are ignored.
		/// </summary>
		private void icdMappingResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
		{
			if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
			{
				this.btnSelect.PerformClick();
			}
		}

		private void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
		{
			if (this.icdMappingResults.SelectedRows.Count != 1)
			{
				e.Cancel = true;
			}
		}

		/// <summary>
		/// Cells are compared by their ToString text, with null treated as empty. Numbers therefore
		/// sort as text: for example, "10" comes before "9".
		/// </summary>
		private void icdMappingResults_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
		{
			string cellV1 = (e.CellValue1 != null) ? e.CellValue1.ToString() : string.Empty;
			string cellV2 = (e.CellValue2 != null) ? e.CellValue2.ToString() : string.Empty;

			e.SortResult = string.Compare(cellV1, cellV2);
			e.Handled = true;
		}

		/// <summary>
		/// Raised on display-index changes, including when the user drags headers. Only changes
		/// after Initialize's setup mark the layout dirty.
		/// </summary>
		private void icdMappingResults_ColumnChanged(object sender, DataGridViewColumnEventArgs e)
		{
			if (this.m_Initialized)
			{
				this.m_ColumnsChanged = true;
			}
		}

		/// <summary>
		/// Repeats the sizing pass from the search once the form is on screen, against the grid's
		/// displayed width. The last visible column is stretched to close any gap.
		/// </summary>
		private void SnomedToIcdMappingDialog_Shown(object sender, EventArgs e)
		{
			try
			{
				DataGridViewColumn lastVisibleColumn = this.icdMappingResults.Columns.GetLastColumn(
					DataGridViewElementStates.Visible, DataGridViewElementStates.None);
				if (lastVisibleColumn != null)
				{
					lastVisibleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
				}

				this.icdMappingResults.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells);

				// Column Autosizing does not work with "Fill"
				var totalVisibleColumnWidths =
					this.icdMappingResults.Columns.Cast<DataGridViewColumn>()
					    .Where(col => col.Visible)
					    .Select(col => col.Width)
					    .Sum();
				if (totalVisibleColumnWidths < this.icdMappingResults.Width)
				{
					if (lastVisibleColumn != null)
					{
						lastVisibleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
						lastVisibleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
					}
				}
			}
			catch (Exception eEx)
			{
				this.CatchHandler(eEx);
			}
		}
		#endregion
		
        /// <summary>
        /// Saves the cross reference between a SNOMED concept and the selected ICD code
        /// </summary>
        /// <param name="snomend_concept_id">SNOMED concept id</param>
        /// <param name="info">Selected diagnosis</param>
        public void AddSnomedToIcdXRef(string snomend_concept_id, SelectedDiagnosisInfo info)
        {

            // Stores the pair of concept id and the info's IcdCode and Description. A failure is
            // reported in a message box and is not rethrown.
            try
            {
                SnomedDataAccess m_DataAccess = new SnomedDataAccess();
                m_DataAccess.AddSnomedToIcdXRef(snomend_concept_id, info.IcdCode, info.Description);
            }
            catch (Exception ex)
            {
                this.CatchHandler(ex);
            }       
        }

		/// <summary>
		/// Shows the exception message in a message box, prefixed by the calling method's type and
		/// name. GetFrame(1) is the method that called this handler; for example, a call from
		/// CreateRow names CreateRow.
		/// </summary>
		private void CatchHandler(System.Exception eEx)
		{
			//make all exceptions generic so as to not confuse the hospital admin
			//it would contain some information about the context if the exceptioin occurred
			string sContext = string.Empty;
			StackTrace fctStackTrace = new StackTrace();

			if (fctStackTrace.FrameCount >= 1 && fctStackTrace.GetFrame(1) != null)
			{
				MethodBase sender = fctStackTrace.GetFrame(1).GetMethod();
				sContext = "Namespace: " + sender.DeclaringType.FullName + "\nFuntion: " + sender.Name;
			}

			if (eEx == null)
			{
				MessageBox.Show(sContext + ": No Message");
			}
			else
			{
				string modMessage = eEx.Message;

				MessageBox.Show(sContext + "\n" + modMessage);
			}
		}

		/// <summary>
		/// The designer's components container, if any, is disposed along with the form.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			base.Dispose (disposing);
			if (disposing && (components != null))
			{
				components.Dispose();
			}
		}

		/// <summary>
		/// Designer layout. The grid columns created here are replaced when Initialize calls
		/// SetupColumns. The grid event handlers and the Shown handler wired here stay in effect.
		/// labelResize and btnClose are not declared in this class and come from the base form.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SnomedToIcdMappingDialog));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            this.imagesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.subjectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.expandAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.collapseAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.btnViewPreferences = new System.Windows.Forms.Button();
            this.btnCancel = new GalraNo.Controls.MacControls.Button();
            this.btnSelect = new GalraNo.Controls.MacControls.Button();
            this.icdMappingResults = new System.Windows.Forms.DataGridView();
            this.HccRxImage = new System.Windows.Forms.DataGridViewImageColumn();
            this.CommCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.InstCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.HCCID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.HCCDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ICDDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ICDCode = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ClinicalDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHccInstCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHccLiCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHccLiGerCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHccNliCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHccNliGerCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHCCID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RxHCCDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.NgHccId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.NgRxHccId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lblDescription = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblSnomed = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.icdMappingResults)).BeginInit();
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
            // btnViewPreferences
            // 
            this.btnViewPreferences.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnViewPreferences.BackColor = System.Drawing.Color.Transparent;
            this.btnViewPreferences.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnViewPreferences.BackgroundImage")));
            this.btnViewPreferences.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.btnViewPreferences.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnViewPreferences.Location = new System.Drawing.Point(12, 399);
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
            this.btnCancel.Location = new System.Drawing.Point(730, 395);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(85, 22);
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
            this.btnSelect.Location = new System.Drawing.Point(639, 395);
            this.btnSelect.Name = "btnSelect";
            this.btnSelect.Size = new System.Drawing.Size(85, 22);
            this.btnSelect.TabIndex = 0;
            this.btnSelect.Text = "Select";
            this.btnSelect.Click += new System.EventHandler(this.btnSelect_Click);
            // 
            // icdMappingResults
            // 
            this.icdMappingResults.AllowUserToAddRows = false;
            this.icdMappingResults.AllowUserToDeleteRows = false;
            this.icdMappingResults.AllowUserToOrderColumns = true;
            dataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(233)))), ((int)(((byte)(241)))));
            this.icdMappingResults.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle10;
            this.icdMappingResults.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.icdMappingResults.BackgroundColor = System.Drawing.Color.White;
            this.icdMappingResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.icdMappingResults.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.HccRxImage,
            this.CommCoefficient,
            this.InstCoefficient,
            this.HCCID,
            this.HCCDescription,
            this.ICDDescription,
            this.ICDCode,
            this.ClinicalDescription,
            this.RxHccInstCoefficient,
            this.RxHccLiCoefficient,
            this.RxHccLiGerCoefficient,
            this.RxHccNliCoefficient,
            this.RxHccNliGerCoefficient,
            this.RxHCCID,
            this.RxHCCDescription,
            this.NgHccId,
            this.NgRxHccId});
            this.icdMappingResults.GridColor = System.Drawing.SystemColors.Control;
            this.icdMappingResults.Location = new System.Drawing.Point(12, 67);
            this.icdMappingResults.MultiSelect = false;
            this.icdMappingResults.Name = "icdMappingResults";
            this.icdMappingResults.ReadOnly = true;
            this.icdMappingResults.RowHeadersVisible = false;
            this.icdMappingResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.icdMappingResults.Size = new System.Drawing.Size(804, 322);
            this.icdMappingResults.TabIndex = 0;
            this.icdMappingResults.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.icdMappingResults_CellMouseDoubleClick);
            this.icdMappingResults.ColumnDisplayIndexChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.icdMappingResults_ColumnChanged);
            this.icdMappingResults.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.icdMappingResults_ColumnHeaderMouseClick);
            this.icdMappingResults.SelectionChanged += new System.EventHandler(this.icdMappingResults_SelectionChanged);
            this.icdMappingResults.SortCompare += new System.Windows.Forms.DataGridViewSortCompareEventHandler(this.icdMappingResults_SortCompare);
            this.icdMappingResults.KeyDown += new System.Windows.Forms.KeyEventHandler(this.icdMappingResults_KeyDown);
            // 
            // HccRxImage
            // 
            this.HccRxImage.HeaderText = "";
            this.HccRxImage.MinimumWidth = 17;
            this.HccRxImage.Name = "HccRxImage";
            this.HccRxImage.ReadOnly = true;
            this.HccRxImage.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.HccRxImage.Visible = false;
            // 
            // CommCoefficient
            // 
            this.CommCoefficient.HeaderText = "HCC Community Coefficient";
            this.CommCoefficient.Name = "CommCoefficient";
            this.CommCoefficient.ReadOnly = true;
            this.CommCoefficient.Visible = false;
            // 
            // InstCoefficient
            // 
            this.InstCoefficient.HeaderText = "HCC Institutional Coefficient";
            this.InstCoefficient.Name = "InstCoefficient";
            this.InstCoefficient.ReadOnly = true;
            this.InstCoefficient.Visible = false;
            // 
            // HCCID
            // 
            this.HCCID.HeaderText = "HCC ID";
            this.HCCID.Name = "HCCID";
            this.HCCID.ReadOnly = true;
            this.HCCID.Visible = false;
            // 
            // HCCDescription
            // 
            this.HCCDescription.HeaderText = "HCC Description";
            this.HCCDescription.Name = "HCCDescription";
            this.HCCDescription.ReadOnly = true;
            this.HCCDescription.Visible = false;
            // 
            // ICDDescription
            // 
            this.ICDDescription.HeaderText = "Billing Description";
            this.ICDDescription.Name = "ICDDescription";
            this.ICDDescription.ReadOnly = true;
            this.ICDDescription.Visible = false;
            // 
            // ICDCode
            // 
            this.ICDCode.HeaderText = "ICD Code";
            this.ICDCode.Name = "ICDCode";
            this.ICDCode.ReadOnly = true;
            this.ICDCode.Visible = false;
            // 
            // ClinicalDescription
            // 
            this.ClinicalDescription.HeaderText = "Clinical Description";
            this.ClinicalDescription.Name = "ClinicalDescription";
            this.ClinicalDescription.ReadOnly = true;
            this.ClinicalDescription.Visible = false;
            // 
            // RxHccInstCoefficient
            // 
            this.RxHccInstCoefficient.HeaderText = "RxHCC Institutional Coefficient";
            this.RxHccInstCoefficient.Name = "RxHccInstCoefficient";
            this.RxHccInstCoefficient.ReadOnly = true;
            this.RxHccInstCoefficient.Visible = false;
            // 
            // RxHccLiCoefficient
            // 
            this.RxHccLiCoefficient.HeaderText = "RxHCC Community Coefficient (<65 Low Income)";
            this.RxHccLiCoefficient.Name = "RxHccLiCoefficient";
            this.RxHccLiCoefficient.ReadOnly = true;
            this.RxHccLiCoefficient.Visible = false;
            // 
            // RxHccLiGerCoefficient
            // 
            this.RxHccLiGerCoefficient.HeaderText = "RxHCC Community Coefficient (≥65 Low Income)";
            this.RxHccLiGerCoefficient.Name = "RxHccLiGerCoefficient";
            this.RxHccLiGerCoefficient.ReadOnly = true;
            this.RxHccLiGerCoefficient.Visible = false;
            // 
            // RxHccNliCoefficient
            // 
            this.RxHccNliCoefficient.HeaderText = "RxHCC Community Coefficient (<65 Non-Low Income)";
            this.RxHccNliCoefficient.Name = "RxHccNliCoefficient";
            this.RxHccNliCoefficient.ReadOnly = true;
            this.RxHccNliCoefficient.Visible = false;
            // 
            // RxHccNliGerCoefficient
            // 
            this.RxHccNliGerCoefficient.HeaderText = "RxHCC Community Coefficient (≥65 Non-Low Income)";
            this.RxHccNliGerCoefficient.Name = "RxHccNliGerCoefficient";
            this.RxHccNliGerCoefficient.ReadOnly = true;
            this.RxHccNliGerCoefficient.Visible = false;
            // 
            // RxHCCID
            // 
            this.RxHCCID.HeaderText = "RxHCCID";
            this.RxHCCID.Name = "RxHCCID";
            this.RxHCCID.ReadOnly = true;
            this.RxHCCID.Visible = false;
            // 
            // RxHCCDescription
            // 
            this.RxHCCDescription.HeaderText = "RxHCCDescription";
            this.RxHCCDescription.Name = "RxHCCDescription";
            this.RxHCCDescription.ReadOnly = true;
            this.RxHCCDescription.Visible = false;
            // 
            // NgHccId
            // 
            this.NgHccId.HeaderText = "GalraNo HCC ID";
            this.NgHccId.Name = "NgHccId";
            this.NgHccId.ReadOnly = true;
            this.NgHccId.Visible = false;
            // 
            // NgRxHccId
            // 
            this.NgRxHccId.HeaderText = "GalraNo RxHCC ID";
            this.NgRxHccId.Name = "NgRxHccId";
            this.NgRxHccId.ReadOnly = true;
            this.NgRxHccId.Visible = false;
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSize = true;
            this.lblDescription.Location = new System.Drawing.Point(137, 44);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(31, 13);
            this.lblDescription.TabIndex = 11;
            this.lblDescription.Text = "Desc";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 44);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(119, 13);
            this.label2.TabIndex = 10;
            this.label2.Text = "SNOMED Description:";
            // 
            // lblSnomed
            // 
            this.lblSnomed.AutoSize = true;
            this.lblSnomed.Location = new System.Drawing.Point(137, 31);
            this.lblSnomed.Name = "lblSnomed";
            this.lblSnomed.Size = new System.Drawing.Size(60, 13);
            this.lblSnomed.TabIndex = 9;
            this.lblSnomed.Text = "ConceptId";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 31);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(117, 13);
            this.label1.TabIndex = 8;
            this.label1.Text = "SNOMED Concept ID:";
            // 
            // SnomedToIcdMappingDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(828, 429);
            this.ControlBox = false;
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.lblSnomed);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.icdMappingResults);
            this.Controls.Add(this.btnViewPreferences);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnSelect);
            this.CornerRadius = 15;
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MinimumSize = new System.Drawing.Size(375, 250);
            this.Name = "SnomedToIcdMappingDialog";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.Text = "Select Mapped ICD Code";
            this.TitleBarHeight = 30;
            this.Shown += new System.EventHandler(this.SnomedToIcdMappingDialog_Shown);
            this.Controls.SetChildIndex(this.btnSelect, 0);
            this.Controls.SetChildIndex(this.btnCancel, 0);
            this.Controls.SetChildIndex(this.btnViewPreferences, 0);
            this.Controls.SetChildIndex(this.btnClose, 0);
            this.Controls.SetChildIndex(this.labelResize, 0);
            this.Controls.SetChildIndex(this.icdMappingResults, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.lblSnomed, 0);
            this.Controls.SetChildIndex(this.label2, 0);
            this.Controls.SetChildIndex(this.lblDescription, 0);
            ((System.ComponentModel.ISupportInitialize)(this.icdMappingResults)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
	}
#endregion
}
