/*
 * Runs a modal provider lookup in which the user types partial contact and address values and
 * presses Search, or Enter, since cmdSearch is the AcceptButton. The search mode given to the
 * constructor picks one of five query routines, and the rows they return are capped by a
 * configured row limit. The SQL-based modes build a WHERE clause straight from the text boxes,
 * while the supervisor and rendering modes pass a ProviderData criteria object to
 * ProviderDbHelper. Every mode writes list rows in the same sub-item order, which the selection
 * code reads back by index. Clicking a row copies it into the boxes, and OK or a double-click
 * turns the selected rows into SearchResult objects that the caller reads through SearchResults
 * after the dialog closes.
 */
using System;
using System.Windows.Forms;
using System.Data;

using GalraNo.Erx;
using GalraNo.DataAccess;

using GalraNo.Controls;
using GalraNo.Controls.Grids;

using GalraNo.Core;
using GalraNo.Data;

using System.Drawing;
using System.ComponentModel;
using System.Collections.Generic;

using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data;

namespace GalraNo.Dialogs {
	/// <summary>
	/// ProviderSearch - provides UI to find GalraNo providers from provider_mstr (NOT Ref_Provider). Individuals'
	/// info are populated in their respective fields while enterprise info is populated
	/// on the left. 
	/// </summary>
	public class SelectProviderForm : System.Windows.Forms.Form {
        #region enumSearchMode
        //The value of this enumeration determines what criteria do we use for the search.
        public enum enumSearchMode
        {
            /// <summary>
            /// Each value picks the routine in cmdSearch_Click. Normal, and any value not listed,
            /// runs the practice-bound SQL search; SupervisorOnly and RenderingOnly go through
            /// ProviderDbHelper; ePrescribingOnly adds the e-prescribing join; All drops the
            /// practice filter. SupervisorOnly also makes the practice-name box read only and
            /// leaves it out of the criteria.
            /// </summary>
            Normal = 0, 
            SupervisorOnly = 1,
            RenderingOnly = 2,
            ePrescribingOnly = 3,
            All = 4
        }
        #endregion

		private System.Windows.Forms.Button cmdClear;
		private System.Windows.Forms.Button cmdOK;
		private System.Windows.Forms.Button cmdSearch;
		/// <summary>
		/// Each row's Text is the practice name, and sub-items 1 to 12 hold last, first, middle,
		/// address 1, address 2, city, state, zip, phone, ext, fax and fax extras. The Tag holds
		/// the provider id as a string. Sub-item 12 has no column header, so it is carried in the
		/// row but not shown.
		/// </summary>
		private GalraNo.Controls.Grids.NGListView lvResults;
		private GalraNo.Controls.GradientPanel gradientPanel2;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.TextBox txtZip;
		private System.Windows.Forms.TextBox txtState;
		private System.Windows.Forms.TextBox txtCity;
		private System.Windows.Forms.TextBox txtAddress2;
		private System.Windows.Forms.TextBox txtAddress1;
		private System.Windows.Forms.TextBox txtName;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.TextBox txtFax;
		private System.Windows.Forms.TextBox txtExt;
		private System.Windows.Forms.TextBox txtPhone;
		private System.Windows.Forms.TextBox txtMiddle;
		private System.Windows.Forms.TextBox txtFirst;
		private System.Windows.Forms.TextBox txtLast;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Button cmdCancel;
		private GalraNo.Controls.GradientPanel gradientPanel1;
		private GalraNo.Controls.GradientPanel gradientPanel3;
		
		/// <summary>
		/// Null from construction until OK is pressed with at least one row selected; after that it
		/// holds one entry per selected row, in SelectedItems order.
		/// </summary>
		private SearchResult[] mcSearchResult;
		/// <summary>
		/// Quoted into the practice filter of the SQL searches and copied into the criteria object
		/// for the helper searches; the constructor sets it, and Initialize sets it again to the
		/// same value.
		/// </summary>
		private string msPracticeID;
        /// <summary>
        /// Read only by CreateSearchingCriteria, so it affects just the supervisor and rendering
        /// modes.
        /// </summary>
        private string m_EnterpriseID = string.Empty;
        
		/// <summary>
		/// Passed only to GetProviders, in the rendering mode.
		/// </summary>
		private bool m_UnlimitedDB = false;
        /// <summary>
        /// Fixed for the life of the form; read by cmdSearch_Click, CreateSearchingCriteria and
        /// AddHeaders.
        /// </summary>
        private enumSearchMode meSearchMode = enumSearchMode.Normal;
        private bool m_closeDBConnection = false;
        
        /// <summary>
		/// ProviderSearch - provides UI to find GalraNo providers from provider_mstr (NOT Ref_Provider). Individuals'
		/// info are populated in their respective fields while enterprise info is populated
		/// on the left.
		/// </summary>
		public SelectProviderForm(string EnterpriseID, string PracticeID, bool UnlimitedDB, enumSearchMode SearchMode) {
            
            //
			// Required for Windows Form Designer support
			//
			InitializeComponent();
            this.m_EnterpriseID = EnterpriseID;
            this.msPracticeID = PracticeID;
            this.m_UnlimitedDB = UnlimitedDB;
            this.meSearchMode = SearchMode;
            // InitializeComponent must run first because Initialize styles gradientPanel2 and adds
            // the list columns. The mode must be stored before Initialize because AddHeaders reads
            // it to lock the practice-name box.
            Initialize(PracticeID);
		}

		/// <summary>
		/// Initialize - Initializes various variables. Called by constructors.
		/// </summary>
		private void Initialize(string PracticeID) {

			this.mcSearchResult		= null;
			this.gradientPanel2.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.InnerCenter;
			this.msPracticeID		= PracticeID;
			// Columns.AddRange appends rather than replaces, so a second call would duplicate
			// every header; the constructor is the only caller.
			AddHeaders();
		}

		#region Properties
		/// <summary>
		/// SearchResults - Array of SearchResult objects. Returns null
		/// if nothing was selected.
		/// </summary>
		public SearchResult[] SearchResults {
			// Read after the dialog closes; null means OK was never pressed with a row selected.
			get {return this.mcSearchResult;}
		}

		/// <summary>
		/// Returns the provider id of the first selected row only, even when MultiSelect allowed
		/// several. Returns null when there is no result array or it is empty.
		/// </summary>
		public string SearchResultsID {
			get {
				if(this.SearchResults != null && this.SearchResults.Length > 0) {
					return this.SearchResults[0].ID;
				}
				return null;
			}
		}

		public string SearchResultsProviderName {
			get {
				if(this.SearchResults != null && this.SearchResults.Length > 0) {
                    // Builds "Last, First Middle" from the first result. For Smith, John with no
                    // middle name this gives "Smith, John " with a trailing space, because the
                    // space is added before the middle name in every case.
                    string strPracticeName = this.SearchResults[0].LastName + ", ";
                    strPracticeName += this.SearchResults[0].FirstName;
                    strPracticeName += " " + this.SearchResults[0].MiddleName;
					return strPracticeName;
				}
				return null;
			}
		}

