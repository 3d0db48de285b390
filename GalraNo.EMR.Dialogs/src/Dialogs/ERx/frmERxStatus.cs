/*
 * Implements a Windows Forms dialog that searches the practice's electronic prescription message
 * history and lists each message's status, patient, medication, provider and pharmacy. On Load,
 * InitializeForm fills the filter combos (the user and provider filters depend on permissions),
 * builds the result columns, restores saved preferences, and runs a search straight away when auto
 * search was saved as on. LoadStatuses turns the filter controls into SQL criteria, maps each
 * row's response type to a status text and icon, and parses the request message for medication and
 * patient names. It also masks rows the user may not access. Selecting a row drives the Details,
 * Go To Chart and Resend controls, and closing the form writes size, date range, column layout and
 * search filters back to the user_pref table.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using GalraNo;
using GalraNo.BusinessEntity;
using GalraNo.Controls;
using GalraNo.Controls.Grids;
using GalraNo.Controls.Images;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Common.Data;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Dialogs.PharmacyDownload.View;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data.Common;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Security;
using GalraNo.EMR.Security.Inclusion;
using GalraNo.EMR.Shared;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.Erx.Enrollment;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.Dialogs.ERx
{
	/// <summary>
	/// Holds the current user, enterprise and practice IDs for its lifetime; the user, provider,
	/// message and preference queries are scoped by them.
	/// </summary>
	public class frmERxStatus : Form
	{
		/// <summary>
		/// Entries fill cboStatus. LoadStatuses compares the selected entry's name with "ALL" and
		/// otherwise turns it into a response_type condition, and SaveSettings stores the name,
		/// which LoadSettings parses back when auto search is on.
		/// </summary>
		public enum enumERxStatus
		{
			All,
			Pending,
			Sent,
			Failed,
			Verified
		}

		/// <summary>
		/// Entries fill cboType. A selected name other than All is sent unchanged as the
		/// request_type parameter, so the names act as request_type values; All stands for the
		/// fixed list of eight request types in LoadStatuses.
		/// </summary>
		public enum enumERxType
		{
			All,
			NewRx,
			RefillResponse,
			RefillRequest,
			AddPrescriber,
			AddPrescriberLocation,
			UpdatePrescriber,
			UpdatePrescriberLocation,
			ProviderUpdate
		}

		/// <summary>
		/// Column positions of lvResults. The order must match the columns added in
		/// ConfigureListView and the subitems added in LoadStatuses, because EnableResend,
		/// ShowDetails, GoToPatientChart and the width handlers index cells and columns by these
		/// values; Date is 10, the sorter's DateColumn.
		/// </summary>
		private enum enumListColumns
		{
			Status,
			MessageID,
			Network,
			Type,
			Patient,
			MedicationName,
			Provider,
			Pharmacy,
			Fax,
			Phone,
			Date,
			User,
			RequestMessage,
			ErrorDescription,
			PersonID
		}

		/// <summary>
		/// Entries fill cboNetwork; LoadStatuses maps MailOrder to erx_type LANTETO and Retail to
		/// SURESCRIPTS, and the result list shows those stored values back as MailOrder and Retail.
		/// </summary>
		public enum enumNetwork
		{
			All,
			Retail,
			MailOrder
		}

		const uint WM_USER = 0x400;
		/// <summary>
		/// Message number sent to the process's main window by GoToPatientChart, together with the
		/// selected row's person ID.
		/// </summary>
		const uint WM_SET_SELECTED_PATIENT = 1851;

		const string APP_NAME = "eRx Status Dialog";
		/// <summary>
		/// Item names of the five user_pref rows that LoadSettings reads and SaveSettings writes,
		/// each row keyed by enterprise, practice and user.
		/// </summary>
		const string ERX_STATUS_DIALOG_SIZE = "ERX_STATUS_DIALOG_SIZE";
		const string ERX_STATUS_DATE_RANGE = "ERX_STATUS_DATE_RANGE";
		const string ERX_STATUS_COLUMN_SETTINGS = "ERX_STATUS_COLUMN_SETTINGS";
		const string ERX_STATUS_AUTO_SEARCH = "ERX_STATUS_AUTO_SEARCH";
		const string ERX_STATUS_AUTO_SEARCH_PARAMETERS = "ERX_STATUS_AUTO_SEARCH_PARAMS";

		/// <summary>
		/// Fallbacks used by LoadSettings when no date range preference is stored; the days default
		/// matches the designer's starting value of 7 for updDays.
		/// </summary>
		const int DEFAULT_SEARCH_DAYS = 7;
		const int DEFAULT_SEARCH_MONTHS = 1;

		/// <summary>
		/// Permission positions passed to GetPermission; in InitializeForm the multi-user and
		/// multi-provider positions decide whether the user and provider filters can be changed.
		/// </summary>
		const int PERM_POS_ERX_STATUS_DIALOG = 817;
		const int PERM_POS_MULTI_USER_SEARCH = 818;
		const int PERM_POS_MULTI_PROVIDER_SEARCH = 819;
		const int PERM_POS_RESEND = 820;

		/// <summary>
		/// Comparer attached to lvResults by ConfigureListView; lvResults_ColumnClick changes its
		/// sort column and order and then re-sorts the list.
		/// </summary>
		ListViewColumnSorter lvwColumnSorter;
		/// <summary>
		/// Win32 SendMessage taking a StringBuilder as lParam, used by GoToPatientChart; with
		/// CharSet.Ansi the buffer text is marshalled as single-byte characters.
		/// </summary>
		[DllImport("User32.dll", CharSet = CharSet.Ansi)]
		internal static extern uint SendMessage(IntPtr hWnd, uint msg, uint wParam, System.Text.StringBuilder buffer);

		private Label label5;
		private Label label6;
		/// <summary>
		/// Identity values set once in the constructor and used as query parameters and preference
		/// keys throughout the form.
		/// </summary>
		private string msUserID = string.Empty;
		private string msPracticeID = string.Empty;
		private string msEnterpriseID = string.Empty;
		/// <summary>
		/// Stays empty if LoadAssignedProvider fails and holds the empty Guid's text when the user
		/// has no provider row; InitializeForm treats both as no assigned provider, and
		/// LoadProviders excludes this ID from the provider list.
		/// </summary>
		private string msAssignedProviderID = string.Empty;
		/// <summary>
		/// Icons for result rows. The order of the adds in LoadImages gives the indexes
		/// LoadStatuses uses: 0 pending, 1 failed, 2 sent, 3 verified.
		/// </summary>
		private readonly ImageList imglstMain;
		private CheckBox chkAutoSearch;
		private ZENREROUserAccessToken t = null;

		private IContainer components;
		private Label label1;
		private Label label2;
		private Label label3;
		private Label label7;
		private Label label8;
		private Label label9;
		private Label label10;
		private ComboBox cboUser;
		private ComboBox cboType;
		private NGListView lvResults;
		private TextBox txtFirst;
		private TextBox txtLast;
		private TextBox txtMiddle;
		private GroupBox grpDateRange;
		private CheckBox chkDateRange;
		private DateTimePicker dtpStart;
		private DateTimePicker dtpEnd;
		private Button cmdClose;
		private Button cmdSearch;
		private Button cmdResend;
		private ComboBox cboStatus;
		private RadioButton rbnDay;
		private RadioButton rbnMonth;
		private RadioButton rbnBetween;
		private NumericUpDown updMonths;
		private NumericUpDown updDays;
		private Label label11;
		private ComboBox cboProvider;
		private Label label12;
		private ComboBox cboPharmacy;
		private Label label13;
		private ComboBox cboNetwork;
		private Label lblResults;
		private TextBox txtMedication;
		private Label lblMedication;
		private Button cmdDetails;
		private Button cmdGoToChart;
		private ContextMenuStrip ctxStatus;
		private ToolStripMenuItem mnuDetails;
		private ToolStripMenuItem mnuGoToChart;
		private Button cmdPharmacySearch;
		private Button cmdProviderSearch;
		private Button cmdUserSearch;

		/// <summary>
		/// InitializeComponent must run first because it creates lvResults, which receives the
		/// image list. Filters and results are filled later by the Load event, not here.
		/// </summary>
		public frmERxStatus(string UserID, string EnterpriseID, string PracticeID)
		{
			InitializeComponent();

			msUserID = UserID;
			msPracticeID = PracticeID;
			msEnterpriseID = EnterpriseID;

			imglstMain = new ImageList();
			LoadImages();
			lvResults.SmallImageList = imglstMain;
		}

		/// <summary>
		/// Called from the Load event. The designer sets Checked values before attaching the
		/// CheckedChanged handlers, so the first lines sync the date controls' enabled state by
		/// hand. "&lt;Current User&gt;" and "&lt;Assigned Provider&gt;" are added before SetUpCombo
		/// so they sit at index 0 and become the default selection. LoadAssignedProvider must run
		/// before LoadProviders so that provider is not listed twice. LoadSettings must run after
		/// the combos and columns exist because it selects items by ID and sets column widths.
		/// </summary>
		private void InitializeForm()
		{
			grpDateRange.Enabled = chkDateRange.Checked;
			dtpEnd.Enabled = rbnBetween.Checked;
			dtpStart.Enabled = rbnBetween.Checked;
			updMonths.Enabled = rbnMonth.Checked;
			updDays.Enabled = rbnDay.Checked;

			// These combos hold boxed enum values, so SelectedItem.ToString() gives the enum names
			// that LoadStatuses and SaveSettings compare and store.
			cboStatus.DataSource = Enum.GetValues(typeof(enumERxStatus));
			cboType.DataSource = Enum.GetValues(typeof(enumERxType));
			cboNetwork.DataSource = Enum.GetValues(typeof(enumNetwork));
			cboUser.Items.Add(new ComboItem(msUserID, "<Current User>"));
			LoadAssignedProvider();
			// Example: a user with a provider row gets "<Assigned Provider>" at index 0, so
			// SetUpCombo's SelectedIndex = 0 selects it; a user without one gets "<All Providers>"
			// selected instead.
			if (!string.IsNullOrEmpty(msAssignedProviderID) && msAssignedProviderID != Guid.Empty.ToString())
			{
				cboProvider.Items.Add(new ComboItem(msAssignedProviderID, "<Assigned Provider>"));
			}
			// Each call appends an "<All ...>" item with the "%" ID and selects index 0, which for
			// cboUser is still "<Current User>"; the loaders below append after these items.
			SetUpCombo(cboUser, "Users");
			SetUpCombo(cboPharmacy, "Pharmacies");
			SetUpCombo(cboProvider, "Providers");

			// Resend stays off until EnableResend finds a row that qualifies.
			cmdResend.Enabled = false;
			// Without the multi-user permission the combo stays locked on "<Current User>", so
			// searches cover only messages that user created, and other users are never loaded.
			if (GetPermission(PERM_POS_MULTI_USER_SEARCH))
			{
				cboUser.Enabled = true;
				cmdUserSearch.Enabled = true;
				LoadUsers();
			}
			else
			{
				cboUser.Enabled = false;
				cmdUserSearch.Enabled = false;
			}
			// Same gating for providers: without the permission the selection stays at index 0,
			// which is the assigned provider if there is one and otherwise "<All Providers>".
			if (GetPermission(PERM_POS_MULTI_PROVIDER_SEARCH))
			{
				cboProvider.Enabled = true;
				cmdProviderSearch.Enabled = true;
				LoadProviders();
			}
			else
			{
				cboProvider.Enabled = false;
				cmdProviderSearch.Enabled = false;
			}

			// Pharmacies are loaded for every user; only the user and provider lists depend on
			// permissions.
			LoadPhamracies();
			ConfigureListView();
			// Settings can change combo selections, radio buttons and the auto search box, so the
			// auto search check must come after this call.
			LoadSettings();
			//if auto search is checked load the statuses
			if (chkAutoSearch.Checked)
				LoadStatuses();
		}

		/// <summary>
		/// Must be called after any special items are added and before the bulk loaders, since it
		/// selects whatever sits at index 0. A caller passing an empty description must have added
		/// an item first, or setting SelectedIndex to 0 throws.
		/// </summary>
		private void SetUpCombo(ComboBox box, string AllDescription)
		{
			//Insert an "All" node ... unless AllDescription is empty, in which the node does not appear.
			if (!string.IsNullOrEmpty(AllDescription))
			{
				// "%" is the shared marker for no filter: LoadStatuses skips the user, provider
				// and pharmacy conditions when it is selected, and SaveSettings stores it as is.
				box.Items.Add(new ComboItem("%", string.Format("<All {0}>", AllDescription)));
			}
			box.ValueMember = "ID";
			box.DisplayMember = "Item";
			box.SelectedIndex = 0;
		}

		/// <summary>
		/// Appends every active user who belongs to any security group of this practice, except the
		/// current user, who already has the "&lt;Current User&gt;" item; DISTINCT collapses users
		/// in several groups into one row. Names show as "Last, First". A failure goes to
		/// CatchHandler and keeps whatever items were already added.
		/// </summary>
		private void LoadUsers()
		{
			var query = "SELECT DISTINCT u.user_id, u.first_name, u.last_name " +
						"FROM   user_mstr u, user_group_xref x, security_groups s " +
						"WHERE  u.delete_ind = 'N' AND u.user_id = x.user_id AND    s.group_id = x.group_id AND s.practice_id = p01 AND    u.user_id <> p02 " +
						"ORDER BY u.last_name, u.first_name";
			try
			{
				using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					if (dbClient != null)
					{
						using (var dt = new SmartDataTable(query, dbClient, new SmartParam("p01", msPracticeID), new SmartParam("p02", msUserID)))
						{
							foreach (DataRow dataRow in dt.DataTable.Rows)
							{
								cboUser.Items.Add(new ComboItem(
									dataRow["user_id"].ToString(),
									GetFormattedName(dataRow["last_name"].ToString(),
									dataRow["first_name"].ToString(),
									string.Empty,
									string.Empty))
								);
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "LoadUsers");
			}
		}

		/// <summary>
		/// Reads the user's provider link for this practice. With several rows only the first is
		/// used; with none the empty Guid's text is stored, so InitializeForm and the LoadProviders
		/// exclusion still receive a non-empty value.
		/// </summary>
		private void LoadAssignedProvider()
		{
			try
			{
				string query = "select provider_id from user_provider_xref where user_id = p01 and practice_id = p02";
				using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					if (dbClient != null)
					{
						using (var dt = new SmartDataTable(query, dbClient, new SmartParam("p01", msUserID), new SmartParam("p02", msPracticeID)))
						{
							if (dt.Count > 0)
							{
								msAssignedProviderID = dt[0]["provider_id"].ToString();
							}
							else
							{
								msAssignedProviderID = Guid.Empty.ToString();
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "LoadAssignedProvider");
			}
		}

		private void LoadPhamracies()
		{
			try
			{
				PharmacyDataDbHelper manager = PharmacyDataDbHelper.Instance;
				List<PharmacyData> pharmaciesList = manager.GetMappedPharmacyMasterEntries();

				foreach (PharmacyData pharmacy in pharmaciesList)
				{
					cboPharmacy.Items.Add(new ComboItem(pharmacy.PharmacyID, string.Format("{0} ({1})", pharmacy.PharmacyName, pharmacy.AddressLine1)));
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load Pharmacies.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Lists practice providers not deleted at either level who have an eRx row for this
		/// practice with a spi_nbr or rx_hub_provider_id value, so providers with neither never
		/// appear as filter choices. The assigned provider is excluded through p02 because
		/// InitializeForm already added that provider as "&lt;Assigned Provider&gt;".
		/// </summary>
		private void LoadProviders()
		{
			var query = "SELECT pm.provider_id, pm.last_name, pm.first_name, pm.middle_name, pm.degree " +
						"FROM   provider_mstr pm join provider_practice_mstr pp on pp.provider_id = pm.provider_id " +
						"JOIN   erx_provider_mstr e on e.provider_id = pm.provider_id and pp.practice_id = e.practice_id " +
						"WHERE  pp.practice_id = p01 AND pm.delete_ind = 'N' AND pp.delete_ind = 'N' AND    " +
						"( e.spi_nbr IS NOT NULL OR e.rx_hub_provider_id IS NOT NULL ) AND    pm.provider_id <> p02 " +
						"ORDER BY last_name, first_name, middle_name";

			try
			{
				using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					if (dbClient != null)
					{
						using (var dt = new SmartDataTable(query, dbClient, new SmartParam("p01", msPracticeID), new SmartParam("p02", msAssignedProviderID)))
						{
							foreach (DataRow dataRow in dt.DataTable.Rows)
							{
								cboProvider.Items.Add(new ComboItem(
									dataRow["provider_id"].ToString(),
									GetFormattedName(dataRow["last_name"].ToString(),
									dataRow["first_name"].ToString(),
									dataRow["middle_name"].ToString(),
									dataRow["degree"].ToString()))
								);
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load Pharmacies.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Builds "Last, First[ Middle][, Degree]". Example: ("Smith", "John", "A", "MD") gives
		/// "Smith, John A, MD", and ("Smith", "John", "", "") gives "Smith, John". All four empty
		/// would give ", ", which the final check turns into an empty string. LoadStatuses relies
		/// on that empty result to fall back to the patient name parsed from the request message.
		/// </summary>
		private string GetFormattedName(string LastName, string FirstName, string MiddleName, string Degree)
		{
			string formattedName;

			if (string.IsNullOrEmpty(MiddleName))
			{
				formattedName = LastName + ", " + FirstName;
			}
			else
			{
				formattedName = LastName + ", " + FirstName + " " + MiddleName;
			}

			if (!string.IsNullOrEmpty(Degree))
			{
				formattedName = formattedName + ", " + Degree;
			}

			//Make it so users do not see ", " when the name returned is an empty string
			if (formattedName.Trim() == ",")
			{
				formattedName = string.Empty;
			}

			return formattedName;
		}

		/// <summary>
		/// Rebuilds the result list from scratch: both items and columns are cleared, so calling
		/// it, including from the Ctrl+Shift+R reset, empties the current results. The zero-width
		/// columns (Message ID, Request Message, Person ID) carry data the buttons need without
		/// showing it.
		/// </summary>
		private void ConfigureListView()
		{
			try
			{
				lvResults.BeginUpdate();

				// Create a ListViewItemComparer and set its properties.
				lvwColumnSorter = new ListViewColumnSorter();
				// A new sorter replaces any earlier one, so a column reset also drops the chosen
				// sort column and direction. DateColumn is 10, the Date column in enumListColumns.
				lvwColumnSorter.TimeColumn = -1;
				lvwColumnSorter.DateColumn = 10;

				// Give the ListView control columns
				lvResults.ListViewItemSorter = lvwColumnSorter;

				lvResults.FullRowSelect = true;
				lvResults.MultiSelect = false;
				lvResults.View = View.Details;
				lvResults.HideSelection = false;
				lvResults.AllowColumnReorder = true;
				lvResults.Items.Clear();
				lvResults.Columns.Clear();
				lvResults.Columns.Add("Status", 150, HorizontalAlignment.Left);
				lvResults.Columns.Add("Message ID", 0, HorizontalAlignment.Left);
				lvResults.Columns.Add("Network", 90, HorizontalAlignment.Left);
				lvResults.Columns.Add("Message Type", 107, HorizontalAlignment.Left);
				lvResults.Columns.Add("Patient Name", 134, HorizontalAlignment.Left);
				lvResults.Columns.Add("Medication Name", 250, HorizontalAlignment.Left);
				lvResults.Columns.Add("Provider Name", 170, HorizontalAlignment.Left);
				lvResults.Columns.Add("Pharmacy Name", 190, HorizontalAlignment.Left);
				lvResults.Columns.Add("Pharmacy Fax", 90, HorizontalAlignment.Left);
				lvResults.Columns.Add("Pharmacy Phone", 90, HorizontalAlignment.Left);
				lvResults.Columns.Add("Date", 120, HorizontalAlignment.Left);
				lvResults.Columns.Add("User Name", 150, HorizontalAlignment.Left);
				lvResults.Columns.Add("Request Message", 0, HorizontalAlignment.Left);
				lvResults.Columns.Add("Error Description", 400, HorizontalAlignment.Left);
				lvResults.Columns.Add("Person ID", 0, HorizontalAlignment.Left);
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to configure list.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				// EndUpdate sits in finally so a failure while adding columns does not leave the
				// list with painting suspended.
				lvResults.EndUpdate();
			}
		}

		/// <summary>
		/// Runs one search. It asks for confirmation when no date range is set, builds a WHERE
		/// fragment and a matching parameter list from the filters, runs the query, and turns each
		/// row into a list item. Rows failing the medication filter are dropped after the query,
		/// and rows the user cannot access become "** RESTRICTED **" lines with empty cells. The
		/// finally block re-enables painting, updates the result count and turns Resend off even
		/// when the query throws.
		/// </summary>
		private void LoadStatuses()
		{
			int iImageIndex = 0;
			int timeZone = 0;
			string strStatus = string.Empty;
			List<SmartParam> smartParamList = new List<SmartParam>();
			StringBuilder criteria = new StringBuilder();
			string medicationName = string.Empty;
			string patientName = string.Empty;
			if (!chkDateRange.Checked)
			{
				// Answering No returns before the list is cleared, so the earlier results stay on
				// screen.
				if ((DialogResult.No == MessageBox.Show("Searching without a date range could take a long time to finish. Would you like to continue?", "No date range selected", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)))
				{
					return;
				}
			}

			try
			{
				Cursor.Current = Cursors.WaitCursor;
				// Row-dependent actions are reset because the list is about to be cleared;
				// EnableResend turns them on again when a row is selected.
				cmdDetails.Enabled = false;
				cmdGoToChart.Enabled = false;
				mnuDetails.Visible = false;
				// ServerTime is the end point, and the base for subtraction, of the day and month
				// ranges below; the Between range uses the date pickers instead.
				ServerDateTime serverDateTime = new ServerDateTime();

				lvResults.Items.Clear();
				SetResultsLabel(0);
				lvResults.BeginUpdate();

				// The {0} placeholder receives the criteria built below through string.Format; the
				// criteria text contains only fixed SQL and parameter names, and user input goes
				// in as parameter values. The LEFT JOINs keep messages with no matching patient,
				// provider, pharmacy or user, which then show empty names. AccessibleToUser is
				// computed per row by the database function from the user, enterprise, practice,
				// person and inclusion flag.
				var query = "SELECT e.erx_type, e.message_id, " +
							"pm.name AS pharmacy_name, pm.address_Line_1 AS pharmacy_address_line_1, " +
							"pm.city AS pharmacy_city, pm.fax AS pharmacy_fax, pm.phone AS pharmacy_phone, " +
							"um.last_name AS user_last_name, um.first_name as user_first_name, " +
							"p.last_name AS patient_last_name, p.first_name AS patient_first_name, " +
							"p.middle_name AS patient_middle_name, " +
							"pr.last_name AS provider_last_name, pr.first_name AS provider_first_name, " +
							"pr.middle_name AS provider_middle_name, pr.degree, e.response_type, " +
							"e.response_message, e.request_type, e.modify_timestamp, e.request_message, " +
							"e.person_id, e.free_standing_error_ind, e.create_timestamp, " +
							"dbo.fn_patient_accessible_to_user(@user_id, @enterprise_id, @practice_id, e.person_id, @check_inclusion) " +
							"AS AccessibleToUser " +
							"FROM  erx_message_history e " +
							"LEFT JOIN person p (NOLOCK) ON p.person_id = e.person_id " +
							"LEFT JOIN provider_mstr pr (NOLOCK) ON pr.provider_id = e.provider_id " +
							"LEFT OUTER JOIN erx_pharmacy_xref px (NOLOCK) ON px.pharmacy_id = e.pharmacy_id " +
							"LEFT JOIN erx_pharmacy_mstr pm (NOLOCK) ON pm.ncpdp_id = px.ncpdp_id " +
							"LEFT OUTER JOIN user_mstr um (NOLOCK) ON e.created_by = um.user_id " +
							"WHERE e.practice_id = p13 {0} " +
							"ORDER BY e.modify_timestamp DESC";

				smartParamList.Add(new SmartParam("p13", msPracticeID));

				smartParamList.Add(new SmartParam("@user_id", msUserID));
				smartParamList.Add(new SmartParam("@enterprise_id", msEnterpriseID));
				smartParamList.Add(new SmartParam("@practice_id", msPracticeID));
				// The inclusion setting reaches the accessibility function as 1 or 0.
				smartParamList.Add(new SmartParam("@check_inclusion", CurrentEnv.IsInclusionEnabled() ? 1 : 0));

				// A chosen type is matched exactly through p07. All is expanded to a fixed list of
				// eight request types, so messages with any other request_type are never listed.
				if (cboType.SelectedItem.ToString().ToUpper() != "ALL")
				{
					smartParamList.Add(new SmartParam("p07", cboType.SelectedItem.ToString()));
					criteria.Append(" AND e.request_type = p07");
				}
				else
				{
					criteria.Append(" AND e.request_type IN ( 'refillresponse', 'newrx', 'refillrequest', 'addprescriber', 'addprescriberlocation', 'updateprescriber', 'updateprescriberlocation', 'providerupdate' )");
				}

				// Only one of the three radio buttons can be checked, so p01 and p02 are added
				// once. Between covers whole days: start 3/1 and end 3/5 become 3/1 00:00:00 to
				// 3/5 23:59:59. A 7-day setting run at 10:00 covers from 10:00 seven days earlier
				// up to now, and the month option uses AddMonths the same way.
				if (chkDateRange.Checked)
				{
					if (chkDateRange.Checked && rbnBetween.Checked)
					{
						smartParamList.Add(new SmartParam("p01", DateTime.Parse(dtpStart.Text + " 12:00:00 AM")));
						smartParamList.Add(new SmartParam("p02", DateTime.Parse(dtpEnd.Text + " 11:59:59 PM")));
					}
					if (chkDateRange.Checked && rbnMonth.Checked)
					{
						smartParamList.Add(new SmartParam("p01", serverDateTime.ServerTime.AddMonths(-(int)updMonths.Value)));
						smartParamList.Add(new SmartParam("p02", serverDateTime.ServerTime));
					}
					if (chkDateRange.Checked && rbnDay.Checked)
					{
						smartParamList.Add(new SmartParam("p01", serverDateTime.ServerTime.AddDays(-(int)updDays.Value)));
						smartParamList.Add(new SmartParam("p02", serverDateTime.ServerTime));
					}
					criteria.Append(" AND e.create_timestamp BETWEEN p01 AND p02");
				}

				// Each combo whose selected ID is not "%" adds one equality condition; the casts
				// rely on every item in these combos being a ComboItem.
				if (((ComboItem)cboUser.SelectedItem).ID != "%")
				{
					smartParamList.Add(new SmartParam("p03", ((ComboItem)cboUser.SelectedItem).ID));
					criteria.Append(" AND e.created_by = p03");
				}

				if (((ComboItem)cboProvider.SelectedItem).ID != "%")
				{
					smartParamList.Add(new SmartParam("p04", ((ComboItem)cboProvider.SelectedItem).ID));
					criteria.Append(" AND e.provider_id = p04");
				}

				if (((ComboItem)cboPharmacy.SelectedItem).ID != "%")
				{
					smartParamList.Add(new SmartParam("p05", ((ComboItem)cboPharmacy.SelectedItem).ID));
					criteria.Append(" AND e.pharmacy_id = p05");
				}

				// The network name chosen in the list is translated to the stored erx_type value:
				// MailOrder becomes LANTETO and Retail becomes SURESCRIPTS.
				if (cboNetwork.SelectedItem.ToString().ToUpper() != "ALL")
				{
					if ((enumNetwork)cboNetwork.SelectedItem == enumNetwork.MailOrder)
					{
						smartParamList.Add(new SmartParam("p06", "LANTETO"));
					}
					else
					{
						smartParamList.Add(new SmartParam("p06", "SURESCRIPTS"));
					}
					criteria.Append(" AND e.erx_type = p06");
				}

				// Filters on response_type with NULL treated as an empty string: Pending matches
				// no response, Failed matches Error or Unknown, Verified matches Verify, and Sent
				// matches the fixed list of success response types.
				if (cboStatus.SelectedItem.ToString().ToUpper() != "ALL")
				{
					object responseType = null;
					switch ((enumERxStatus)cboStatus.SelectedItem)
					{
						case enumERxStatus.Pending:
							//We will treat response_type = '' as 'PENDING'
							responseType = string.Empty;
							break;
						case enumERxStatus.Sent:
							{
								switch (cboType.SelectedItem.ToString().ToUpper())
								{
									case "REFILLREQUEST":
										responseType = "REFILLRESPONSE";
										break;
									case "ADDPRESCRIBER":
										responseType = "ADDPRESCRIBERRESPONSE";
										break;
									case "ADDPRESCRIBERLOCATION":
										responseType = "ADDPRESCRIBERLOCATIONRESPONSE";
										break;
									default:
										//Look for any response message except error and unknown
										responseType = "Status";
										break;
								}
								break;
							}
						case enumERxStatus.Failed:
							responseType = "Error";
							break;
						case enumERxStatus.Verified:
							responseType = "Verify";
							break;
					}

					if ((enumERxStatus)cboStatus.SelectedItem == enumERxStatus.Failed)
					{
						smartParamList.Add(new SmartParam("p08", responseType, typeof(string), ParameterDirection.Input));
						smartParamList.Add(new SmartParam("p12", "Unknown", typeof(string), ParameterDirection.Input));
						//We have to look for both Error and Unknown
						criteria.Append(" AND ( ISNULL(e.response_type, '') = p08 OR ISNULL(e.response_type, '') = p12 )");
					}
					else if ((enumERxStatus)cboStatus.SelectedItem == enumERxStatus.Pending)
					{
						//There is no response message, so we have to look for empty response type
						criteria.Append(" AND ISNULL(e.response_type, '') = '' ");
					}
					else if ((enumERxStatus)cboStatus.SelectedItem == enumERxStatus.Verified)
					{
						smartParamList.Add(new SmartParam("p08", responseType, typeof(string), ParameterDirection.Input));
						criteria.Append(" AND ISNULL(e.response_type, '') = p08");
					}
					else
					{
						//to make sure we don't pull back any "pending" statuses
						criteria.Append(" AND e.response_type in ( 'STATUS', 'REFILLRESPONSE', 'ADDPRESCRIBERRESPONSE', 'ADDPRESCRIBERLOCATIONRESPONSE', 'UPDATEPRESCRIBERRESPONSE', 'UPDATEPRESCRIBERLOCATIONRESPONSE', 'PROVIDERUPDATE' )");
					}
				}

				// Name filters are prefix matches: typing "jo" in First sends "jo%", which matches
				// Jon and Joanne. Each box adds its own condition only when it holds more than
				// spaces.
				if (!string.IsNullOrEmpty(txtFirst.Text.Trim()))
				{
					smartParamList.Add(new SmartParam("p09", txtFirst.Text + "%"));
					criteria.Append(" AND p.first_name like p09");
				}
				if (!string.IsNullOrEmpty(txtMiddle.Text.Trim()))
				{
					smartParamList.Add(new SmartParam("p10", txtMiddle.Text + "%"));
					criteria.Append(" AND p.middle_name like p10");
				}
				if (!string.IsNullOrEmpty(txtLast.Text.Trim()))
				{
					smartParamList.Add(new SmartParam("p11", txtLast.Text + "%"));
					criteria.Append(" AND p.last_name like p11");
				}

				// Set up request to retireve data
				using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					if (dbClient != null)
					{
						// string.Format inserts the criteria text; the parameter array carries
						// every value the criteria and the SELECT list name.
						using (SmartDataTable dataTable = new SmartDataTable(string.Format(query, criteria), dbClient, smartParamList.ToArray()))
						{

							foreach (SmartRow dataRow in dataTable)
							{
								var isMessageAccessibleToUser = IsMessageAccessibleToUser(dataRow["AccessibleToUser"].GetString(), dataRow["request_type"].GetString());
								// The upper-cased response type picks the status text and icon
								// index. STATUS rows are graded by the code in the parsed response
								// message, and the named response types read "Sent". ERROR and
								// UNKNOWN use the failed icon, and VERIFY reads "Verified".
								// Anything else, including an empty response, reads "Pending".
								switch (dataRow["response_type"].GetString().ToUpper())
								{
									case "STATUS":
										{
											//If the response type is status, then we use the response_type = STATUS and we loook at the status code
											string statusCode = new CommunicationMessageReader(GalraNo.Erx.Utility.GetSchemaFileName(dataRow["response_message"].GetString())).GetCommunicationMessage(dataRow["response_message"].GetString()).Code;
											// Code "010" gives "Sent - Verified". Code "000"
											// becomes "Sent - Verify Timed Out" once more than two
											// hours have passed since create_timestamp, and "Sent
											// - Pending Verification" before that. Example:
											// created at 10:00 and viewed at 12:30 is 2.5 hours,
											// so it has timed out. Any other code stays pending
											// verification.
											DateTime timeSent = dataRow["create_timestamp"].GetDateTime();
											if (statusCode == "010")//We received confirmation thatthe message was verified
											{
												strStatus = "Sent - Verified";
											}
											else if (statusCode == "000")
											{
												if ((DateTime.Now - timeSent).TotalHours > 2)
												{
													strStatus = "Sent - Verify Timed Out";
												}
												else
												{
													strStatus = "Sent - Pending Verification";
												}
											}
											else
											{
												strStatus = "Sent - Pending Verification";
											}

											iImageIndex = 2;

											break;
										}
									case "REFILLRESPONSE":
									case "ADDPRESCRIBERRESPONSE":
									case "ADDPRESCRIBERLOCATIONRESPONSE":
									case "UPDATEPRESCRIBERRESPONSE":
									case "UPDATEPRESCRIBERLOCATIONRESPONSE":
									case "PROVIDERUPDATE":
										{
											iImageIndex = 2;
											strStatus = "Sent";
											break;
										}
									case "ERROR":
										{
											iImageIndex = 1;
											strStatus = dataRow["response_type"].GetString().ToUpper() == "ERROR" ? "Sent - Error" : "Error";
											break;
										}
									case "UNKNOWN":
										{
											iImageIndex = 1;
											strStatus = "Error";
											break;
										}
									case "VERIFY":
										{
											iImageIndex = 3;
											strStatus = "Verified";
											break;
										}
									default:
										{
											iImageIndex = 0;
											strStatus = "Pending";
											break;
										}
								}

								// ParceMessage clears both names before parsing, so a row whose
								// message cannot be parsed shows empty names rather than the
								// previous row's. The medication filter that follows is a
								// case-insensitive prefix match under en-US rules, applied after
								// the query. Example: "amox" keeps "Amoxicillin 500 MG". A row
								// with no parsed medication name is dropped whenever the filter
								// box has text.
								ParceMessage(dataRow["request_message"].GetString(), dataRow["request_type"].GetString(), dataRow["erx_type"].GetString(), ref medicationName, ref patientName);

								//If the medication name is not empty, then we need to make sure that it matches the criteria specified in txtMedication
								if (string.IsNullOrEmpty(txtMedication.Text.Trim()) || medicationName.StartsWith(txtMedication.Text, true, new CultureInfo("en-us")))
								{
									// Inaccessible rows still appear and are counted, but carry no
									// message ID; EnableResend and ShowDetails use that empty ID
									// to keep the details actions off.
									if (isMessageAccessibleToUser)
									{
										// Subitems are added strictly in enumListColumns order, so
										// inserting or skipping one shifts every later column.
										// UseItemStyleForSubItems is off so that the patient cell
										// alone can be red.
										ListViewItem lviResult = new ListViewItem(strStatus, iImageIndex);
										lviResult.UseItemStyleForSubItems = false;
										// The Date column shows modify_timestamp, not
										// create_timestamp, as a short date and time followed by
										// the zone abbreviation.
										ServerDateTime sdtMessageSent = new ServerDateTime(dataRow["modify_timestamp"].GetDateTime(), timeZone);
										lviResult.SubItems.Add(dataRow["message_id"].ToString());
										if (dataRow["erx_type"].ToString().Trim().ToUpper() == "LANTETO")
										{
											lviResult.SubItems.Add("MailOrder");
										}
										else if (dataRow["erx_type"].ToString().Trim().ToUpper() == "SURESCRIPTS")
										{
											lviResult.SubItems.Add("Retail");
										}
										else
										{
											lviResult.SubItems.Add(dataRow["erx_type"].ToString().Trim());
										}
										lviResult.SubItems.Add(dataRow["request_type"].GetString());
										// The name parsed from the request message is used, in
										// red, when the message has no linked person (the empty
										// Guid) or the linked person's name formats to an empty
										// string.
										if (dataRow["person_id"].ToString() == Guid.Empty.ToString() || string.IsNullOrEmpty(GetFormattedName(dataRow["patient_last_name"].ToString().Trim(), dataRow["patient_first_name"].ToString().Trim(), dataRow["patient_middle_name"].ToString().Trim(), string.Empty)))
										{
											//make patient restricted indicate that the name needs to be populated
											lviResult.SubItems.Add(patientName, Color.Red, SystemColors.Window, SystemFonts.DefaultFont);
										}
										else
										{
											lviResult.SubItems.Add(GetFormattedName(dataRow["patient_last_name"].ToString().Trim(), dataRow["patient_first_name"].ToString().Trim(), dataRow["patient_middle_name"].ToString().Trim(), string.Empty));
										}
										lviResult.SubItems.Add(medicationName);
										lviResult.SubItems.Add(GetFormattedName(dataRow["provider_last_name"].ToString(), dataRow["provider_first_name"].ToString(), dataRow["provider_middle_name"].ToString(), dataRow["degree"].ToString()));
										if (!string.IsNullOrEmpty(dataRow["pharmacy_name"].GetString().Trim()))
										{
											lviResult.SubItems.Add(string.Format("{0} ({1})", dataRow["pharmacy_name"].ToString().Trim(), dataRow["pharmacy_address_line_1"].ToString().Trim()));
										}
										else
										{
											lviResult.SubItems.Add(string.Empty);
										}
										lviResult.SubItems.Add(GalraNo.Erx.Utility.FormatPhone(dataRow["pharmacy_fax"].GetString()));
										lviResult.SubItems.Add(GalraNo.Erx.Utility.FormatPhone(dataRow["pharmacy_phone"].GetString()));
										lviResult.SubItems.Add(string.Format("{0} {1}", sdtMessageSent.ToString("g"), sdtMessageSent.Abbreviation));
										lviResult.SubItems.Add(GetFormattedName(dataRow["user_last_name"].ToString(), dataRow["user_first_name"].ToString(), string.Empty, string.Empty));
										lviResult.SubItems.Add(dataRow["request_message"].GetString().Trim());
										// Error Description comes from the response message: a
										// status message's description or code lookup, the raw
										// text of an error message, and otherwise an empty string.
										lviResult.SubItems.Add(GetErrorDescription(dataRow["response_message"].GetString(), GalraNo.Erx.Utility.GetSchemaFileName(dataRow["response_message"].GetString())));
										lviResult.SubItems.Add(dataRow["person_id"].ToString());
										// The short time string is kept in the Date cell's Tag
										// alongside the displayed date, for the sorter that has
										// this column as its date column.
										lviResult.SubItems[10].Tag = sdtMessageSent.ToString("t");
										lvResults.Items.Add(lviResult);
										lviResult = null;
									}
									else
									{
										ListViewItem lviResult = new ListViewItem("** RESTRICTED **");
										// Columns.Count - 1 blank subitems are added because the
										// item text already fills the first column, so the row has
										// one cell per column like a full row.
										for (int i = 0; i < lvResults.Columns.Count - 1; i++)
										{
											lviResult.SubItems.Add("");
										}
										//the admin should be allowed to see the message but without seeing the patient details
										lviResult.ForeColor = Color.Red;
										lvResults.Items.Add(lviResult);
									}
								}
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load results.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				// Pairs with the BeginUpdate inside the try, so list painting resumes even after
				// an error.
				lvResults.EndUpdate();
				SetResultsLabel(lvResults.Items.Count);
				cmdResend.Enabled = false;
				Cursor.Current = Cursors.Default;
			}
		}

		/// <summary>
		/// Decides visibility from the database function's indicator. "Y" in any case gives true.
		/// Any other non-empty value gives true only for ADDPRESCRIBER, ADDPRESCRIBERLOCATION,
		/// UPDATEPRESCRIBERLOCATION and PROVIDERUPDATE requests, and a null or empty indicator
		/// gives false. Example: indicator "N" on a NEWRX row is restricted, while "N" on a
		/// PROVIDERUPDATE row is shown.
		/// </summary>
		private bool IsMessageAccessibleToUser(string accessiblToUserInd, string requestType)
		{
			bool isMessageAccessibleToUser = false;
			if (!string.IsNullOrEmpty(accessiblToUserInd))
			{
				if ((accessiblToUserInd.ToUpper().CompareTo("Y") != 0))
				{
					switch (requestType.ToUpper())
					{
						case "ADDPRESCRIBER":
						case "ADDPRESCRIBERLOCATION":
						case "UPDATEPRESCRIBERLOCATION":
						case "PROVIDERUPDATE":
							isMessageAccessibleToUser = true;
							break;
					}
				}
				else
				{
					isMessageAccessibleToUser = true;
				}
			}
			return isMessageAccessibleToUser;
		}

		/// <summary>
		/// Reads medication and patient names from the stored request message for refill requests,
		/// new prescriptions and refill responses; other message types leave both names empty. The
		/// request type and eRx type strings are parsed case-insensitively into their enums. An
		/// unrecognised value or a reader failure goes to CatchHandler and leaves both names empty,
		/// because they are cleared first.
		/// </summary>
		private void ParceMessage(string RequestMessage, string RequestType, string ERxType, ref string MedicationName, ref string PatientName)
		{
			try
			{
				MedicationName = string.Empty;
				PatientName = string.Empty;
				enumMessageType messageType = ( enumMessageType )Enum.Parse( typeof( enumMessageType ), RequestType, true );
				enumEnrollmentType enrollmentType = ( enumEnrollmentType )Enum.Parse( typeof( enumEnrollmentType ), ERxType, true );
				enumMessageSchema enumMessageSchema = GalraNo.Erx.Utility.GetSchemaFileName( RequestMessage );

				if( messageType == enumMessageType.RxRefillRequest )
				{
					RxRefillRequestReader reader = new RxRefillRequestReader( enumMessageSchema );
					RxRefillRequest refillRequest = reader.GetRxRefillRequestReader( RequestMessage );
					MedicationName = refillRequest.MedicationPrescribed.DrugDescription;
					PatientName = GetFormattedName( refillRequest.Patient.Name.LastName, refillRequest.Patient.Name.FirstName, refillRequest.Patient.Name.MiddleName, string.Empty );
				}
				else if( messageType == enumMessageType.NewRx )
				{
					NewRxReader newRxReader = new NewRxReader( enumMessageSchema );
					NewRxRequest request = newRxReader.GetNewRxRequest( RequestMessage );
					MedicationName = request.MedicationPrescribed.DrugDescription;
					PatientName = GetFormattedName( request.Patient.Name.LastName, request.Patient.Name.FirstName, request.Patient.Name.MiddleName, string.Empty );
				}
				else if( messageType == enumMessageType.RxRefillResponse )
				{
					RxRefillResponseReader refillResponseReader = new RxRefillResponseReader( enumMessageSchema );
					RxRefillResponse refillResponse = refillResponseReader.GetRxRefillResponse( RequestMessage );
					MedicationName = refillResponse.MedicationPrescribed.DrugDescription;
					PatientName = GetFormattedName( refillResponse.Patient.Name.LastName, refillResponse.Patient.Name.FirstName, refillResponse.Patient.Name.MiddleName, string.Empty );
				}
			}
			catch( Exception ex )
			{
				Utility.CatchHandler( ex, "ParceMessage()" );
			}
		}

		/// <summary>
		/// Returns an empty string for an empty message. A status message gives its own
		/// description, or the text looked up from its description code when the description is
		/// empty. An error message returns the whole message text, and other types give an empty
		/// string. Exceptions go to CatchHandler and also give an empty string.
		/// </summary>
		private string GetErrorDescription(string MessageText, enumMessageSchema Schema)
		{
			string errorDescription = string.Empty;
			try
			{
				if (!string.IsNullOrEmpty(MessageText))
				{
					MessageIdentifier mi = new MessageIdentifier(MessageText);
					enumMessageType messageType = mi.GetMessageType();

					if (messageType == enumMessageType.Status)
					{
						CommunicationMessageReader cmr = new CommunicationMessageReader(Schema);
						CommunicationMessage cm = cmr.GetCommunicationMessage(MessageText);

						if (string.IsNullOrEmpty(cm.Description))
						{
							errorDescription = GalraNo.Erx.Utility.GetErrorDescription(cm.DescriptionCode);
						}
						else
						{
							errorDescription = cm.Description;
						}
					}
					else if (messageType == enumMessageType.Error)
					{
						errorDescription = MessageText;
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "GetErrorDescription()");
			}

			return errorDescription;
		}

		private void ResendFax()
		{
		}

		/// <summary>
		/// Restores the five user_pref items for this user, practice and enterprise. Size is stored
		/// as "width|height", date range as "days|months|type", auto search as a Boolean string,
		/// filters as six pipe-separated values, and column layout as "index:display:width;"
		/// repeated. Missing rows keep the defaults: minimum form size, 7 days, 1 month and the day
		/// option. Any parse error shows a message box and skips the remaining settings, and the
		/// table is disposed in finally.
		/// </summary>
		private void LoadSettings()
		{
			string range = string.Empty;
			SmartDataTable userPrefsTable = null;
			int width = MinimumSize.Width;
			int height = MinimumSize.Height;
			int days = DEFAULT_SEARCH_DAYS;
			int months = DEFAULT_SEARCH_MONTHS;

			try
			{
				using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					if (dbClient != null)
					{
						//in this part of the code we are going to bring everything if the user has previous settings
						var localUserID = msUserID;
						SmartParam localSpUserId = new SmartParam("@user_id", localUserID);
						SmartParam enterpriseId = new SmartParam("@enterprise_id", msEnterpriseID);
						SmartParam practiceId = new SmartParam("@practice_id", msPracticeID);
						SmartParam spSize = new SmartParam("@Size", ERX_STATUS_DIALOG_SIZE);
						SmartParam spRange = new SmartParam("@Range", ERX_STATUS_DATE_RANGE);
						SmartParam spColumnSettings = new SmartParam("@corder", ERX_STATUS_COLUMN_SETTINGS);
						SmartParam spAutoSearch = new SmartParam("@autosearch", ERX_STATUS_AUTO_SEARCH);
						SmartParam spAutoSearchParameters = new SmartParam("@asp", ERX_STATUS_AUTO_SEARCH_PARAMETERS);


						string query = "SELECT enterprise_id, practice_id, user_id, item_name, item_value FROM   user_pref " +
						"WHERE  user_id = @user_id" +
						" AND practice_id = @practice_id" +
						" AND    enterprise_id = @enterprise_id" +
						" AND item_name = @Size" +
						" OR     item_name = @Range OR item_name = @corder" +
						" OR item_name = @autosearch OR item_name = @asp";

						userPrefsTable = new SmartDataTable(query, dbClient, localSpUserId, practiceId, enterpriseId, spSize, spRange, spColumnSettings, spAutoSearch, spAutoSearchParameters);

						// Find looks a row up by enterprise, practice, user and item name, and
						// returns null when that item was never saved.
						SmartRow sizeRow = userPrefsTable.Find(msEnterpriseID, msPracticeID, localUserID, ERX_STATUS_DIALOG_SIZE);
						SmartRow dateRow = userPrefsTable.Find(msEnterpriseID, msPracticeID, localUserID, ERX_STATUS_DATE_RANGE);
						SmartRow columnPrefs = userPrefsTable.Find(msEnterpriseID, msPracticeID, localUserID, ERX_STATUS_COLUMN_SETTINGS);
						SmartRow autoSearch = userPrefsTable.Find(msEnterpriseID, msPracticeID, localUserID, ERX_STATUS_AUTO_SEARCH);
						SmartRow autoSearchParams = userPrefsTable.Find(msEnterpriseID, msPracticeID, localUserID, ERX_STATUS_AUTO_SEARCH_PARAMETERS);

						// Example: "820|600" sets width 820 and height 600; an empty part keeps
						// the minimum-size value.
						if (sizeRow != null)
						{
							//if we previously saved the window size, then we read those values, otherwise we will just use the minimum size
							string strSize = ((Core.NGValue)(sizeRow["item_value"])).Value.ToString();
							string[] arrSize = strSize.Split('|');
							if (arrSize.Length > 0)
							{
								if (arrSize[0] != string.Empty)
									width = int.Parse(arrSize[0]);
								if (arrSize[1] != string.Empty)
									height = int.Parse(arrSize[1]);
							}
						}

						// Example: "14|2|MONTH" sets 14 days and 2 months and checks the month
						// option; a value without a third part falls to the day option in the
						// switch below.
						if (dateRow != null)
						{
							string strRange = ((Core.NGValue)(dateRow["item_value"])).Value.ToString();
							string[] arrRange = strRange.Split('|');
							if (arrRange.Length > 0)
							{
								//arrRange[0]  - days
								//arrRange[1]  - months
								//arrRange[2]  - type ( day, month, between )
								//parse [0] as an integer
								if (arrRange[0] != string.Empty)
									days = int.Parse(arrRange[0]);

								//parse [1] as an integer
								if (arrRange[1] != string.Empty)
									months = int.Parse(arrRange[1]);

								//[2] is the range type, "DAY", "MONTH" or "DATE"
								if (arrRange.Length > 2 && arrRange[2] != string.Empty)
								{
									range = arrRange[2];
								}
							}
						}

						Size = new Size(width, height);
						updDays.Value = days;
						updMonths.Value = months;

						// Changing which radio button is checked raises CheckedChanged, whose
						// handlers update the enabled state of the day, month and date controls.
						switch (range.ToUpper())
						{
							case "DATE":
								rbnBetween.Checked = true;
								break;
							case "MONTH":
								rbnMonth.Checked = true;
								break;
							default: //DAY
								rbnDay.Checked = true;
								break;
						}
						//this is the part where we try to set the order of the columns
						if (columnPrefs != null)
						{
							// Example: "5:3:300" places column 5 (Medication Name) at display
							// position 3 with width 300. For the fixed columns in the switch only
							// the display position is restored, so they keep the widths from
							// ConfigureListView; lvResults_ColumnWidthChanging blocks resizing the
							// same columns. The trailing semicolon gives an empty piece that is
							// skipped.
							string[] preferences = ((Core.NGValue)(columnPrefs["item_value"])).Value.ToString().Split(';');
							foreach (string pref in preferences)
							{
								if (!string.IsNullOrEmpty(pref))
								{
									int columnIndex = Convert.ToInt32(pref.Split(':')[0]);
									int columnDisplayIndex = Convert.ToInt32(pref.Split(':')[1]);
									int columnWidth = Convert.ToInt32(pref.Split(':')[2]);
									lvResults.Columns[columnIndex].DisplayIndex = columnDisplayIndex;
									switch (columnIndex)
									{
										case (int)enumListColumns.MessageID:
										case (int)enumListColumns.Status:
										case (int)enumListColumns.PersonID:
										case (int)enumListColumns.Network:
										case (int)enumListColumns.Date:
										case (int)enumListColumns.RequestMessage:
											lvResults.Columns[columnIndex].Width = lvResults.Columns[columnIndex].Width;
											continue;
										default:
											lvResults.Columns[columnIndex].Width = columnWidth;
											break;
									}
								}
							}
						}
						//now we check and see if the auto search crieria has value
						if (autoSearch != null)
						{
							// An empty stored value leaves the box as the designer set it.
							// Otherwise the text must be "True" or "False" in any case, as
							// SaveSettings writes it, or Convert.ToBoolean throws.
							if (!string.IsNullOrEmpty(((Core.NGValue)(autoSearch["item_value"])).Value.ToString()))
								chkAutoSearch.Checked = Convert.ToBoolean(((Core.NGValue)(autoSearch["item_value"])).Value.ToString());
						}

						// Filters are restored only when auto search is on. The six parts are
						// user, provider, pharmacy, network, message type and status, in the order
						// SaveSettings writes them. An ID missing from its combo leaves that
						// combo's default selection, while enum names are parsed
						// case-insensitively and throw if unknown. Example:
						// "%|%|%|All|NewRx|Failed" selects all users, providers and pharmacies and
						// failed new prescriptions.
						if (autoSearchParams != null && chkAutoSearch.Checked)
						{
							var searchParams = ((Core.NGValue)(autoSearchParams["item_value"])).Value.ToString().Split('|');
							var selectedUserId = searchParams[0];
							var selectedProviderId = searchParams[1];
							var selectedPharmacyId = searchParams[2];
							var selectedNetwork = searchParams[3];
							var selectedMessageType = searchParams[4];
							var selectedStatus = searchParams[5];

							FindComboItem(ref cboUser, selectedUserId);
							FindComboItem(ref cboProvider, selectedProviderId);
							FindComboItem(ref cboPharmacy, selectedPharmacyId);
							cboType.SelectedItem = (enumERxType)Enum.Parse(typeof(enumERxType), selectedMessageType, true); ;
							cboStatus.SelectedItem = (enumERxStatus)Enum.Parse(typeof(enumERxStatus), selectedStatus, true); ;
							cboNetwork.SelectedItem = (enumNetwork)Enum.Parse(typeof(enumNetwork), selectedNetwork, true); ;
						}
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to get settings from database.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (userPrefsTable != null)
				{
					userPrefsTable.Dispose();
				}
			}
		}

		/// <summary>
		/// Called from FormClosing. Loads the existing preference rows with the same query shape as
		/// LoadSettings and creates any missing row with its key and creation fields. It then
		/// overwrites item_value and the modify fields on all five rows, appends only the new ones,
		/// and writes everything with one Update call. The written formats must stay those
		/// LoadSettings parses. A failure shows a message box, and the form still closes.
		/// </summary>
		private void SaveSettings()
		{
			SmartDataTable userPrefsTable = null;
			bool isNewWindow = false;
			bool isNewDate = false;
			bool isNewColumn = false;
			bool isNewAutoSearch = false;
			bool isNewAutoSearchParams = false;
			string range = string.Empty;
			string columnSettings = string.Empty;

			try
			{
				using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					if (dbClient != null)
					{
						// The last matching check wins; with the three options in one group only
						// one of them is checked, and if none is, the empty range loads back as
						// the day option.
						if (rbnMonth.Checked)
						{
							range = "MONTH";
						}

						if (rbnDay.Checked)
						{
							range = "DAY";
						}

						if (rbnBetween.Checked)
						{
							range = "DATE";
						}

						// Example: an unmoved Status column at width 150 writes "0:0:150;" first.
						// All fifteen columns are written, including the zero-width hidden ones,
						// each followed by a semicolon.
						foreach (ColumnHeader column in lvResults.Columns)
						{
							//format of the pref is columnindex:displayindex:columnwidth
							columnSettings += string.Format("{0}:{1}:{2};", column.Index, column.DisplayIndex, column.Width);
						}

						SmartParam spUserId = new SmartParam("@user_id", msUserID);
						SmartParam enterpriseId = new SmartParam("@enterprise_id", msEnterpriseID);
						SmartParam practiceId = new SmartParam("@practice_id", msPracticeID);
						SmartParam spSize = new SmartParam("@Size", ERX_STATUS_DIALOG_SIZE);
						SmartParam spRange = new SmartParam("@Range", ERX_STATUS_DATE_RANGE);
						SmartParam spColumnSetting = new SmartParam("@corder", ERX_STATUS_COLUMN_SETTINGS);
						SmartParam spAutoSearch = new SmartParam("@autosearch", ERX_STATUS_AUTO_SEARCH);
						SmartParam spAutoSearchParameters = new SmartParam("@asp", ERX_STATUS_AUTO_SEARCH_PARAMETERS);

						string query = "SELECT enterprise_id, practice_id, user_id, item_name, item_value, created_by, modified_by, create_timestamp, modify_timestamp FROM   user_pref " +
							"WHERE user_id = @user_id" +
							" AND practice_id = @practice_id" +
							" AND enterprise_id = @enterprise_id" +
							" AND item_name = @Size" +
							" OR item_name = @Range OR item_name = @corder" +
							" OR item_name = @autosearch OR item_name = @asp";

						userPrefsTable = new SmartDataTable(query, dbClient, spUserId, practiceId, enterpriseId, spSize, spRange, spColumnSetting, spAutoSearch, spAutoSearchParameters);

						SmartRow sizeRow = userPrefsTable.Find(msEnterpriseID, msPracticeID, msUserID, ERX_STATUS_DIALOG_SIZE);
						SmartRow dateRow = userPrefsTable.Find(msEnterpriseID, msPracticeID, msUserID, ERX_STATUS_DATE_RANGE);
						SmartRow columnPrefs = userPrefsTable.Find(msEnterpriseID, msPracticeID, msUserID, ERX_STATUS_COLUMN_SETTINGS);
						SmartRow autoSearch = userPrefsTable.Find(msEnterpriseID, msPracticeID, msUserID, ERX_STATUS_AUTO_SEARCH);
						SmartRow autoSearchParams = userPrefsTable.Find(msEnterpriseID, msPracticeID, msUserID, ERX_STATUS_AUTO_SEARCH_PARAMETERS);
						// New rows get their key columns and creation stamp here; existing rows
						// keep theirs, and only the value and modify fields change below.
						if (sizeRow == null)
						{
							isNewWindow = true;
							sizeRow = userPrefsTable.NewRow();
							sizeRow["enterprise_id"] = new SmartValue(msEnterpriseID);
							sizeRow["practice_id"] = new SmartValue(msPracticeID);
							sizeRow["user_id"] = new SmartValue(msUserID);
							sizeRow["item_name"] = new SmartValue(ERX_STATUS_DIALOG_SIZE);
							sizeRow["created_by"] = new SmartValue(msUserID);
							sizeRow["create_timestamp"] = SmartValue.GetDate();
						}

						sizeRow["item_value"] = new SmartValue(this.Width.ToString() + "|" + this.Height.ToString());
						sizeRow["modify_timestamp"] = SmartValue.GetDate();
						sizeRow["modified_by"] = new SmartValue(msUserID);

						if (dateRow == null)
						{
							isNewDate = true;
							dateRow = userPrefsTable.NewRow();
							dateRow["enterprise_id"] = new SmartValue(msEnterpriseID);
							dateRow["practice_id"] = new SmartValue(msPracticeID);
							dateRow["user_id"] = new SmartValue(msUserID);
							dateRow["item_name"] = new SmartValue(ERX_STATUS_DATE_RANGE);
							dateRow["created_by"] = new SmartValue(msUserID);
							dateRow["create_timestamp"] = SmartValue.GetDate();
						}
						dateRow["item_value"] = new SmartValue(updDays.Value.ToString() + "|" + updMonths.Value.ToString() + "|" + range);
						dateRow["modify_timestamp"] = SmartValue.GetDate();
						dateRow["modified_by"] = new SmartValue(msUserID);

						if (columnPrefs == null)
						{
							isNewColumn = true;
							columnPrefs = userPrefsTable.NewRow();
							columnPrefs["enterprise_id"] = new SmartValue(msEnterpriseID);
							columnPrefs["practice_id"] = new SmartValue(msPracticeID);
							columnPrefs["user_id"] = new SmartValue(msUserID);
							columnPrefs["item_name"] = new SmartValue(ERX_STATUS_COLUMN_SETTINGS);
							columnPrefs["created_by"] = new SmartValue(msUserID);
							columnPrefs["create_timestamp"] = SmartValue.GetDate();
						}
						columnPrefs["item_value"] = new SmartValue(columnSettings);
						columnPrefs["modify_timestamp"] = SmartValue.GetDate();
						columnPrefs["modified_by"] = new SmartValue(msUserID);

						if (autoSearch == null)
						{
							isNewAutoSearch = true;
							autoSearch = userPrefsTable.NewRow();
							autoSearch["enterprise_id"] = new SmartValue(msEnterpriseID);
							autoSearch["practice_id"] = new SmartValue(msPracticeID);
							autoSearch["user_id"] = new SmartValue(msUserID);
							autoSearch["item_name"] = new SmartValue(ERX_STATUS_AUTO_SEARCH);
							autoSearch["created_by"] = new SmartValue(msUserID);
							autoSearch["create_timestamp"] = SmartValue.GetDate();
						}
						autoSearch["item_value"] = new SmartValue(chkAutoSearch.Checked.ToString());
						autoSearch["modify_timestamp"] = SmartValue.GetDate();
						autoSearch["modified_by"] = new SmartValue(msUserID);

						if (autoSearchParams == null)
						{
							isNewAutoSearchParams = true;
							autoSearchParams = userPrefsTable.NewRow();
							autoSearchParams["enterprise_id"] = new SmartValue(msEnterpriseID);
							autoSearchParams["practice_id"] = new SmartValue(msPracticeID);
							autoSearchParams["user_id"] = new SmartValue(msUserID);
							autoSearchParams["item_name"] = new SmartValue(ERX_STATUS_AUTO_SEARCH_PARAMETERS);
							autoSearchParams["created_by"] = new SmartValue(msUserID);
							autoSearchParams["create_timestamp"] = SmartValue.GetDate();
						}
						// Stores the combo IDs ("%" for an All entry) and the enum names of
						// network, type and status, pipe-separated in the order LoadSettings
						// splits them.
						autoSearchParams["item_value"] = new SmartValue($"{((ComboItem ) cboUser.SelectedItem).ID}|{((ComboItem)cboProvider.SelectedItem).ID}|{((ComboItem)cboPharmacy.SelectedItem).ID}|{cboNetwork.SelectedValue.ToString()}|{cboType.SelectedValue.ToString()}|{cboStatus.SelectedValue.ToString()}");
						autoSearchParams["modify_timestamp"] = SmartValue.GetDate();
						autoSearchParams["modified_by"] = new SmartValue(msUserID);

						// Only rows created above are added; rows that were found already belong
						// to the table, and Update saves them as changes alongside the inserts.
						if (isNewWindow)
							userPrefsTable.Add(sizeRow);

						if (isNewDate)
							userPrefsTable.Add(dateRow);

						if (isNewColumn)
							userPrefsTable.Add(columnPrefs);

						if (isNewAutoSearch)
							userPrefsTable.Add(autoSearch);

						if (isNewAutoSearchParams)
							userPrefsTable.Add(autoSearchParams);

						userPrefsTable.Update();
					}
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to save settings to database.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				if (userPrefsTable != null)
				{
					userPrefsTable.Dispose();
				}
			}
		}

		/// <summary>
		/// Loads five embedded bitmaps, treating magenta as transparent. The add order sets the
		/// image indexes LoadStatuses uses, so reordering these lines changes the icons shown. Any
		/// failure stops the remaining adds and shows a message box.
		/// </summary>
		private void LoadImages()
		{
			Assembly assembly = null;

			try
			{
				assembly = Assembly.GetExecutingAssembly();
				imglstMain.Images.Add(new Bitmap(assembly.GetManifestResourceStream("GalraNo.EMR.Dialogs.ERx.Res.Pending.bmp")), Color.Magenta);
				imglstMain.Images.Add(new Bitmap(assembly.GetManifestResourceStream("GalraNo.EMR.Dialogs.ERx.Res.Failed.bmp")), Color.Magenta);
				imglstMain.Images.Add(new Bitmap(assembly.GetManifestResourceStream("GalraNo.EMR.Dialogs.ERx.Res.Sent.bmp")), Color.Magenta);
				imglstMain.Images.Add(new Bitmap(assembly.GetManifestResourceStream("GalraNo.EMR.Dialogs.ERx.Res.Verified.bmp")), Color.Magenta);
				imglstMain.Images.Add(new Bitmap(assembly.GetManifestResourceStream("GalraNo.EMR.Dialogs.ERx.Res.Warning.bmp")), Color.Magenta);
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Unable to load images.", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally
			{
				assembly = null;
			}
		}

		/// <summary>
		/// Selects the first item whose ID equals Value exactly; when none matches, the current
		/// selection is left unchanged. Every item must be a ComboItem or the cast throws.
		/// </summary>
		private void FindComboItem(ref ComboBox Combo, string Value)
		{
			for (int i = 0; i < Combo.Items.Count; i++)
			{
				if (((ComboItem)Combo.Items[i]).ID == Value)
				{
					Combo.SelectedItem = (ComboItem)Combo.Items[i];
					return;
				}
			}
		}


		/// <summary>
		/// Logs in a ZENREROUserAccessToken for the current user and practice on first use and
		/// reuses it for later checks. Returns false when the check throws, so a failed lookup
		/// leaves the matching controls locked.
		/// </summary>
		private bool GetPermission(int PermPos)
		{
			bool blnReturn = false;

			try
			{
				if (t == null)
				{
					t = new ZENREROUserAccessToken();
					t.LoginUser(msUserID, msPracticeID);
				}
				blnReturn = t.OperationAllowed(PermPos);
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, string.Format("Unable to get permission for PermPos: {0}.", PermPos));
			}

			return blnReturn;
		}

		/// <summary>
		/// Runs on click and on selection change. A row with a message ID turns on Details and the
		/// Go To Chart actions, and turns Resend on only when the status cell reads "Error" in any
		/// case and the type is NEWRX. As LoadStatuses sets statuses, that is an UNKNOWN response,
		/// since ERROR responses read "Sent - Error". Restricted rows and an empty selection turn
		/// Details off.
		/// </summary>
		private void EnableResend()
		{
			if (lvResults.SelectedItems.Count > 0)
			{
				if (lvResults.SelectedItems[0].SubItems[(int)enumListColumns.MessageID].Text.Length > 0)
				{
					cmdResend.Enabled = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Status].Text.ToUpper() == "ERROR" && lvResults.SelectedItems[0].SubItems[(int)enumListColumns.Type].Text.ToUpper() == "NEWRX" ? true : false;
					cmdGoToChart.Enabled = true;
					cmdDetails.Enabled = true;
					mnuDetails.Visible = true;
					mnuGoToChart.Enabled = true;
				}
				else
				{
					mnuDetails.Visible = false;
					cmdDetails.Enabled = false;
				}
			}
			else
			{
				mnuDetails.Visible = false;
				cmdDetails.Enabled = false;
			}
		}

		/// <summary>
		/// Opens the refill request details dialog for the selected message ID, modal to this form.
		/// A restricted row, which has no message ID, shows an access message instead. The dialog
		/// is created before the ID check and disposed by the using block either way.
		/// </summary>
		private void ShowDetails()
		{
			try
			{
				if (lvResults.SelectedItems.Count > 0)
				{
					using (GalraNo.Erx.frmRefillRequestDetails RefillRequestDialog = new GalraNo.Erx.frmRefillRequestDetails())
					{
						if (lvResults.SelectedItems[0].SubItems[(int)enumListColumns.MessageID].Text.Length > 0)
						{
							RefillRequestDialog.MessageID = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.MessageID].Text;
							RefillRequestDialog.ShowDialog(this);
						}
						else
						{
							MessageBox.Show("You do not have access to this patient", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
						}
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "ShowDetails");
			}
		}

		/// <summary>
		/// Sends the selected row's person ID to the process's main window with
		/// WM_SET_SELECTED_PATIENT, then closes this dialog. SendMessage returns only after the
		/// target window has handled the message, so the pointer can be freed right after the call.
		/// With no row selected the indexing throws and the exception goes to CatchHandler.
		/// </summary>
		private void GoToPatientChart()
		{
			try
			{
				// wParam carries a pointer to an empty ANSI string allocated here and freed after
				// the call; the person ID travels in the buffer.
				IntPtr fakeObjectPointer = Marshal.StringToCoTaskMemAnsi("");
				var strPersonId = lvResults.SelectedItems[0].SubItems[(int)enumListColumns.PersonID].Text;
				StringBuilder buffer = new StringBuilder();
				buffer.Append(strPersonId); // Pass the Patient ID 
				SendMessage(System.Diagnostics.Process.GetCurrentProcess().MainWindowHandle, WM_SET_SELECTED_PATIENT, (uint)(int)fakeObjectPointer, buffer);

				Marshal.FreeCoTaskMem(fakeObjectPointer);
				Close();
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "GoToPatientChart()");
			}
		}

		/// <summary>
		/// Opens the pharmacy search with the user ID as an integer, 0 when msUserID is not
		/// numeric. On OK with results it selects the first result's ID in the pharmacy combo; an
		/// ID not in the combo leaves the selection as it was, and an empty result list throws into
		/// CatchHandler.
		/// </summary>
		private void ShowPharmacySearch()
		{
			try
			{
				int practiceUserId;
				int.TryParse(msUserID, out practiceUserId);
				using (PharmacyDestinationSearch_View frm = new PharmacyDestinationSearch_View(practiceUserId, string.Empty, string.Empty, false))
				{
					frm.SearchType = DestinationPharmacySearchTypeEnum.StringSearch;
					if (frm.ShowDialog(this) == DialogResult.OK && frm.SearchResults != null)
					{
						FindComboItem(ref cboPharmacy, frm.SearchResults[0].ID);
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "ShowPharmacySearch()");
			}
		}

		/// <summary>
		/// Same flow for providers with single selection; a chosen provider takes effect only if
		/// LoadProviders listed them or they are the assigned provider.
		/// </summary>
		private void ShowProviderSearch()
		{
			try
			{
				using (SelectProviderForm frm = new SelectProviderForm(msEnterpriseID, msPracticeID, false, SelectProviderForm.enumSearchMode.All))
				{
					frm.MultiSelect = false;
					if (frm.ShowDialog(this) == DialogResult.OK && frm.SearchResults != null)
					{
						FindComboItem(ref cboProvider, frm.SearchResults[0].ID);
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "ShowPharmacySearch()");
			}
		}

		/// <summary>
		/// Same flow for users; choosing the current user selects the "&lt;Current User&gt;" item,
		/// which carries that ID.
		/// </summary>
		private void ShowUserSearch()
		{
			try
			{
				using (SelectUserForm frm = new SelectUserForm(msPracticeID))
				{
					frm.MultiSelect = false;
					if (frm.ShowDialog(this) == DialogResult.OK && frm.SearchResults != null)
					{
						FindComboItem(ref cboUser, frm.SearchResults[0].ID);
					}
				}
			}
			catch (Exception ex)
			{
				Utility.CatchHandler(ex, "ShowUserSearch()");
			}
		}

		private void chkDateRange_CheckedChanged(object sender, System.EventArgs e)
		{
			grpDateRange.Enabled = chkDateRange.Checked;
		}

		private void cmdClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void cboUser_TextChanged(object sender, EventArgs e)
		{
		}

		private void rbnBetween_CheckedChanged(object sender, System.EventArgs e)
		{
			dtpEnd.Enabled = rbnBetween.Checked;
			dtpStart.Enabled = rbnBetween.Checked;
		}

		private void rbnMonth_CheckedChanged(object sender, System.EventArgs e)
		{
			updMonths.Enabled = rbnMonth.Checked;
		}

		private void rbnDay_CheckedChanged(object sender, System.EventArgs e)
		{
			updDays.Enabled = rbnDay.Checked;
		}

		private void cmdSearch_Click(object sender, System.EventArgs e)
		{
			LoadStatuses();
		}

		/// <summary>
		/// Clicking the current sort column flips between ascending and descending; clicking any
		/// other column makes it the sort column in ascending order.
		/// </summary>
		private void lvResults_ColumnClick(object sender, ColumnClickEventArgs e)
		{
			// Determine if clicked column is already the column that is being sorted.
			if (e.Column == lvwColumnSorter.SortColumn)
			{
				// Reverse the current sort direction for this column.
				if (lvwColumnSorter.Order == SortOrder.Ascending)
				{
					lvwColumnSorter.Order = SortOrder.Descending;
				}
				else
				{
					lvwColumnSorter.Order = SortOrder.Ascending;
				}
			}
			else
			{
				// Set the column number that is to be sorted; default to ascending.
				lvwColumnSorter.SortColumn = e.Column;
				lvwColumnSorter.Order = SortOrder.Ascending;
			}

			// Perform the sort with these new sort options.
			lvResults.Sort();
		}

		private void cboUser_SelectedIndexChanged(object sender, EventArgs e)
		{

		}

		private void lvResults_Click(object sender, EventArgs e)
		{
			EnableResend();
		}

		private void cmdResend_Click(object sender, EventArgs e)
		{
			ResendFax();
		}

		/// <summary>
		/// Settings are saved on every close path, including the Close button, Escape through the
		/// cancel button, and Go To Chart.
		/// </summary>
		private void frmERxStatus_FormClosing(object sender, FormClosingEventArgs e)
		{
			SaveSettings();
		}

		/// <summary>
		/// InitializeForm runs here rather than in the constructor, after the designer values are
		/// in place.
		/// </summary>
		private void frmERxStatus_Load(object sender, EventArgs e)
		{
			InitializeForm();
		}

		/// <summary>
		/// Ctrl+Shift+C copies the selected message ID, so nothing is copied for restricted rows.
		/// Ctrl+Shift+R, after confirmation, rebuilds the columns through ConfigureListView, which
		/// also clears the results and the sort order.
		/// </summary>
		private void lvResults_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Shift && e.Control && e.KeyCode == Keys.C)
			{
				if (lvResults.SelectedItems.Count > 0 && lvResults.SelectedItems[0].SubItems[(int)enumListColumns.MessageID].Text.Length > 0)
				{
					Clipboard.Clear();
					Clipboard.SetText(lvResults.SelectedItems[0].SubItems[(int)enumListColumns.MessageID].Text);
				}
			}
			else if (e.Shift && e.Control && e.KeyCode == Keys.R)
			{
				if (DialogResult.Yes == MessageBox.Show("Are you sure you want to reset your columns?", "Reset Fax Status Columns", MessageBoxButtons.YesNo, MessageBoxIcon.Question))
				{
					ConfigureListView();
				}
			}
		}

		/// <summary>
		/// The six fixed columns, including the zero-width hidden ones, cannot be resized;
		/// cancelling and restoring the width keeps hidden columns from being dragged open.
		/// LoadSettings ignores saved widths for the same set.
		/// </summary>
		private void lvResults_ColumnWidthChanging(object sender, ColumnWidthChangingEventArgs e)
		{
			switch (e.ColumnIndex)
			{
				case (int)enumListColumns.MessageID:
				case (int)enumListColumns.Status:
				case (int)enumListColumns.PersonID:
				case (int)enumListColumns.Network:
				case (int)enumListColumns.Date:
				case (int)enumListColumns.RequestMessage:
					e.Cancel = true;
					e.NewWidth = lvResults.Columns[e.ColumnIndex].Width;
					break;
			}
		}

		private void cboType_Format(object sender, ListControlConvertEventArgs e)
		{
		}

		/// <summary>
		/// Widens the drop-down to the widest item text, adding the scroll bar width when there are
		/// more items than MaxDropDownItems (12 on these combos). It never narrows below the
		/// current drop-down width. Example: a widest item measuring 300 pixels among 40 items
		/// gives 300 plus the scroll bar width. Every item must be a ComboItem.
		/// </summary>
		private void AdjustWidthComboBox_DropDown(object sender, EventArgs e)
		{
			ComboBox senderComboBox = (ComboBox)sender;
			int width = senderComboBox.DropDownWidth;
			Graphics g = senderComboBox.CreateGraphics();
			Font font = senderComboBox.Font;
			int vertScrollBarWidth =
				(senderComboBox.Items.Count > senderComboBox.MaxDropDownItems) ? SystemInformation.VerticalScrollBarWidth : 0;

			int newWidth;
			foreach (ComboItem s in ((ComboBox)sender).Items)
			{
				newWidth = (int)g.MeasureString(s.Item.ToString(), font).Width + vertScrollBarWidth;
				if (width < newWidth)
				{
					width = newWidth;
				}
			}
			senderComboBox.DropDownWidth = width;
		}

		/// <summary>
		/// Formats with the current culture's thousands separator: 1234 shows as "1,234 result(s)"
		/// under en-US.
		/// </summary>
		private void SetResultsLabel(int Results)
		{
			lblResults.Text = string.Format("{0:n0} result(s)", Results);
		}

		private void lvResults_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
		{
			EnableResend();
		}

		private void cmdDetails_Click(object sender, EventArgs e)
		{
			ShowDetails();
		}

		private void lvResults_DoubleClick(object sender, EventArgs e)
		{
			ShowDetails();
		}

		private void cmdGoToChart_Click(object sender, EventArgs e)
		{
			GoToPatientChart();
		}

		private void mnuGoToChart_Click(object sender, EventArgs e)
		{
			GoToPatientChart();
		}

		private void mnuDetails_Click(object sender, EventArgs e)
		{
			ShowDetails();
		}

		private void cmdPharmacySearch_Click(object sender, EventArgs e)
		{
			ShowPharmacySearch();
		}

		private void cmdProviderSearch_Click(object sender, EventArgs e)
		{
			ShowProviderSearch();
		}

		private void cmdUserSearch_Click(object sender, EventArgs e)
		{
			ShowUserSearch();
		}

		/// <summary>
		/// Disposes the designer components, which include the context menu created with this
		/// container.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout. cboStatus and cboType share cboUser's SelectedIndexChanged handler. The
		/// Details menu item and the Resend and Go To Chart controls start hidden. Search is the
		/// accept button and Close the cancel button, and only the provider and pharmacy combos
		/// widen their drop-downs.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.cboUser = new System.Windows.Forms.ComboBox();
			this.cboStatus = new System.Windows.Forms.ComboBox();
			this.cboType = new System.Windows.Forms.ComboBox();
			this.lvResults = new GalraNo.Controls.Grids.NGListView();
			this.ctxStatus = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.mnuDetails = new System.Windows.Forms.ToolStripMenuItem();
			this.mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.txtFirst = new System.Windows.Forms.TextBox();
			this.txtLast = new System.Windows.Forms.TextBox();
			this.txtMiddle = new System.Windows.Forms.TextBox();
			this.grpDateRange = new System.Windows.Forms.GroupBox();
			this.label10 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.updMonths = new System.Windows.Forms.NumericUpDown();
			this.updDays = new System.Windows.Forms.NumericUpDown();
			this.dtpEnd = new System.Windows.Forms.DateTimePicker();
			this.dtpStart = new System.Windows.Forms.DateTimePicker();
			this.rbnDay = new System.Windows.Forms.RadioButton();
			this.rbnMonth = new System.Windows.Forms.RadioButton();
			this.rbnBetween = new System.Windows.Forms.RadioButton();
			this.chkDateRange = new System.Windows.Forms.CheckBox();
			this.cmdClose = new System.Windows.Forms.Button();
			this.cmdSearch = new System.Windows.Forms.Button();
			this.cmdResend = new System.Windows.Forms.Button();
			this.label5 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.chkAutoSearch = new System.Windows.Forms.CheckBox();
			this.label11 = new System.Windows.Forms.Label();
			this.cboProvider = new System.Windows.Forms.ComboBox();
			this.label12 = new System.Windows.Forms.Label();
			this.cboPharmacy = new System.Windows.Forms.ComboBox();
			this.label13 = new System.Windows.Forms.Label();
			this.cboNetwork = new System.Windows.Forms.ComboBox();
			this.lblResults = new System.Windows.Forms.Label();
			this.txtMedication = new System.Windows.Forms.TextBox();
			this.lblMedication = new System.Windows.Forms.Label();
			this.cmdDetails = new System.Windows.Forms.Button();
			this.cmdGoToChart = new System.Windows.Forms.Button();
			this.cmdPharmacySearch = new System.Windows.Forms.Button();
			this.cmdProviderSearch = new System.Windows.Forms.Button();
			this.cmdUserSearch = new System.Windows.Forms.Button();
			this.ctxStatus.SuspendLayout();
			this.grpDateRange.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.updMonths)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.updDays)).BeginInit();
			this.SuspendLayout();
			// 
			// cboUser
			// 
			this.cboUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboUser.Location = new System.Drawing.Point(10, 23);
			this.cboUser.MaxDropDownItems = 12;
			this.cboUser.Name = "cboUser";
			this.cboUser.Size = new System.Drawing.Size(223, 21);
			this.cboUser.TabIndex = 1;
			this.cboUser.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
			this.cboUser.TextChanged += new System.EventHandler(this.cboUser_TextChanged);
			// 
			// cboStatus
			// 
			this.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboStatus.Location = new System.Drawing.Point(521, 145);
			this.cboStatus.MaxDropDownItems = 12;
			this.cboStatus.Name = "cboStatus";
			this.cboStatus.Size = new System.Drawing.Size(66, 21);
			this.cboStatus.TabIndex = 16;
			this.cboStatus.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
			// 
			// cboType
			// 
			this.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboType.FormattingEnabled = true;
			this.cboType.Location = new System.Drawing.Point(386, 145);
			this.cboType.MaxDropDownItems = 12;
			this.cboType.Name = "cboType";
			this.cboType.Size = new System.Drawing.Size(129, 21);
			this.cboType.TabIndex = 14;
			this.cboType.SelectedIndexChanged += new System.EventHandler(this.cboUser_SelectedIndexChanged);
			this.cboType.Format += new System.Windows.Forms.ListControlConvertEventHandler(this.cboType_Format);
			// 
			// lvResults
			// 
			this.lvResults.AlternatingBackColor = System.Drawing.Color.FromArgb(245, 245, 254);
			this.lvResults.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.lvResults.ContextMenuStrip = this.ctxStatus;
			this.lvResults.FullRowSelect = true;
			this.lvResults.HideSelection = false;
			this.lvResults.Location = new System.Drawing.Point(8, 210);
			this.lvResults.LockColumnSize = false;
			this.lvResults.Name = "lvResults";
			this.lvResults.ShowColumnToolTips = false;
			this.lvResults.Size = new System.Drawing.Size(679, 183);
			this.lvResults.SortedColumn = 0;
			this.lvResults.TabIndex = 22;
			this.lvResults.UseCompatibleStateImageBehavior = false;
			this.lvResults.View = System.Windows.Forms.View.Details;
			this.lvResults.DoubleClick += new System.EventHandler(this.lvResults_DoubleClick);
			this.lvResults.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvResults_ColumnClick);
			this.lvResults.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvResults_ItemSelectionChanged);
			this.lvResults.ColumnWidthChanging += new System.Windows.Forms.ColumnWidthChangingEventHandler(this.lvResults_ColumnWidthChanging);
			this.lvResults.KeyDown += new System.Windows.Forms.KeyEventHandler(this.lvResults_KeyDown);
			this.lvResults.Click += new System.EventHandler(this.lvResults_Click);
			// 
			// ctxStatus
			// 
			this.ctxStatus.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.mnuDetails,
			this.mnuGoToChart});
			this.ctxStatus.Name = "ctxStatus";
			this.ctxStatus.Size = new System.Drawing.Size(144, 48);
			// 
			// mnuDetails
			// 
			this.mnuDetails.Visible = false;
			this.mnuDetails.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
			this.mnuDetails.Name = "mnuDetails";
			this.mnuDetails.Size = new System.Drawing.Size(143, 22);
			this.mnuDetails.Text = "Details";
			this.mnuDetails.Click += new System.EventHandler(this.mnuDetails_Click);
			// 
			// mnuGoToChart
			// 
			this.mnuGoToChart.Enabled = false;
			this.mnuGoToChart.Name = "mnuGoToChart";
			this.mnuGoToChart.Size = new System.Drawing.Size(143, 22);
			this.mnuGoToChart.Text = "Go To Chart";
			this.mnuGoToChart.Visible = false;
			this.mnuGoToChart.Click += new System.EventHandler(this.mnuGoToChart_Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(10, 7);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(56, 15);
			this.label1.TabIndex = 0;
			this.label1.Text = "User:";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(386, 130);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(103, 14);
			this.label2.TabIndex = 13;
			this.label2.Text = "Message Type:";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(521, 130);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(56, 14);
			this.label3.TabIndex = 15;
			this.label3.Text = "Status:";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(10, 168);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(56, 14);
			this.label7.TabIndex = 14;
			this.label7.Text = "First:";
			// 
			// txtFirst
			// 
			this.txtFirst.Location = new System.Drawing.Point(10, 183);
			this.txtFirst.MaxLength = 60;
			this.txtFirst.Name = "txtFirst";
			this.txtFirst.Size = new System.Drawing.Size(88, 20);
			this.txtFirst.TabIndex = 17;
			// 
			// txtLast
			// 
			this.txtLast.Location = new System.Drawing.Point(189, 184);
			this.txtLast.MaxLength = 60;
			this.txtLast.Name = "txtLast";
			this.txtLast.Size = new System.Drawing.Size(85, 20);
			this.txtLast.TabIndex = 19;
			// 
			// txtMiddle
			// 
			this.txtMiddle.Location = new System.Drawing.Point(105, 184);
			this.txtMiddle.MaxLength = 25;
			this.txtMiddle.Name = "txtMiddle";
			this.txtMiddle.Size = new System.Drawing.Size(78, 20);
			this.txtMiddle.TabIndex = 18;
			// 
			// grpDateRange
			// 
			this.grpDateRange.Controls.Add(this.label10);
			this.grpDateRange.Controls.Add(this.label9);
			this.grpDateRange.Controls.Add(this.label8);
			this.grpDateRange.Controls.Add(this.updMonths);
			this.grpDateRange.Controls.Add(this.updDays);
			this.grpDateRange.Controls.Add(this.dtpEnd);
			this.grpDateRange.Controls.Add(this.dtpStart);
			this.grpDateRange.Controls.Add(this.rbnDay);
			this.grpDateRange.Controls.Add(this.rbnMonth);
			this.grpDateRange.Controls.Add(this.rbnBetween);
			this.grpDateRange.Location = new System.Drawing.Point(293, 7);
			this.grpDateRange.Name = "grpDateRange";
			this.grpDateRange.Size = new System.Drawing.Size(294, 119);
			this.grpDateRange.TabIndex = 21;
			this.grpDateRange.TabStop = false;
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(176, 29);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(64, 16);
			this.label10.TabIndex = 2;
			this.label10.Text = "day(s)";
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(176, 53);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(58, 16);
			this.label9.TabIndex = 5;
			this.label9.Text = "months(s)";
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(166, 81);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(28, 16);
			this.label8.TabIndex = 8;
			this.label8.Text = "and";
			// 
			// updMonths
			// 
			this.updMonths.Location = new System.Drawing.Point(132, 51);
			this.updMonths.Minimum = new decimal(new int[] {
			1,
			0,
			0,
			0});
			this.updMonths.Name = "updMonths";
			this.updMonths.Size = new System.Drawing.Size(38, 20);
			this.updMonths.TabIndex = 4;
			this.updMonths.Value = new decimal(new int[] {
			1,
			0,
			0,
			0});
			// 
			// updDays
			// 
			this.updDays.Location = new System.Drawing.Point(132, 27);
			this.updDays.Minimum = new decimal(new int[] {
			1,
			0,
			0,
			0});
			this.updDays.Name = "updDays";
			this.updDays.Size = new System.Drawing.Size(38, 20);
			this.updDays.TabIndex = 1;
			this.updDays.Value = new decimal(new int[] {
			7,
			0,
			0,
			0});
			// 
			// dtpEnd
			// 
			this.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtpEnd.Location = new System.Drawing.Point(200, 77);
			this.dtpEnd.Name = "dtpEnd";
			this.dtpEnd.Size = new System.Drawing.Size(82, 20);
			this.dtpEnd.TabIndex = 9;
			// 
			// dtpStart
			// 
			this.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtpStart.Location = new System.Drawing.Point(78, 77);
			this.dtpStart.Name = "dtpStart";
			this.dtpStart.Size = new System.Drawing.Size(82, 20);
			this.dtpStart.TabIndex = 7;
			// 
			// rbnDay
			// 
			this.rbnDay.Checked = true;
			this.rbnDay.Location = new System.Drawing.Point(12, 27);
			this.rbnDay.Name = "rbnDay";
			this.rbnDay.Size = new System.Drawing.Size(120, 16);
			this.rbnDay.TabIndex = 0;
			this.rbnDay.TabStop = true;
			this.rbnDay.Text = "During the previous";
			this.rbnDay.CheckedChanged += new System.EventHandler(this.rbnDay_CheckedChanged);
			// 
			// rbnMonth
			// 
			this.rbnMonth.Location = new System.Drawing.Point(12, 53);
			this.rbnMonth.Name = "rbnMonth";
			this.rbnMonth.Size = new System.Drawing.Size(120, 16);
			this.rbnMonth.TabIndex = 3;
			this.rbnMonth.Text = "During the previous";
			this.rbnMonth.CheckedChanged += new System.EventHandler(this.rbnMonth_CheckedChanged);
			// 
			// rbnBetween
			// 
			this.rbnBetween.Location = new System.Drawing.Point(12, 79);
			this.rbnBetween.Name = "rbnBetween";
			this.rbnBetween.Size = new System.Drawing.Size(78, 16);
			this.rbnBetween.TabIndex = 6;
			this.rbnBetween.Text = "Between";
			this.rbnBetween.CheckedChanged += new System.EventHandler(this.rbnBetween_CheckedChanged);
			// 
			// chkDateRange
			// 
			this.chkDateRange.Checked = true;
			this.chkDateRange.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkDateRange.Location = new System.Drawing.Point(300, 5);
			this.chkDateRange.Name = "chkDateRange";
			this.chkDateRange.Size = new System.Drawing.Size(83, 17);
			this.chkDateRange.TabIndex = 22;
			this.chkDateRange.Text = "Date Range";
			this.chkDateRange.CheckedChanged += new System.EventHandler(this.chkDateRange_CheckedChanged);
			// 
			// cmdClose
			// 
			this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cmdClose.Location = new System.Drawing.Point(611, 402);
			this.cmdClose.Name = "cmdClose";
			this.cmdClose.Size = new System.Drawing.Size(75, 25);
			this.cmdClose.TabIndex = 28;
			this.cmdClose.Text = "Close";
			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
			// 
			// cmdSearch
			// 
			this.cmdSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.cmdSearch.Location = new System.Drawing.Point(10, 402);
			this.cmdSearch.Name = "cmdSearch";
			this.cmdSearch.Size = new System.Drawing.Size(75, 25);
			this.cmdSearch.TabIndex = 23;
			this.cmdSearch.Text = "Search";
			this.cmdSearch.Click += new System.EventHandler(this.cmdSearch_Click);
			// 
			// cmdResend
			// 
			this.cmdResend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.cmdResend.Enabled = false;
			this.cmdResend.Location = new System.Drawing.Point(253, 402);
			this.cmdResend.Name = "cmdResend";
			this.cmdResend.Size = new System.Drawing.Size(75, 25);
			this.cmdResend.TabIndex = 26;
			this.cmdResend.Text = "Resend";
			this.cmdResend.Visible = false;
			this.cmdResend.Click += new System.EventHandler(this.cmdResend_Click);
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(104, 169);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(56, 14);
			this.label5.TabIndex = 15;
			this.label5.Text = "Middle:";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(186, 169);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(56, 14);
			this.label6.TabIndex = 16;
			this.label6.Text = "Last:";
			// 
			// chkAutoSearch
			// 
			this.chkAutoSearch.AutoSize = true;
			this.chkAutoSearch.Location = new System.Drawing.Point(293, 187);
			this.chkAutoSearch.Name = "chkAutoSearch";
			this.chkAutoSearch.Size = new System.Drawing.Size(83, 17);
			this.chkAutoSearch.TabIndex = 20;
			this.chkAutoSearch.Text = "Auto search";
			this.chkAutoSearch.UseVisualStyleBackColor = true;
			// 
			// label11
			// 
			this.label11.Location = new System.Drawing.Point(10, 47);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(56, 14);
			this.label11.TabIndex = 3;
			this.label11.Text = "Provider:";
			// 
			// cboProvider
			// 
			this.cboProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboProvider.Location = new System.Drawing.Point(10, 62);
			this.cboProvider.MaxDropDownItems = 12;
			this.cboProvider.Name = "cboProvider";
			this.cboProvider.Size = new System.Drawing.Size(223, 21);
			this.cboProvider.TabIndex = 4;
			this.cboProvider.DropDown += new System.EventHandler(this.AdjustWidthComboBox_DropDown);
			// 
			// label12
			// 
			this.label12.Location = new System.Drawing.Point(10, 90);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(56, 14);
			this.label12.TabIndex = 6;
			this.label12.Text = "Pharmacy:";
			// 
			// cboPharmacy
			// 
			this.cboPharmacy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboPharmacy.Location = new System.Drawing.Point(10, 105);
			this.cboPharmacy.MaxDropDownItems = 12;
			this.cboPharmacy.Name = "cboPharmacy";
			this.cboPharmacy.Size = new System.Drawing.Size(223, 21);
			this.cboPharmacy.TabIndex = 7;
			this.cboPharmacy.DropDown += new System.EventHandler(this.AdjustWidthComboBox_DropDown);
			// 
			// label13
			// 
			this.label13.Location = new System.Drawing.Point(297, 130);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(56, 14);
			this.label13.TabIndex = 11;
			this.label13.Text = "Network:";
			// 
			// cboNetwork
			// 
			this.cboNetwork.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboNetwork.FormattingEnabled = true;
			this.cboNetwork.Location = new System.Drawing.Point(297, 145);
			this.cboNetwork.MaxDropDownItems = 12;
			this.cboNetwork.Name = "cboNetwork";
			this.cboNetwork.Size = new System.Drawing.Size(83, 21);
			this.cboNetwork.TabIndex = 12;
			// 
			// lblResults
			// 
			this.lblResults.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.lblResults.Location = new System.Drawing.Point(505, 408);
			this.lblResults.Name = "lblResults";
			this.lblResults.Size = new System.Drawing.Size(100, 22);
			this.lblResults.TabIndex = 27;
			this.lblResults.Text = "0 result(s)";
			this.lblResults.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// txtMedication
			// 
			this.txtMedication.Location = new System.Drawing.Point(10, 145);
			this.txtMedication.MaxLength = 70;
			this.txtMedication.Name = "txtMedication";
			this.txtMedication.Size = new System.Drawing.Size(264, 20);
			this.txtMedication.TabIndex = 10;
			// 
			// lblMedication
			// 
			this.lblMedication.AutoSize = true;
			this.lblMedication.Location = new System.Drawing.Point(10, 130);
			this.lblMedication.Name = "lblMedication";
			this.lblMedication.Size = new System.Drawing.Size(62, 13);
			this.lblMedication.TabIndex = 9;
			this.lblMedication.Text = "Medication:";
			// 
			// cmdDetails
			// 
			this.cmdDetails.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.cmdDetails.Enabled = false;
			this.cmdDetails.Location = new System.Drawing.Point(91, 402);
			this.cmdDetails.Name = "cmdDetails";
			this.cmdDetails.Size = new System.Drawing.Size(75, 25);
			this.cmdDetails.TabIndex = 24;
			this.cmdDetails.Text = "Details";
			this.cmdDetails.UseVisualStyleBackColor = true;
			this.cmdDetails.Click += new System.EventHandler(this.cmdDetails_Click);
			// 
			// cmdGoToChart
			// 
			this.cmdGoToChart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.cmdGoToChart.Enabled = false;
			this.cmdGoToChart.Location = new System.Drawing.Point(172, 402);
			this.cmdGoToChart.Name = "cmdGoToChart";
			this.cmdGoToChart.Size = new System.Drawing.Size(75, 25);
			this.cmdGoToChart.TabIndex = 25;
			this.cmdGoToChart.Text = "Go To Chart";
			this.cmdGoToChart.UseVisualStyleBackColor = true;
			this.cmdGoToChart.Visible = false;
			this.cmdGoToChart.Click += new System.EventHandler(this.cmdGoToChart_Click);
			// 
			// cmdPharmacySearch
			// 
			this.cmdPharmacySearch.Location = new System.Drawing.Point(239, 103);
			this.cmdPharmacySearch.Name = "cmdPharmacySearch";
			this.cmdPharmacySearch.Size = new System.Drawing.Size(35, 23);
			this.cmdPharmacySearch.TabIndex = 8;
			this.cmdPharmacySearch.Text = "...";
			this.cmdPharmacySearch.UseVisualStyleBackColor = true;
			this.cmdPharmacySearch.Click += new System.EventHandler(this.cmdPharmacySearch_Click);
			// 
			// cmdProviderSearch
			// 
			this.cmdProviderSearch.Location = new System.Drawing.Point(239, 60);
			this.cmdProviderSearch.Name = "cmdProviderSearch";
			this.cmdProviderSearch.Size = new System.Drawing.Size(35, 23);
			this.cmdProviderSearch.TabIndex = 5;
			this.cmdProviderSearch.Text = "...";
			this.cmdProviderSearch.UseVisualStyleBackColor = true;
			this.cmdProviderSearch.Click += new System.EventHandler(this.cmdProviderSearch_Click);
			// 
			// cmdUserSearch
			// 
			this.cmdUserSearch.Location = new System.Drawing.Point(239, 21);
			this.cmdUserSearch.Name = "cmdUserSearch";
			this.cmdUserSearch.Size = new System.Drawing.Size(35, 23);
			this.cmdUserSearch.TabIndex = 2;
			this.cmdUserSearch.Text = "...";
			this.cmdUserSearch.UseVisualStyleBackColor = true;
			this.cmdUserSearch.Click += new System.EventHandler(this.cmdUserSearch_Click);
			// 
			// frmERxStatus
			// 
			this.AcceptButton = this.cmdSearch;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.cmdClose;
			this.ClientSize = new System.Drawing.Size(694, 439);
			this.Controls.Add(this.cmdUserSearch);
			this.Controls.Add(this.cmdProviderSearch);
			this.Controls.Add(this.cmdPharmacySearch);
			this.Controls.Add(this.cmdGoToChart);
			this.Controls.Add(this.cmdDetails);
			this.Controls.Add(this.txtMedication);
			this.Controls.Add(this.lblMedication);
			this.Controls.Add(this.lblResults);
			this.Controls.Add(this.label13);
			this.Controls.Add(this.cboNetwork);
			this.Controls.Add(this.label12);
			this.Controls.Add(this.cboPharmacy);
			this.Controls.Add(this.label11);
			this.Controls.Add(this.cboProvider);
			this.Controls.Add(this.chkAutoSearch);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.chkDateRange);
			this.Controls.Add(this.cmdResend);
			this.Controls.Add(this.cmdSearch);
			this.Controls.Add(this.cmdClose);
			this.Controls.Add(this.grpDateRange);
			this.Controls.Add(this.txtMiddle);
			this.Controls.Add(this.txtLast);
			this.Controls.Add(this.txtFirst);
			this.Controls.Add(this.label7);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.lvResults);
			this.Controls.Add(this.cboType);
			this.Controls.Add(this.cboStatus);
			this.Controls.Add(this.cboUser);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(610, 470);
			this.Name = "frmERxStatus";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "eRx Status";
			this.Load += new System.EventHandler(this.frmERxStatus_Load);
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmERxStatus_FormClosing);
			this.ctxStatus.ResumeLayout(false);
			this.grpDateRange.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.updMonths)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.updDays)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