		/// <summary>
		/// BeginColor - gets/sets begin gradient color.
		/// </summary>
		public System.Drawing.Color BeginColor {
			// The getter reports gradientPanel1 alone while the setter paints all three panels, so
			// the value read back matches every panel only after a set.
			get {return gradientPanel1.ColorBegin;}
			set {
				gradientPanel1.ColorBegin = value;
				gradientPanel2.ColorBegin = value;
				gradientPanel3.ColorBegin = value;
			}
		}

		/// <summary>
		/// EndColor - gets/sets end gradient color.
		/// </summary>
		public System.Drawing.Color EndColor {
			// As with BeginColor, the getter reads gradientPanel1 alone and the setter updates all
			// three panels.
			get {return gradientPanel1.ColorEnd;}
			set {
				gradientPanel1.ColorEnd = value;
				gradientPanel2.ColorEnd = value;
				gradientPanel3.ColorEnd = value;
			}
		}

		/// <summary>
		/// MultiSelect - True = allow multiple select, False = single only.
		/// </summary>
		public bool MultiSelect {
			// With several rows selected, SaveSelectedItems produces one SearchResult for each,
			// but SearchResultsID and SearchResultsProviderName still report only the first.
			get {return this.lvResults.MultiSelect;}
			set {this.lvResults.MultiSelect = value;}
		}
		#endregion

		#region SmartField Events
		private void cmdClear_Click(object sender, System.EventArgs e) {
			ClearForm();
		}

		private void cmdOK_Click(object sender, System.EventArgs e) {
			// The designer gives cmdOK a DialogResult of OK, so the form closes with OK after this
			// handler returns; the selection has to be captured here, before the caller reads it.
			SaveSelectedItems();
		}

		private void cmdSearch_Click(object sender, System.EventArgs e) {

            // The mode is fixed at construction, so every press of Search reruns the same kind of
            // query with the current contents of the boxes.
            switch(this.meSearchMode)
            {
                case enumSearchMode.SupervisorOnly :
                    SearchOnlySupervisors();
                    break;
                case enumSearchMode.RenderingOnly :
                    SearchOnlyRendering();
                    break;
                case enumSearchMode.ePrescribingOnly:
                    SearchOnlyePrescribing();
                    break;
                case enumSearchMode.All:
                    SearchAllProviders();
                    break;
                default :
                    Search();
                    break;
            }
		}

		private void lvResults_DoubleClicked(object sender, System.EventArgs e) {
			// Reuses the OK path to capture the selection and then closes the form. DialogResult
			// is set to OK so that a double-click reaches the caller the same way as the OK
			// button.
			cmdOK_Click(this, System.EventArgs.Empty);
			Close();
			DialogResult = DialogResult.OK;
		}

		private void lvResults_Click(object sender, System.EventArgs e) {
			// A click copies the row again even when the selection did not change, which
			// SelectedIndexChanged alone would not do.
			PopulateControls();
		}
		#endregion

		#region Form Events
		private void SelectProviderForm_Load(object sender, System.EventArgs e) {
		}

		private void lvResults_SelectedIndexChanged(object sender, System.EventArgs e) {
			// SelectedIndexChanged also fires when a row is deselected or the list is cleared. The
			// count check skips those cases, so PopulateControls never reads SelectedItems[0] from
			// an empty selection.
			if(lvResults.SelectedItems.Count != 0) {
				PopulateControls();
			}
		}

		private void SelectProviderForm_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e) {
		}
		#endregion
        
        #region Private Helper Methods
		/// <summary>
		/// ClearForm - Clears form fields of all data.
		/// </summary>
		private void ClearForm() {
            // Clears the result rows as well as every filter box, but leaves mcSearchResult as it
            // was.
            this.lvResults.Items.Clear();
			this.txtFax.Clear();
			this.txtExt.Clear();
			this.txtPhone.Clear();
			this.txtMiddle.Clear();
			this.txtFirst.Clear();
			this.txtLast.Clear();
			this.txtZip.Clear();
			this.txtState.Clear();
			this.txtCity.Clear();
			this.txtAddress2.Clear();
			this.txtAddress1.Clear();
			this.txtName.Clear();
		}

		/// <summary>
		/// SafeString - Converts * to % and escapes '  to double '' for SQL statements. Also trims.
		/// </summary>
		private string SafeString(string criteria) {
			try {
				// Trim throws on a null argument and the catch passes the exception on, so callers
				// must pass text that is not null; the TextBox values passed by the clause
				// builders meet this.
				string strReturn = criteria.Trim();

				if(strReturn != string.Empty) {
					// Turns * into the SQL wildcard % and doubles each single quote so it stays
					// inside the quoted literal. For example "O'Br*" becomes "O''Br%", and the
					// caller then appends another %.
					strReturn = strReturn.Replace("*", "%").Replace("'", "''");
				}

				return strReturn;
			}
			catch(Exception e) {throw e;}
		}
        
		/// <summary>
		/// SaveSelectedItems - populates a SearchResult array with selected items.
		/// </summary>
		private void SaveSelectedItems() {
			
			// With nothing selected the form just closes, and SearchResults keeps its earlier
			// value, which is null on a fresh form.
			if(lvResults.SelectedItems.Count < 1) {
				Close();
				return;
			}

			int iIndex = 0;

			// The array is sized to the selection count, and iIndex advances in step with the
			// foreach, so entry k holds the k-th selected row.
			mcSearchResult = new SearchResult[lvResults.SelectedItems.Count];
			
			foreach(System.Windows.Forms.ListViewItem Item in lvResults.SelectedItems) {
				mcSearchResult[iIndex] = new SearchResult();

				// Name will be ignored.
				mcSearchResult[iIndex].Name			= Item.Text;
				// These indices depend on the column order that every search method writes. Adding
				// or reordering a sub-item in any search needs the same change here and in
				// PopulateControls.
				mcSearchResult[iIndex].LastName		= Item.SubItems[1].Text;
				mcSearchResult[iIndex].FirstName	= Item.SubItems[2].Text;
				mcSearchResult[iIndex].MiddleName	= Item.SubItems[3].Text;
				mcSearchResult[iIndex].Address1		= Item.SubItems[4].Text;
				mcSearchResult[iIndex].Address2		= Item.SubItems[5].Text;
				mcSearchResult[iIndex].City			= Item.SubItems[6].Text;
				mcSearchResult[iIndex].State		= Item.SubItems[7].Text;
				mcSearchResult[iIndex].Zip			= Item.SubItems[8].Text;
				mcSearchResult[iIndex].Phone		= Item.SubItems[9].Text;
				mcSearchResult[iIndex].Ext			= Item.SubItems[10].Text;
				mcSearchResult[iIndex].Fax			= Item.SubItems[11].Text;
				mcSearchResult[iIndex].FaxExtras	= Item.SubItems[12].Text;

				// The cast relies on every search storing the id in Tag as a string, which each
				// one does through ToString.
				mcSearchResult[iIndex].ID			= (string) Item.Tag;

				++iIndex;
			}
		}

        
        /// <summary>
        /// This function is supposed to work exactly similar to search() but
        /// ONLY list all the supervisors excluding all others. This is required
        /// by the PhysAssist Console.
        /// </summary>
        private void SearchOnlySupervisors() 
        {
            
            try
            {
                // ProviderDbHelper does the filtering from the criteria object instead of
                // BuildWhereClause, and that object carries no practice name in this mode.
                ProviderDbHelper DBHelper = new ProviderDbHelper();
                GalraNo.EMR.Data.ProviderData providerData = this.CreateSearchingCriteria();
                List<ProviderData> supervisingProviders = DBHelper.GetSupervisingProviders(providerData);
                this.lvResults.Items.Clear();
                // Repainting is suspended while items are added. The finally block calls EndUpdate
                // so the list repaints even when loading fails.
                this.lvResults.BeginUpdate();

                // GetMaxRows may show a warning, and it returns how many of the returned providers
                // to list; rows past the limit are dropped, not paged.
                int maxResults = this.GetMaxRows(supervisingProviders.Count);
                for (int i = 0; i < maxResults; i++)
                {
                    ProviderData item = supervisingProviders[i];

                    ListViewItem Item = new ListViewItem(item.PracticeName.Trim());
                    Item.SubItems.Add(item.LastName.Trim());
                    Item.SubItems.Add(item.FirstName.Trim());
                    Item.SubItems.Add(item.MiddleName.Trim());
                    Item.SubItems.Add(item.AddressLine1.Trim());
                    Item.SubItems.Add(item.AddressLine2.Trim());
                    Item.SubItems.Add(item.City.Trim());
                    Item.SubItems.Add(item.State.Trim());
                    Item.SubItems.Add(item.Zip.Trim());
                    Item.SubItems.Add(item.Phone.Trim());
                    Item.SubItems.Add(item.PhoneExt.Trim());
                    Item.SubItems.Add(item.Fax.Trim());
                    Item.SubItems.Add(item.FaxExtras.Trim());
                    // ToString gives the string form that SaveSelectedItems casts Tag back to.
                    Item.Tag = item.Id.ToString();
                    this.lvResults.Items.Add(Item);
                    Item = null;
                }
                this.lvResults.Focus();
            }
            catch (System.Exception LoadingError)
            {
                // Any failure while querying or building rows is shown to the user and then
                // swallowed, so the rows added before the failure stay in the list.
                System.Windows.Forms.MessageBox.Show(LoadingError.Message, "Unable to load results.", 
                                                    System.Windows.Forms.MessageBoxButtons.OK,
                                                    System.Windows.Forms.MessageBoxIcon.Error);
            }
            finally 
            {
                this.lvResults.EndUpdate();
            }
            
        }
        
        /// <summary>
		/// SearchOnlyRendering - This search seach provide both referring and refendering. 
		/// </summary>
		private void SearchOnlyRendering() {
            
			try {
                // Uses the same row-building steps as SearchOnlySupervisors, but the provider list
                // comes from GetProviders.
                ProviderDbHelper DBHelper = new ProviderDbHelper();
                GalraNo.EMR.Data.ProviderData providerData = this.CreateSearchingCriteria();
                // A null criteria object ends the search with the list unchanged, and the finally
                // block still runs.
                if (null == providerData)
                    return;
                // The unlimited flag from the constructor is passed through, and the third
                // argument is always false.
                List<ProviderData> renderingProviders = DBHelper.GetProviders(providerData, this.m_UnlimitedDB, false);
				this.lvResults.Items.Clear();
                this.lvResults.BeginUpdate();

                int maxResults = this.GetMaxRows(renderingProviders.Count);
                for (int i = 0; i < maxResults; i++)
                {
                    ProviderData item = renderingProviders[i];

                    ListViewItem Item = new ListViewItem(item.PracticeName.Trim());
                    Item.SubItems.Add(item.LastName.Trim());
                    Item.SubItems.Add(item.FirstName.Trim());
                    Item.SubItems.Add(item.MiddleName.Trim());
                    Item.SubItems.Add(item.AddressLine1.Trim());
                    Item.SubItems.Add(item.AddressLine2.Trim());
                    Item.SubItems.Add(item.City.Trim());
                    Item.SubItems.Add(item.State.Trim());
                    Item.SubItems.Add(item.Zip.Trim());
                    Item.SubItems.Add(item.Phone.Trim());
                    Item.SubItems.Add(item.PhoneExt.Trim());
                    Item.SubItems.Add(item.Fax.Trim());
                    Item.SubItems.Add(item.FaxExtras.Trim());
                    Item.Tag = item.Id.ToString();
                    this.lvResults.Items.Add(Item);
                    Item = null;
                }
                this.lvResults.Focus();   
             
			}
			catch(System.Exception LoadingError) {
				System.Windows.Forms.MessageBox.Show(LoadingError.Message, "Unable to load results.",
					System.Windows.Forms.MessageBoxButtons.OK,
					System.Windows.Forms.MessageBoxIcon.Error);
			}
            finally
            {
                this.lvResults.EndUpdate();
            }
		}

        private int GetMaxRows(int count)
        {
            // Reads a setting from a Preferences object created with "-1" and uses it, stored as
            // text, as the cap on displayed rows.
            Preferences p = new Preferences("-1");
            String maxRows = p.Value(121);

            int maxValue = 1000;

            // Max rows value not configured. Hence, assign default
            if (string.IsNullOrEmpty(maxRows) || System.Convert.ToInt32(maxRows) <= 0)
                maxValue = 1000;
                // Else, use the value
            else maxValue = System.Convert.ToInt32(maxRows);

            // Bug 73697: There needs to be a configurable max rows value. If it exceeds the value, display the message.
            if ((maxValue > 0) && (count > maxValue))
            {
                MessageBox.Show(String.Format("Search returned {0} items. Only first {1} will be displayed. Change your filtering criteria and try again.", count, maxValue), "GalraNo EHR");
            }

            // Get return value
            if (maxValue > 0)
                maxValue = Math.Min(maxValue, count);
            else maxValue = count;
 
            return maxValue;
        }

		/// <summary>
		/// Search - Performs the GalraNo provider search.
		/// </summary>
		private void Search() {
            
		    DatabaseClient database = null;
            SmartDataTable smartTable = null;
			try {
				
				// The list is cleared before the query runs, so a failed query leaves it empty
				// rather than showing old rows.
				this.lvResults.Items.Clear();

				// {0} receives the whole WHERE clause from BuildWhereClause. That clause also
				// supplies the p.provider_id = r.provider_id condition that pairs each provider
				// with its practice rows in this comma join.
				string strSOP = "SELECT p.refer_practice_name, p.provider_id, p.description, "
					+ "p.last_name, p.first_name, p.middle_name, "
					+ "p.address_line_1, p.address_line_2, "
					+ "p.city, p.state, p.zip, p.phone, p.fax_extras, p.fax, p.phone_ext "
					+ "FROM provider_mstr p, provider_practice_mstr r {0} "
					+ "ORDER BY last_name";

                database = new DatabaseClient(InstanceMgr.ProcessInstance);
                // The rows are read right after construction, so SmartDataTable has already run
                // the query by the time it is constructed.
                smartTable = new SmartDataTable(
                    String.Format(strSOP, this.BuildWhereClause()), database);
				// Rows starts as the full match count and is then lowered to the display cap.
				int Rows = smartTable.DataTable.Rows.Count;

                Rows = this.GetMaxRows(Rows);

				this.lvResults.BeginUpdate();
				
				for(int i = 0; i < Rows; i++) {
					System.Data.DataRow Row = smartTable.DataTable.Rows[i];

					System.Windows.Forms.ListViewItem Item = new System.Windows.Forms.ListViewItem(Row["refer_practice_name"].ToString().Trim());
					Item.SubItems.Add(Row["last_name"].ToString().Trim());
					Item.SubItems.Add(Row["first_name"].ToString().Trim());
					Item.SubItems.Add(Row["middle_name"].ToString().Trim());
					Item.SubItems.Add(Row["address_line_1"].ToString().Trim());
					Item.SubItems.Add(Row["address_line_2"].ToString().Trim());
					Item.SubItems.Add(Row["city"].ToString().Trim());
					Item.SubItems.Add(Row["state"].ToString().Trim());
					Item.SubItems.Add(Row["zip"].ToString().Trim());
					Item.SubItems.Add(Row["phone"].ToString().Trim());
					Item.SubItems.Add(Row["phone_ext"].ToString().Trim());
					Item.SubItems.Add(Row["fax"].ToString().Trim());
					Item.SubItems.Add(Row["fax_extras"].ToString().Trim());
					Item.Tag = Row["provider_id"].ToString();
					this.lvResults.Items.Add(Item);
					Item = null;
				}

				this.lvResults.Focus();
			}
			catch(System.Exception LoadingError) {
				System.Windows.Forms.MessageBox.Show(LoadingError.Message, "Unable to load results.",
					System.Windows.Forms.MessageBoxButtons.OK,
					System.Windows.Forms.MessageBoxIcon.Error);
			}
            finally
            {
                // The finally block releases the database client and the table on every path,
                // including exceptions thrown while building rows.
                if(null != database)
                    database.Dispose();
                this.lvResults.EndUpdate();
                if (null != smartTable)
                    smartTable.Dispose();
            }
		}

        private ProviderData CreateSearchingCriteria()
        {
            // The object is created outside the try, so even if copying a field fails, the caller
            // gets an object that is not null, with the fields set before the failure.
            ProviderData providerData = new ProviderData();
            try
            {
                providerData.EnterpriseId = this.m_EnterpriseID;
                providerData.PracticeId = this.msPracticeID;
                providerData.Phone = this.txtPhone.Text.Trim();
                providerData.Fax = this.txtFax.Text.Trim();
                providerData.PhoneExt = this.txtExt.Text.Trim();
                providerData.MiddleName = this.txtMiddle.Text.Trim();
                providerData.FirstName = this.txtFirst.Text.Trim();
                providerData.LastName = this.txtLast.Text.Trim();
                providerData.Zip = this.txtZip.Text.Trim();
                providerData.State = this.txtState.Text.Trim();
                providerData.City = this.txtCity.Text.Trim();
                providerData.AddressLine1 = this.txtAddress1.Text.Trim();
                // After this field, the practice name is copied only outside supervisor mode; this
                // matches AddHeaders, which makes that box read only in that mode.
                providerData.AddressLine2 = this.txtAddress2.Text.Trim();
                // Not required in this case
                if(meSearchMode != enumSearchMode.SupervisorOnly)
                    providerData.ReferPracticeName = this.txtName.Text.Trim();
            }
            catch (System.Exception e)
            {
                System.Windows.Forms.MessageBox.Show(e.Message, "Unable to create search criteria object",
                                MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return providerData;
        }

		/// <summary>
		/// BuildWhereClause - Builds a where clause to be used in the NexGen provider search.
		/// </summary>
		private string BuildWhereClause() {

			// {0} is the practice id with its quotes doubled. {1} to {12} are optional conditions
			// for phone, fax, ext, middle, first, last, zip, state, city, address 2, address 1 and
			// practice name, each ending in " AND ", or empty when its box is empty. With only a
			// last name of "Sm*" and a practice id of 42, the clause ends "r.practice_id = '42'
			// AND p.last_name like 'Sm%%'".
			string strReturn = "WHERE p.delete_ind = 'N' AND p.provider_id = r.provider_id AND r.practice_id = '{0}' AND {1}{2}{3}{4}{5}{6}{7}{8}{9}{10}{11}{12}";

			try {
				// A null practice id formats as empty text, giving r.practice_id = ''. The
				// emptiness test uses the untrimmed Text, so a box holding only spaces still adds
				// a condition; SafeString trims it to nothing, and the condition becomes like '%',
				// which matches any value in that column that is not null.
				strReturn = string.Format(strReturn,
					msPracticeID == null ? null : msPracticeID.Replace("'", "''"),
					txtPhone.Text		== string.Empty ? "" : "p.phone like '"				+ this.SafeString(txtPhone.Text)		+ "%' AND ",
					txtFax.Text			== string.Empty ? "" : "p.fax like '"				+ this.SafeString(txtFax.Text)			+ "%' AND ",
					txtExt.Text			== string.Empty ? "" : "p.phone_ext like '"			+ this.SafeString(txtExt.Text)			+ "%' AND ",
					txtMiddle.Text		== string.Empty ? "" : "p.middle_name like '"		+ this.SafeString(txtMiddle.Text)		+ "%' AND ",
					txtFirst.Text		== string.Empty ? "" : "p.first_name like '"		+ this.SafeString(txtFirst.Text)		+ "%' AND ",
					txtLast.Text		== string.Empty ? "" : "p.last_name like '"			+ this.SafeString(txtLast.Text)			+ "%' AND ",
					txtZip.Text			== string.Empty ? "" : "p.zip like '"				+ this.SafeString(txtZip.Text)			+ "%' AND ",
					txtState.Text		== string.Empty ? "" : "p.state like '"				+ this.SafeString(txtState.Text)		+ "%' AND ",
					txtCity.Text		== string.Empty ? "" : "p.city like '"				+ this.SafeString(txtCity.Text)			+ "%' AND ",
					txtAddress2.Text	== string.Empty ? "" : "p.address_line_2 like '"	+ this.SafeString(txtAddress2.Text)		+ "%' AND ",
					txtAddress1.Text	== string.Empty ? "" : "p.address_line_1 like '"	+ this.SafeString(txtAddress1.Text)		+ "%' AND ",
					txtName.Text		== string.Empty ? "" : "p.refer_practice_name like '" + this.SafeString(txtName.Text)		+ "%' AND ");
                
				// TrimEnd removes any trailing run of the characters A, N, D and space, not the
				// literal word. It stops at the closing quote that ends every condition and the
				// fixed practice filter, so a new condition that ends in one of those characters
				// would lose them.
				if(strReturn.EndsWith("AND ")) {
					strReturn = strReturn.TrimEnd("AND ".ToCharArray());
				}
			}
			catch(System.Exception e) {
				// On a formatting error the message is shown, and the template is returned with
				// its placeholders unfilled.
				System.Windows.Forms.MessageBox.Show(e.Message, "Unable to build where clause.", 
					MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

			return strReturn;
		}

		/// <summary>
		/// AddHeaders - Setup's ListView headers.
		/// </summary>
		private void AddHeaders() {

			// Twelve headers cover the twelve visible fields; the thirteenth sub-item, fax extras,
			// gets no column.
			System.Windows.Forms.ColumnHeader	Name		= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	LastName	= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	FirstName	= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Middle		= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Address1	= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Address2	= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	City		= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	State		= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Zip			= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Phone		= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Ext			= new System.Windows.Forms.ColumnHeader();
			System.Windows.Forms.ColumnHeader	Fax			= new System.Windows.Forms.ColumnHeader();
			

			Name.Text = "Practice Name";
			Name.Width = 201;
            // The practice name is read only in supervisor mode because the supervisor search
            // does not filter on it.
            if (this.meSearchMode == enumSearchMode.SupervisorOnly)
                txtName.ReadOnly = true;

			LastName.Text = "Last";
			LastName.Width = 90;

			FirstName.Text = "First";
			FirstName.Width = 90;

			Middle.Text = "Middle";
			Middle.Width = 50;
            
            Address1.Text = "Address Line 1";
            Address1.Width = 150;

			Address2.Text = "Address Line 2";
			Address2.Width = 100;

			City.Text = "City";
			City.Width = 110;

			State.Text = "State";
			State.Width = 40;

			Zip.Text = "Zip";

			Phone.Text = "Phone";
			Phone.Width = 80;

			Ext.Text = "Ext";
			Ext.Width = 40;

			Fax.Text = "Fax";
			Fax.Width = 80;
			// The header order must follow the sub-item order that the searches write, or the
			// headers will label the wrong data.
			this.lvResults.Columns.AddRange(new ColumnHeader[] {Name, LastName, FirstName, Middle, 
            Address1, Address2, City, State, Zip, Phone, Ext, Fax});
            
		}
		
		/// <summary>
		/// PopulateControls - Populates search controls from selected
		/// item of ListView.
		/// </summary>
		private void PopulateControls() {
			
			try {
				// SelectedItems[0] is the first selected row, so with MultiSelect on, only that
				// row is copied back. With no selection the index throws, and the catch reports
				// it.
				ListViewItem Item = this.lvResults.SelectedItems[0];
				
				// Copying a row into the boxes makes the next Search filter on that provider's
				// full details. txtName is written even when it is read only in supervisor mode,
				// because ReadOnly blocks only user edits. Fax extras, at index 12, is not copied
				// because it has no box.
				this.txtName.Text = Item.Text;
				this.txtLast.Text = Item.SubItems[1].Text;
				this.txtFirst.Text = Item.SubItems[2].Text;
				this.txtMiddle.Text = Item.SubItems[3].Text;
				this.txtAddress1.Text = Item.SubItems[4].Text;
				this.txtAddress2.Text = Item.SubItems[5].Text;
				this.txtCity.Text = Item.SubItems[6].Text;
				this.txtState.Text = Item.SubItems[7].Text;
				this.txtZip.Text = Item.SubItems[8].Text;
				this.txtPhone.Text = Item.SubItems[9].Text;
				this.txtExt.Text = Item.SubItems[10].Text;
				this.txtFax.Text = Item.SubItems[11].Text;
			}
			catch(System.Exception e) {
				System.Windows.Forms.MessageBox.Show(e.Message, "Unable to populate controls.",
					System.Windows.Forms.MessageBoxButtons.OK,
					System.Windows.Forms.MessageBoxIcon.Error);
			}
		}
        
        /// <summary>
        /// This is a new search query which was created to search only the ePrescribing provider
        /// i.e whose SPI number or LanteTo provider ID is not null
        /// </summary>
        private void SearchOnlyePrescribing() {

            // Follows the same clearing, capping, row-building and disposal steps as Search; only
            // the query differs.
            DatabaseClient database = null;
            SmartDataTable smartTable = null;
            try
            {

                this.lvResults.Items.Clear();

                // The WHERE clause from BuildWhereClause lands in {0}, after both joins, and the
                // e-prescribing condition is appended after it with AND. This works because
                // BuildWhereClause strips its trailing AND. The erx row must belong to the same
                // practice as the practice row, and a provider is kept when either identifier
                // column is set.
                string strSOP = "SELECT p.refer_practice_name, p.provider_id, p.description, "
                    + "p.last_name, p.first_name, p.middle_name, "
                    + "p.address_line_1, p.address_line_2, "
                    + "p.city, p.state, p.zip, p.phone, p.fax_extras, p.fax, p.phone_ext "
                    + "FROM provider_mstr p join provider_practice_mstr r on r.provider_id = p.provider_id "
                                            + "JOIN erx_provider_mstr e on e.provider_id = p.provider_id and r.practice_id = e.practice_id {0} " 
                                            + "AND (e.spi_nbr IS NOT NULL OR e.rx_hub_provider_id IS NOT NULL ) "
                    + "ORDER BY last_name";

                database = new DatabaseClient(InstanceMgr.ProcessInstance);
                smartTable = new SmartDataTable(
                    String.Format(strSOP, this.BuildWhereClause()), database);
                    int Rows = smartTable.DataTable.Rows.Count;

                Rows = this.GetMaxRows(Rows);

                this.lvResults.BeginUpdate();

                for (int i = 0; i < Rows; i++)
                {
                    DataRow Row = smartTable.DataTable.Rows[i];

                    ListViewItem Item = new ListViewItem(Row["refer_practice_name"].ToString().Trim());
                    Item.SubItems.Add(Row["last_name"].ToString().Trim());
                    Item.SubItems.Add(Row["first_name"].ToString().Trim());
                    Item.SubItems.Add(Row["middle_name"].ToString().Trim());
                    Item.SubItems.Add(Row["address_line_1"].ToString().Trim());
                    Item.SubItems.Add(Row["address_line_2"].ToString().Trim());
                    Item.SubItems.Add(Row["city"].ToString().Trim());
                    Item.SubItems.Add(Row["state"].ToString().Trim());
                    Item.SubItems.Add(Row["zip"].ToString().Trim());
                    Item.SubItems.Add(Row["phone"].ToString().Trim());
                    Item.SubItems.Add(Row["phone_ext"].ToString().Trim());
                    Item.SubItems.Add(Row["fax"].ToString().Trim());
                    Item.SubItems.Add(Row["fax_extras"].ToString().Trim());
                    Item.Tag = Row["provider_id"].ToString();
                    this.lvResults.Items.Add(Item);
                    Item = null;
                }

                this.lvResults.Focus();
            }
            catch (System.Exception LoadingError)
            {
                System.Windows.Forms.MessageBox.Show(LoadingError.Message, "Unable to load results.",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Error);
            }
            finally
            {
                if (null != database)
                    database.Dispose();
                this.lvResults.EndUpdate();
                if (null != smartTable)
                    smartTable.Dispose();
            }
        }

        /// <summary>
        /// This is a new search query which was created to search all non-deleted providers,
        /// without restricting the results to the current practice.
        /// </summary>
        private void SearchAllProviders()
        {
            
            DatabaseClient database = null;
            SmartDataTable smartTable = null;
            try
            {

                this.lvResults.Items.Clear();

                // No table alias and no practice table are used here, so the clause must come from
                // BuildWhereClauseForAllProviders, whose unprefixed column names fit this
                // single-table query.
                string strSOP = "SELECT refer_practice_name, provider_id, description, "
                    + "last_name, first_name, middle_name, "
                    + "address_line_1, address_line_2, "
                    + "city, state, zip, phone, fax_extras, fax, phone_ext "
                    + "FROM provider_mstr {0} "
                    + "ORDER BY last_name";

                database = new DatabaseClient(InstanceMgr.ProcessInstance);
                smartTable = new SmartDataTable(
                    String.Format(strSOP, this.BuildWhereClauseForAllProviders()), database);
                // The display cap and row layout are the same as in the other SQL searches, so the
                // selection code reads these rows the same way.
                int Rows = smartTable.DataTable.Rows.Count;

                Rows = this.GetMaxRows(Rows);

                this.lvResults.BeginUpdate();

                for (int i = 0; i < Rows; i++)
                {
                    DataRow Row = smartTable.DataTable.Rows[i];

                    ListViewItem Item = new ListViewItem(Row["refer_practice_name"].ToString().Trim());
                    Item.SubItems.Add(Row["last_name"].ToString().Trim());
                    Item.SubItems.Add(Row["first_name"].ToString().Trim());
                    Item.SubItems.Add(Row["middle_name"].ToString().Trim());
                    Item.SubItems.Add(Row["address_line_1"].ToString().Trim());
                    Item.SubItems.Add(Row["address_line_2"].ToString().Trim());
                    Item.SubItems.Add(Row["city"].ToString().Trim());
                    Item.SubItems.Add(Row["state"].ToString().Trim());
                    Item.SubItems.Add(Row["zip"].ToString().Trim());
                    Item.SubItems.Add(Row["phone"].ToString().Trim());
                    Item.SubItems.Add(Row["phone_ext"].ToString().Trim());
                    Item.SubItems.Add(Row["fax"].ToString().Trim());
                    Item.SubItems.Add(Row["fax_extras"].ToString().Trim());
                    Item.Tag = Row["provider_id"].ToString();
                    this.lvResults.Items.Add(Item);
                    Item = null;
                }

                this.lvResults.Focus();
            }
            catch (System.Exception LoadingError)
            {
                System.Windows.Forms.MessageBox.Show(LoadingError.Message, "Unable to load results.",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Error);
            }
            finally
            {
                if (null != database)
                    database.Dispose();
                this.lvResults.EndUpdate();
                if (null != smartTable)
                    smartTable.Dispose();
            }
        }
        
        /// <summary>
        /// Create a different search clause because there is no join with the 
        /// provider practice table here.
        /// </summary>
		private string BuildWhereClauseForAllProviders() {

			// Uses the same scheme as BuildWhereClause but without the practice placeholder, so
			// the conditions run from {0} to {11}. With every box empty, TrimEnd drops the
			// trailing " AND " and stops at the quote after N, leaving "WHERE delete_ind = 'N'".
			string strReturn = "WHERE delete_ind = 'N' AND {0}{1}{2}{3}{4}{5}{6}{7}{8}{9}{10}{11}";

			try {
				strReturn = string.Format(strReturn,
					txtPhone.Text		== string.Empty ? "" : "phone like '"				+ this.SafeString(txtPhone.Text)		+ "%' AND ",
					txtFax.Text			== string.Empty ? "" : "fax like '"				+ this.SafeString(txtFax.Text)			+ "%' AND ",
					txtExt.Text			== string.Empty ? "" : "phone_ext like '"			+ this.SafeString(txtExt.Text)			+ "%' AND ",
					txtMiddle.Text		== string.Empty ? "" : "middle_name like '"		+ this.SafeString(txtMiddle.Text)		+ "%' AND ",
					txtFirst.Text		== string.Empty ? "" : "first_name like '"		+ this.SafeString(txtFirst.Text)		+ "%' AND ",
					txtLast.Text		== string.Empty ? "" : "last_name like '"			+ this.SafeString(txtLast.Text)			+ "%' AND ",
					txtZip.Text			== string.Empty ? "" : "zip like '"				+ this.SafeString(txtZip.Text)			+ "%' AND ",
					txtState.Text		== string.Empty ? "" : "state like '"				+ this.SafeString(txtState.Text)		+ "%' AND ",
					txtCity.Text		== string.Empty ? "" : "city like '"				+ this.SafeString(txtCity.Text)			+ "%' AND ",
					txtAddress2.Text	== string.Empty ? "" : "address_line_2 like '"	+ this.SafeString(txtAddress2.Text)		+ "%' AND ",
					txtAddress1.Text	== string.Empty ? "" : "address_line_1 like '"	+ this.SafeString(txtAddress1.Text)		+ "%' AND ",
					txtName.Text		== string.Empty ? "" : "refer_practice_name like '" + this.SafeString(txtName.Text)		+ "%' AND ");

				// This is the same character-based trim as in BuildWhereClause; the quote that
				// ends each condition is what stops it.
				if(strReturn.EndsWith("AND ")) {
					strReturn = strReturn.TrimEnd("AND ".ToCharArray());
				}
			}
			catch(System.Exception e) {
				System.Windows.Forms.MessageBox.Show(e.Message, "Unable to build where clause.", 
					MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

			return strReturn;
		}
        #endregion

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.cmdCancel = new System.Windows.Forms.Button();
			this.gradientPanel2 = new GalraNo.Controls.GradientPanel();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.txtZip = new System.Windows.Forms.TextBox();
			this.txtState = new System.Windows.Forms.TextBox();
			this.txtCity = new System.Windows.Forms.TextBox();
			this.txtAddress2 = new System.Windows.Forms.TextBox();
			this.txtAddress1 = new System.Windows.Forms.TextBox();
			this.txtName = new System.Windows.Forms.TextBox();
			this.label9 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.txtFax = new System.Windows.Forms.TextBox();
			this.txtExt = new System.Windows.Forms.TextBox();
			this.txtPhone = new System.Windows.Forms.TextBox();
			this.txtMiddle = new System.Windows.Forms.TextBox();
			this.txtFirst = new System.Windows.Forms.TextBox();
			this.txtLast = new System.Windows.Forms.TextBox();
			this.label12 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.label10 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.cmdSearch = new System.Windows.Forms.Button();
			this.cmdClear = new System.Windows.Forms.Button();
			this.lvResults = new GalraNo.Controls.Grids.NGListView();
			this.cmdOK = new System.Windows.Forms.Button();
			this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
			this.gradientPanel3 = new GalraNo.Controls.GradientPanel();
			this.gradientPanel2.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.gradientPanel1.SuspendLayout();
			this.gradientPanel3.SuspendLayout();
			this.SuspendLayout();
			// 
			// cmdCancel
			// 
			this.cmdCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.cmdCancel.Location = new System.Drawing.Point(526, 12);
			this.cmdCancel.Name = "cmdCancel";
			this.cmdCancel.Size = new System.Drawing.Size(75, 23);
			this.cmdCancel.TabIndex = 3;
			this.cmdCancel.Text = "Cancel";
			// 
			// gradientPanel2
			// 
			this.gradientPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.gradientPanel2.ColorBegin = System.Drawing.SystemColors.Control;
			this.gradientPanel2.ColorEnd = System.Drawing.SystemColors.Control;
			this.gradientPanel2.Controls.Add(this.groupBox2);
			this.gradientPanel2.Controls.Add(this.groupBox1);
			this.gradientPanel2.Controls.Add(this.cmdSearch);
			this.gradientPanel2.Controls.Add(this.cmdClear);
			this.gradientPanel2.Dock = System.Windows.Forms.DockStyle.Top;
			this.gradientPanel2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this.gradientPanel2.Location = new System.Drawing.Point(0, 0);
			this.gradientPanel2.MatchParentSize = false;
			this.gradientPanel2.Name = "gradientPanel2";
			this.gradientPanel2.NGBorderBeginColor = System.Drawing.Color.Black;
			this.gradientPanel2.NGBorderWidth = 1;
			this.gradientPanel2.Padding = new System.Windows.Forms.Padding(5);
			this.gradientPanel2.RoundedEdgeRadius = 0;
			this.gradientPanel2.Size = new System.Drawing.Size(614, 184);
			this.gradientPanel2.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel2.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel2.TabIndex = 0;
			// 
			// groupBox2
			// 
			this.groupBox2.BackColor = System.Drawing.Color.Transparent;
			this.groupBox2.Controls.Add(this.txtZip);
			this.groupBox2.Controls.Add(this.txtState);
			this.groupBox2.Controls.Add(this.txtCity);
			this.groupBox2.Controls.Add(this.txtAddress2);
			this.groupBox2.Controls.Add(this.txtAddress1);
			this.groupBox2.Controls.Add(this.txtName);
			this.groupBox2.Controls.Add(this.label9);
			this.groupBox2.Controls.Add(this.label8);
			this.groupBox2.Controls.Add(this.label7);
			this.groupBox2.Controls.Add(this.label5);
			this.groupBox2.Controls.Add(this.label1);
			this.groupBox2.Location = new System.Drawing.Point(5, 8);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(308, 168);
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Details";
			// 
			// txtZip
			// 
			this.txtZip.Location = new System.Drawing.Point(221, 140);
			this.txtZip.Name = "txtZip";
			this.txtZip.Size = new System.Drawing.Size(80, 20);
			this.txtZip.TabIndex = 10;
			// 
			// txtState
			// 
			this.txtState.Location = new System.Drawing.Point(129, 140);
			this.txtState.Name = "txtState";
			this.txtState.Size = new System.Drawing.Size(88, 20);
			this.txtState.TabIndex = 8;
			// 
			// txtCity
			// 
			this.txtCity.Location = new System.Drawing.Point(6, 140);
			this.txtCity.Name = "txtCity";
			this.txtCity.Size = new System.Drawing.Size(120, 20);
			this.txtCity.TabIndex = 6;
			// 
			// txtAddress2
			// 
			this.txtAddress2.Location = new System.Drawing.Point(6, 100);
			this.txtAddress2.Name = "txtAddress2";
			this.txtAddress2.Size = new System.Drawing.Size(296, 20);
			this.txtAddress2.TabIndex = 4;
			// 
			// txtAddress1
			// 
			this.txtAddress1.Location = new System.Drawing.Point(6, 72);
			this.txtAddress1.Name = "txtAddress1";
			this.txtAddress1.Size = new System.Drawing.Size(296, 20);
			this.txtAddress1.TabIndex = 3;
			// 
			// txtName
			// 
			this.txtName.Location = new System.Drawing.Point(6, 32);
			this.txtName.Name = "txtName";
			this.txtName.Size = new System.Drawing.Size(296, 20);
			this.txtName.TabIndex = 1;
			// 
			// label9
			// 
			this.label9.BackColor = System.Drawing.Color.Transparent;
			this.label9.Location = new System.Drawing.Point(221, 124);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(24, 16);
			this.label9.TabIndex = 9;
			this.label9.Text = "Zip";
			// 
			// label8
			// 
			this.label8.BackColor = System.Drawing.Color.Transparent;
			this.label8.Location = new System.Drawing.Point(129, 124);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(48, 16);
			this.label8.TabIndex = 7;
			this.label8.Text = "State";
			// 
			// label7
			// 
			this.label7.BackColor = System.Drawing.Color.Transparent;
			this.label7.Location = new System.Drawing.Point(6, 124);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(32, 16);
			this.label7.TabIndex = 5;
			this.label7.Text = "City";
			// 
			// label5
			// 
			this.label5.BackColor = System.Drawing.Color.Transparent;
			this.label5.Location = new System.Drawing.Point(6, 56);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(88, 16);
			this.label5.TabIndex = 2;
			this.label5.Text = "Address";
			// 
			// label1
			// 
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.Location = new System.Drawing.Point(6, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(88, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Practice Name";
			// 
			// groupBox1
			// 
			this.groupBox1.BackColor = System.Drawing.Color.Transparent;
			this.groupBox1.Controls.Add(this.txtFax);
			this.groupBox1.Controls.Add(this.txtExt);
			this.groupBox1.Controls.Add(this.txtPhone);
			this.groupBox1.Controls.Add(this.txtMiddle);
			this.groupBox1.Controls.Add(this.txtFirst);
			this.groupBox1.Controls.Add(this.txtLast);
			this.groupBox1.Controls.Add(this.label12);
			this.groupBox1.Controls.Add(this.label11);
			this.groupBox1.Controls.Add(this.label10);
			this.groupBox1.Controls.Add(this.label4);
			this.groupBox1.Controls.Add(this.label3);
			this.groupBox1.Controls.Add(this.label2);
			this.groupBox1.Location = new System.Drawing.Point(316, 8);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(286, 104);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Contact";
			// 
			// txtFax
			// 
			this.txtFax.Location = new System.Drawing.Point(133, 72);
			this.txtFax.Name = "txtFax";
			this.txtFax.Size = new System.Drawing.Size(80, 20);
			this.txtFax.TabIndex = 6;
			// 
			// txtExt
			// 
			this.txtExt.Location = new System.Drawing.Point(89, 72);
			this.txtExt.Name = "txtExt";
			this.txtExt.Size = new System.Drawing.Size(40, 20);
			this.txtExt.TabIndex = 5;
			// 
			// txtPhone
			// 
			this.txtPhone.Location = new System.Drawing.Point(6, 72);
			this.txtPhone.Name = "txtPhone";
			this.txtPhone.Size = new System.Drawing.Size(80, 20);
			this.txtPhone.TabIndex = 4;
			// 
			// txtMiddle
			// 
			this.txtMiddle.Location = new System.Drawing.Point(121, 32);
			this.txtMiddle.Name = "txtMiddle";
			this.txtMiddle.Size = new System.Drawing.Size(40, 20);
			this.txtMiddle.TabIndex = 3;
			// 
			// txtFirst
			// 
			this.txtFirst.Location = new System.Drawing.Point(6, 32);
			this.txtFirst.Name = "txtFirst";
			this.txtFirst.Size = new System.Drawing.Size(112, 20);
			this.txtFirst.TabIndex = 2;
			// 
			// txtLast
			// 
			this.txtLast.Location = new System.Drawing.Point(165, 32);
			this.txtLast.Name = "txtLast";
			this.txtLast.Size = new System.Drawing.Size(112, 20);
			this.txtLast.TabIndex = 0;
			// 
			// label12
			// 
			this.label12.BackColor = System.Drawing.Color.Transparent;
			this.label12.Location = new System.Drawing.Point(133, 56);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(32, 16);
			this.label12.TabIndex = 10;
			this.label12.Text = "Fax";
			// 
			// label11
			// 
			this.label11.BackColor = System.Drawing.Color.Transparent;
			this.label11.Location = new System.Drawing.Point(89, 56);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(32, 16);
			this.label11.TabIndex = 8;
			this.label11.Text = "Ext";
			// 
			// label10
			// 
			this.label10.BackColor = System.Drawing.Color.Transparent;
			this.label10.Location = new System.Drawing.Point(6, 56);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(40, 16);
			this.label10.TabIndex = 6;
			this.label10.Text = "Phone";
			// 
			// label4
			// 
			this.label4.BackColor = System.Drawing.Color.Transparent;
			this.label4.Location = new System.Drawing.Point(121, 16);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(24, 16);
			this.label4.TabIndex = 2;
			this.label4.Text = "Mid.";
			// 
			// label3
			// 
			this.label3.BackColor = System.Drawing.Color.Transparent;
			this.label3.Location = new System.Drawing.Point(6, 16);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(64, 16);
			this.label3.TabIndex = 0;
			this.label3.Text = "First Name";
			// 
			// label2
			// 
			this.label2.BackColor = System.Drawing.Color.Transparent;
			this.label2.Location = new System.Drawing.Point(165, 16);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(64, 16);
			this.label2.TabIndex = 4;
			this.label2.Text = "Last Name";
			// 
			// cmdSearch
			// 
			this.cmdSearch.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.cmdSearch.Location = new System.Drawing.Point(442, 153);
			this.cmdSearch.Name = "cmdSearch";
			this.cmdSearch.Size = new System.Drawing.Size(75, 23);
			this.cmdSearch.TabIndex = 2;
			this.cmdSearch.Text = "Search";
			this.cmdSearch.Click += new System.EventHandler(this.cmdSearch_Click);
			// 
			// cmdClear
			// 
			this.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.cmdClear.Location = new System.Drawing.Point(526, 153);
			this.cmdClear.Name = "cmdClear";
			this.cmdClear.Size = new System.Drawing.Size(75, 23);
			this.cmdClear.TabIndex = 3;
			this.cmdClear.Text = "Clear";
			this.cmdClear.Click += new System.EventHandler(this.cmdClear_Click);
			// 
			// lvResults
			// 
			this.lvResults.AlternatingBackColor = System.Drawing.Color.FromArgb(((System.Byte)(245)), ((System.Byte)(245)), ((System.Byte)(254)));
			this.lvResults.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lvResults.FullRowSelect = true;
			this.lvResults.GridLines = true;
			this.lvResults.HideSelection = false;
			this.lvResults.Location = new System.Drawing.Point(5, 5);
			this.lvResults.LockColumnSize = false;
			this.lvResults.Name = "lvResults";
			this.lvResults.ShowColumnToolTips = false;
			this.lvResults.Size = new System.Drawing.Size(604, 210);
			this.lvResults.SortedColumn = 0;
			this.lvResults.TabIndex = 1;
			this.lvResults.UseCompatibleStateImageBehavior = false;
			this.lvResults.View = System.Windows.Forms.View.Details;
			this.lvResults.SelectedIndexChanged += new System.EventHandler(this.lvResults_SelectedIndexChanged);
			this.lvResults.DoubleClick += new System.EventHandler(this.lvResults_DoubleClicked);
			this.lvResults.Click += new System.EventHandler(this.lvResults_Click);
			// 
			// cmdOK
			// 
			this.cmdOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.cmdOK.Location = new System.Drawing.Point(446, 12);
			this.cmdOK.Name = "cmdOK";
			this.cmdOK.Size = new System.Drawing.Size(75, 23);
			this.cmdOK.TabIndex = 2;
			this.cmdOK.Text = "OK";
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			// 
			// gradientPanel1
			// 
			this.gradientPanel1.ColorBegin = System.Drawing.SystemColors.Control;
			this.gradientPanel1.ColorEnd = System.Drawing.SystemColors.Control;
			this.gradientPanel1.Controls.Add(this.cmdCancel);
			this.gradientPanel1.Controls.Add(this.cmdOK);
			this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this.gradientPanel1.Location = new System.Drawing.Point(0, 404);
			this.gradientPanel1.MatchParentSize = false;
			this.gradientPanel1.Name = "gradientPanel1";
			this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
			this.gradientPanel1.NGBorderWidth = 1;
			this.gradientPanel1.RoundedEdgeRadius = 0;
			this.gradientPanel1.Size = new System.Drawing.Size(614, 42);
			this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel1.TabIndex = 4;
			// 
			// gradientPanel3
			// 
			this.gradientPanel3.ColorBegin = System.Drawing.SystemColors.Control;
			this.gradientPanel3.ColorEnd = System.Drawing.SystemColors.Control;
			this.gradientPanel3.Controls.Add(this.lvResults);
			this.gradientPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
			this.gradientPanel3.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
			this.gradientPanel3.Location = new System.Drawing.Point(0, 184);
			this.gradientPanel3.MatchParentSize = false;
			this.gradientPanel3.Name = "gradientPanel3";
			this.gradientPanel3.NGBorderBeginColor = System.Drawing.Color.Black;
			this.gradientPanel3.NGBorderWidth = 1;
			this.gradientPanel3.Padding = new System.Windows.Forms.Padding(5);
			this.gradientPanel3.RoundedEdgeRadius = 0;
			this.gradientPanel3.Size = new System.Drawing.Size(614, 220);
			this.gradientPanel3.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel3.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel3.TabIndex = 4;
			// 
			// SelectProviderForm
			// 
			this.AcceptButton = this.cmdSearch;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.cmdCancel;
			this.ClientSize = new System.Drawing.Size(614, 446);
			this.Controls.Add(this.gradientPanel3);
			this.Controls.Add(this.gradientPanel1);
			this.Controls.Add(this.gradientPanel2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SelectProviderForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Provider Search";
			this.Load += new System.EventHandler(this.SelectProviderForm_Load);
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.SelectProviderForm_FormClosing);
			this.gradientPanel2.ResumeLayout(false);
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.gradientPanel1.ResumeLayout(false);
			this.gradientPanel3.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
