/*
 * Lets a user work through incoming refill requests that could not be tied to a patient, a
 * medication or an active prescription, and then answer them. On load the provider combo picks the
 * user's provider, and FillListView builds one row per request, grouped by what is still
 * unmatched. Each row's Tag holds the UnmatchedRefillRequest that the buttons change, and
 * mdicItems keeps an untouched copy per request ID for Unmatch to restore. Selecting a row fills
 * the request pane and the GalraNo pane and recomputes which buttons apply. Lookup links a person
 * or drug, and Match moves the row between groups. Approve and Deny only record a status, which
 * btnCommit_Click later sends and removes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlTypes;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using GalraNo.EMR.Dialogs;
using GalraNo.Controls;
using GalraNo.Shared.UserSecurity;
using GalraNo.Shared.PersonLookup;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.EMR.Data.Medication.ERx;
using GalraNo.EMR.Dialogs.ERx.BLL;
using GalraNo.EMR.Dialogs.Popups;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Security;
using GalraNo.EMR.PatientInfoControl;
using GalraNo.Util;
using GalraNo.EMR.Data.Notes.NotesDb.Dal;
using GalraNo.Erx.Enrollment;
using GalraNo.Hie.Discrete.UI.DrugProducts;

namespace GalraNo.EMR.Dialogs.ERx
{
    public partial class frmUnmatchRxRequests : Form
    {
        #region Constants
        /// <summary>
        /// Position of the refill count in each row. FillListView adds subitems in the order name,
        /// medication, SIG, amount and refill quantity after the status text at index 0, so the
        /// refill quantity lands at 5, under the sixth header that InitalizeListView adds.
        /// </summary>
        private const int REFILLS_COLUMN_INDEX = 5;
        /// <summary>
        /// Group keys. Each is also stored as its group's Tag, which SetButtons switches on.
        /// Because the ListViewGroup constructor takes the key as the group Name, the "S" test in
        /// SetButtons identifies the success group.
        /// </summary>
        public const string GROUP_UNMATCHED_PATIENT = "P";
        public const string GROUP_UNMATCHED_MEDICATION = "M";
        public const string GROUP_UNMATCHED_PRESCRIPTION = "R";
        public const string GROUP_SUCCESSFULLY_MATCHED = "S";

        /// <summary>
        /// Passed with "S" to the access token in CheckSecurity. Only when that check passes are
        /// the two Approve buttons made visible.
        /// </summary>
        private const int ADD_MEDICATION_PERMISSION = 24;

        #endregion

        #region Class Fields

        /// <summary>
        /// The four groups are created once per form. FillListView clears listView1.Groups and adds
        /// these same instances again, so reference comparisons such as item.Group ==
        /// lvGroupSuccess still hold after a refresh.
        /// </summary>
        private ListViewGroup lvGroupPatient = new ListViewGroup(GROUP_UNMATCHED_PATIENT, "Unmatched Patient");
        private ListViewGroup lvGroupMedication = new ListViewGroup(GROUP_UNMATCHED_MEDICATION, "Unmatched Medication");
        private ListViewGroup lvGroupPrescription = new ListViewGroup(GROUP_UNMATCHED_PRESCRIPTION, "Unmatched Prescription");
        private ListViewGroup lvGroupSuccess = new ListViewGroup(GROUP_SUCCESSFULLY_MATCHED, "Successfully Matched");

        /// <summary>
        /// Last text built or caught by CatchHandler. It is kept only for inspection and is never
        /// read back in this class.
        /// </summary>
        private string ErrorMessage;
		private string ProviderId = String.Empty;
		/// <summary>
		/// Backing field for LocationID. ShowUnmatchRxRequestDialog sets it, and btnCommit_Click
		/// passes it to AddPatientMed and to every MedicationRenewalInterface.SetIds call.
		/// </summary>
		private string msLocationID = String.Empty;
        /// <summary>
        /// Data access object created in the constructor. It handles all direct queries:
        /// prescription lookup, matching, deleting and marking rows, and adding medications.
        /// </summary>
        RefillRequestDataAccess da;
        public string m_tt;
        /// <summary>
        /// Set by any action that changes a request without saving it (deny, approve other, match,
        /// add medication). Apply, Commit and Unmatch clear it. OnFormClosing prompts on it, and it
        /// is one of the conditions for enabling Apply.
        /// </summary>
        private bool bDirty = false;
        /// <summary>
        /// Snapshot of every row as first loaded, keyed by RequestID. Each entry holds a clone of
        /// the row and a clone of its request, so later edits to the live row leave it untouched.
        /// Add throws on a repeated RequestID, which ends FillListView through its catch block.
        /// </summary>
        Dictionary<string, ListViewItem> mdicItems = new Dictionary<string, ListViewItem>( );
        public string m_lastText;
        /// <summary>
        /// Business layer holding the user, enterprise, practice and provider IDs and the Rx
        /// permission flag. If its constructor throws, the error is shown and the field stays null.
        /// </summary>
        RefillRequestBL _manager;
        /// <summary>
        /// Set by CheckSecurity from the medication-entry permission. When true, the
        /// no-prescription messages ask whether to create a medication entry; when false, they only
        /// inform.
        /// </summary>
        private bool bAddPrescriptionAllowed = false;

        /// <summary>
        /// Provider whose requests are listed. FillProviderCombo and the combo's
        /// SelectionChangeCommitted set it, and FillListView throws when it is null.
        /// </summary>
        private ShortProvider _CurrentlySelectedProvider = null;

        /// <summary>
        /// These stay as default Color values until Form1_Load assigns the real colors.
        /// FillListView and the match handlers run after that.
        /// </summary>
        private Color UnmatchedMedColor = new Color();
        private Color UnmatchedPatColor = new Color();
        private Color UnmatchedRxColor = new Color();
        private Color MatchedPatColor = new Color();
        private Color MatchedRxColor = new Color();
        private Color DataItemErrColor = new Color();
        private Color UnmatchableItemColor = new Color();

        // To reassociate hover drop down after fetching refill data.
        private HoverDropDown m_lastDropDown = null;
        /// <summary>
        /// Created once in Form1_Load with its two columns. Each hover over the alerts button
        /// reuses it inside a new drop-down.
        /// </summary>
        private HoverTableControl m_alertsHover = null;

        /// <summary>
        /// Must be set before Commit, because its value goes into the medication and renewal calls.
        /// ShowUnmatchRxRequestDialog sets it before showing the form.
        /// </summary>
        public string LocationID
        {
            get { return msLocationID; }
            set { msLocationID = value; }
        }
		#endregion

		#region Constructors...
		/// <summary>
		/// Builds the controls first, then the business object from the caller's permission flag
		/// and IDs, and finally the data access object. The IDs are not checked here; Form1_Load
		/// reports missing ones.
		/// </summary>
		public frmUnmatchRxRequests( bool bHasPermission, string User, string Enterprise, string Practice, string AssignedProvider )
		{
            // Visual styles are only turned on when not already active. DoEvents then lets pending
            // messages run once styles take effect.
            if (!System.Windows.Forms.Application.RenderWithVisualStyles)
            {
                System.Windows.Forms.Application.EnableVisualStyles();
                if (System.Windows.Forms.Application.RenderWithVisualStyles)
                    System.Windows.Forms.Application.DoEvents();
            }

			// Must come before any code that touches a control. CatchHandler and every later
			// method use the controls it creates.
			InitializeComponent();

            // A failure building the business object is shown in a message box, but construction
            // still goes on to create the data access object.
            try
            {
                _manager = new RefillRequestBL(bHasPermission, Enterprise, Practice, User, AssignedProvider);
            }
            catch(Exception eEx)
            {
                CatchHandler(eEx, "frmUnmatchRxRequests");
            }
            // Created even when _manager failed, so data-access calls do not depend on the
            // business object.
            da = new RefillRequestDataAccess();
		}

        /// <summary>
        /// Runs with no Rx permission and empty IDs. Form1_Load will then show both "cannot
        /// continue" messages.
        /// </summary>
        public frmUnmatchRxRequests() 
            : this(false,string.Empty, string.Empty, string.Empty ,string.Empty )
        {
        }
        #endregion

        /// <summary>
        /// Builds "function\nmessage" when an exception is given, or "function: No message" when it
        /// is null, and shows it in an error box. If showing the box itself throws, that second
        /// message is kept instead.
        /// </summary>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            try
            {
                // For example, sFunction "SetButtons" and a message "Bad value" give the two-line
                // text "SetButtons" then "Bad value".
                ErrorMessage = (eEx == null ? sFunction + ": No message" : String.Format("{0}\n{1}", sFunction, eEx.Message));
                MessageBox.Show(ErrorMessage, "Error");
            }
            catch (Exception eEx1)
            {
                ErrorMessage = eEx1.Message;
            }
        }
		/// <summary>
		/// Both ID checks only show a message; the rest of Load still runs. The order of the calls
		/// below matters: the list columns, then the provider, then the rows, then the buttons and
		/// permissions.
		/// </summary>
		private void Form1_Load(object sender, EventArgs e)
		{
			if (_manager.UserId == String.Empty)
				MessageBox.Show("No User Id specified - cannot continue", "Error");

			if (_manager.EnterpriseId == String.Empty || _manager.PracticeId == String.Empty)
				MessageBox.Show("Missing Enterprise and Practice id - cannot continue", "Error");

            // Refresh security permissions once the practice is known
            if(!string.IsNullOrEmpty(_manager.PracticeId)) SecurityPermissions.RefreshPermissions();

            // Hover control for medication alerts
            m_alertsHover = new HoverTableControl(false);
            // The hover table shows each alert's description and comment side by side, at widths
            // of 400 and 250.
            m_alertsHover.SetColumnNames("Alert", "Comments");
            m_alertsHover.SetColumnSizes(400, 250);

            // SetButtons reads Group.Tag rather than the key, so each group's Tag is set to its
            // key here.
            lvGroupPatient.Tag = GROUP_UNMATCHED_PATIENT;
            lvGroupMedication.Tag = GROUP_UNMATCHED_MEDICATION;
            lvGroupPrescription.Tag = GROUP_UNMATCHED_PRESCRIPTION;
            lvGroupSuccess.Tag = GROUP_SUCCESSFULLY_MATCHED;

            // Unmatched items show blue, matched green, data errors red, and rows that cannot be
            // matched use the system gray text color.
            UnmatchedMedColor = Color.Blue;
            UnmatchedPatColor = Color.Blue;
            UnmatchedRxColor = Color.Blue;
            MatchedPatColor = Color.Green;
            MatchedRxColor = Color.Green;
            DataItemErrColor = Color.Red;
            UnmatchableItemColor = SystemColors.GrayText;

            // Replaces the designer's gradient with the flat system control color and drops the
            // details panel border.
            gradientPanel2.ColorBegin = SystemColors.Control;
            gradientPanel2.ColorEnd = SystemColors.Control;
            panel1.BorderStyle = BorderStyle.None;
            // Match stays off until a lookup marks the request Dirty, which SetButtons then turns
            // into btnMatch.Enabled.
            btnMatch.Enabled = false;

            // InitalizeListView must run first: its Clear removes the designer's sample columns
            // and rows before the real columns are added.
            InitalizeListView();
            // Must precede FillListView, which throws when no provider was selected here.
            FillProviderCombo();
			FillListView();
            // No row is selected yet, so SetButtons disables every row action. CheckSecurity then
            // decides which of those buttons are visible at all.
            SetButtons();
            CheckSecurity();
            // Removes the designer's placeholder text from the status label.
            toolStripStatusLabel1.Text = String.Empty;
			bDirty = false;
		}
        /// <summary>
        /// Binds the providers to the combo and selects the user's own provider, matched by ID
        /// without regard to case. An empty provider ID is replaced by "-1" before the comparison.
        /// When nothing matches, _CurrentlySelectedProvider stays null and the next FillListView
        /// reports it.
        /// </summary>
        private void FillProviderCombo()
        {
            try
            {
                // Load unmatched refill request providers
                var providers = _manager.GetProviderList();
                cmbProvider.DataSource = providers;

                // Load users's current provider
                string currentlySelectedProviderId = string.IsNullOrEmpty(_manager.ProviderId) ? "-1" : _manager.ProviderId;
                // Takes the first provider whose ID equals the target after lower-casing both
                // sides. For example, "ab12" matches a provider listed as "AB12".
                _CurrentlySelectedProvider = providers.Where(p => p.ProviderId.ToLower() == currentlySelectedProviderId.ToLower()).FirstOrDefault();

                if (_CurrentlySelectedProvider != null)
                    cmbProvider.SelectedIndex = providers.ToList().IndexOf(_CurrentlySelectedProvider);
            }
            catch (Exception exception)
            {
                CatchHandler( exception, "FillListView" );
            }
        }


        /// <summary>
        /// Hides the approve and add-medication controls first, then reveals them through two
        /// independent checks. Approve needs the Rx permission flag plus the token access check.
        /// Add Medication needs the add bit of the medication-entry permission.
        /// </summary>
        private void CheckSecurity()
        {
            try
            {
                btnApprove.Visible = false;
                btnApproveOther.Visible = false;
                btnAddMedication.Visible = false;
                bAddPrescriptionAllowed = false;

                ZENREROUserAccessToken tkn;
                if (_manager.HasRxPermission)
                {
                    // A separate try lets a failing token login be reported without skipping the
                    // medication-entry check that follows.
                    try
                    {
                        tkn = new ZENREROUserAccessToken();
                        tkn.LoginUser(_manager.UserId, _manager.PracticeId);
                        if (tkn.AddAccess("S", ADD_MEDICATION_PERMISSION))
                        {
                            btnApprove.Visible = true;
                            btnApproveOther.Visible = true;
                        }
                    }
                    catch (Exception eEx)
                    {
                        CatchHandler(eEx, "CheckSecurity");
                    }
                }

                // Object = Clinical 
                // Action = Medication entry
                int iMedEntryPerm = GalraNo.EMR.Security.SecurityHelper.GetPermission(SecurityHelper.IDDMR_MEDICATION, 'S');
                // Bit test on the returned permission mask. The flag is set only when the ADD_PERM
                // bit is present.
                bAddPrescriptionAllowed = (((iMedEntryPerm & SecurityHelper.ADD_PERM) > 0) ? true : false);
                btnAddMedication.Visible = bAddPrescriptionAllowed;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "CheckSecurity");
            }
        }
        /// <summary>
        /// Rebuilds the list for the current provider. It clears rows, groups and snapshots,
        /// re-adds the four groups, then assigns each request a group, a colored row and a
        /// snapshot. Commit and Apply start disabled. A null result reports the database error and
        /// disables row actions.
        /// </summary>
        private void FillListView()
        {
            try
            {

                // With exactly one row, the selection handler is detached around Clear. Removing
                // the last row would otherwise trigger that handler against an emptied list.
                bool bWasSingle = false;
                if (listView1.Items.Count == 1)
                {
                    bWasSingle = true;
                    this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler( this.listView1_ItemSelectionChanged );
                }
                listView1.Items.Clear();
                if (bWasSingle)
                    this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler( this.listView1_ItemSelectionChanged );
                // Groups are cleared and re-added on every fill so that each refresh starts from
                // the same four groups in the same order.
                listView1.Groups.Clear();
                // Every return path from here on must call EndUpdate, including the null-result
                // return and the catch block.
                listView1.BeginUpdate();
                mdicItems.Clear();
                listView1.ShowGroups = true;
                btnCommit.Enabled = false;
                btnApply.Enabled = false;

                listView1.Groups.Add(lvGroupPatient);
                listView1.Groups.Add(lvGroupMedication);
                listView1.Groups.Add(lvGroupPrescription);
                listView1.Groups.Add(lvGroupSuccess);

                IEnumerable<UnmatchedRefillRequest> unmatchedRefillItems = null;
                
                if( _CurrentlySelectedProvider != null )
                {
                    unmatchedRefillItems = _manager.GetUnmatchedItems( _CurrentlySelectedProvider.ProviderId );

                    // A null result means the query failed. The message comes from the manager's
                    // last database error, and every action button except Cancel is disabled.
                    if (unmatchedRefillItems == null)
                    {
                        MessageBox.Show(_manager.GetLastDbErrorMessage(), "Error");

                        // Disable/enable buttons
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = false;
                        btnMatch.Enabled = false;
                        btnLookup.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnAddMedication.Enabled = false;
                        btnCancel.Enabled = true;
                        // Balances the BeginUpdate above before the early return, so the list
                        // repaints again.
                        listView1.EndUpdate( );
                        return;
                    }
                }
                else
                    throw new Exception( "_CurrentlySelectedProvider is NULL." );

                foreach (UnmatchedRefillRequest itemData in unmatchedRefillItems)
                {
                    ListViewItem itemLV = new ListViewItem();
                    itemLV.UseItemStyleForSubItems = false;
                    itemLV.Tag = itemData;
                                
                    string strGetValue;
                    strGetValue = itemData.GalraNoData.PatientID;

                    // Group rule: a patient ID that is set (neither empty nor Guid.Empty's text)
                    // together with a request NDC goes to Unmatched Prescription. A patient ID set
                    // but no NDC goes to Unmatched Medication. Anything else goes to Unmatched
                    // Patient.
                    if (!String.IsNullOrEmpty(strGetValue) && strGetValue != Guid.Empty.ToString() && !(String.IsNullOrEmpty(itemData.RequestData.NDC)))
                        itemLV.Group = lvGroupPrescription;

                   else if (!String.IsNullOrEmpty(strGetValue) && strGetValue != Guid.Empty.ToString())
                            itemLV.Group = lvGroupMedication;

                    else
                        itemLV.Group = lvGroupPatient;
                            
                    // Restricted requests get only a red placeholder in the name column. Later
                    // code that indexes subitems first checks Restricted, because these rows have
                    // no further columns.
                    if (itemData.Restricted == false)
                    {
                        // The subitems must follow the column order from InitalizeListView.
                        // FillSSPatientView reads indexes 8 and 9, and Commit and SetButtons read
                        // 5 and 10.
                        itemLV.Text = "None";
                        itemLV.SubItems.Add( itemData.RequestData.Name );
                        itemLV.SubItems.Add( itemData.RequestData.MedRequested );
                        itemLV.SubItems.Add( itemData.RequestData.SIG );
                        itemLV.SubItems.Add( itemData.RequestData.RequestedAmount );
                        itemLV.SubItems.Add( itemData.RequestData.RequestedRefillQty );
                        itemLV.SubItems.Add( DateString( itemData.RequestData.WrittenDate ) );
                        itemLV.SubItems.Add( itemData.RequestData.NoteFromPharmacy );
                        itemLV.SubItems.Add( itemData.RequestData.SentTo );
                        itemLV.SubItems.Add( itemData.RequestData.SentFrom );
                        itemLV.SubItems.Add( itemData.RequestData.DeaClass.ToString( ) );
                        // The medication column is blue when the request carries no NDC and green
                        // when it does. The patient column is colored the same way from the
                        // patient ID.
                        itemLV.SubItems[ 2 ].ForeColor = (itemData.RequestData.NDC == String.Empty ? UnmatchedMedColor : MatchedRxColor);
                        toolStripStatusLabel1.Text = String.Empty;
                        itemLV.SubItems[ 1 ].ForeColor = ( strGetValue == String.Empty ? UnmatchedPatColor : MatchedPatColor );
                        itemLV.SubItems.Add( itemData.RequestData.DaysSupply );
                        itemLV.SubItems.Add( DateString( itemData.RequestData.LastFilledDate ) );
                        // The Pharmacy column repeats SentFrom. The same value already sits in the
                        // zero-width From column at index 9.
                        itemLV.SubItems.Add( itemData.RequestData.SentFrom );
                        // A NonMatchedDrug request gets the drug tooltip. Every other match error
                        // type gets the patient text.
                        itemLV.ToolTipText = itemData.MatchErrorType == MatchErrorType.NonMatchedDrug ? "The requested drug could not be identifier\r\nUse lookup to match the drug to a medication in the database" :
                                                                                                        "The person listed in the request could not be identified as a patient\r\nUse Lookup to browse the patient selection screen for the matching person";
                    } 
                    else 
                    {
                        itemLV.SubItems.Add("** RESTRICTED **");
                        itemLV.SubItems[1].ForeColor = Color.Red;
                    }
                    listView1.Items.Add(itemLV);
                    // A clone of both the row and its request is stored, so Unmatch can restore
                    // the state as loaded here even after the live row changes.
                    mdicItems.Add( itemData.RequestID, (ListViewItem)itemLV.Clone( ) );
                    mdicItems[ itemData.RequestID ].Tag = itemData.Clone( );

                    // Unrestricted NonMatchedRx requests are checked at once. Those with an active
                    // prescription, or with AddMedInd set, move straight to Successfully Matched.
                    if (itemData.MatchErrorType == MatchErrorType.NonMatchedRx && itemData.Restricted == false)
                        ValidateUnmatchedRx(itemData, itemLV);
                }
                listView1.EndUpdate( );
                listView1.Refresh( );
            } catch (Exception eEx) {
                // Closes the update block that the exception skipped, then reports the error. Rows
                // added before the failure stay in the list.
                listView1.EndUpdate( );
                CatchHandler( eEx, "FillListView" );
            }
        }

        /// <summary>
        /// Clears the list entirely, designer columns included, and adds the 14 columns that the
        /// subitem indexes elsewhere rely on.
        /// </summary>
        private void InitalizeListView( )
        {
            try {
                listView1.Clear();
                listView1.Columns.Add("Status", 72, HorizontalAlignment.Center );
                listView1.Columns.Add("Request PatientName", 140, HorizontalAlignment.Left );
                listView1.Columns.Add("Medication", 160, HorizontalAlignment.Left );
                listView1.Columns.Add("SIG", 180, HorizontalAlignment.Left );
                listView1.Columns.Add("Qty", 40, HorizontalAlignment.Left );
                listView1.Columns.Add("Refills", 45, HorizontalAlignment.Left );
                listView1.Columns.Add("Written", 80, HorizontalAlignment.Left );
                listView1.Columns.Add("Pharmacy Note", 200, HorizontalAlignment.Left );
                // Zero width hides Sent To and From. Their text is still in each row, and
                // FillSSPatientView reads it for the header labels.
                listView1.Columns.Add("Sent To", 0                      );
                listView1.Columns.Add("From", 0                         );
                listView1.Columns.Add("DEA Class", 65, HorizontalAlignment.Left );
                listView1.Columns.Add("Days Supplied", 65, HorizontalAlignment.Left );
                listView1.Columns.Add("Last Filled", 80, HorizontalAlignment.Left );
                listView1.Columns.Add("Pharmacy", 120, HorizontalAlignment.Left );
            } catch (Exception eEx) {
                CatchHandler( eEx, "InitalizeListView" );
            }
        }

        /// <summary>
        /// SetButtons reads the DEA and Refills cells through this helper. A column index beyond
        /// the row's subitems gives an empty string instead.
        /// </summary>
        private string GetSubItemText( ref ListViewItem lvi, UnmatchedRxListViewColumns Column )
        {
            if ((int)Column <= lvi.SubItems.Count)
                return lvi.SubItems[(int)Column].Text;
            else
                return "";
        }

        /// <summary>
        /// Double-click loads a request that has not been fetched, or refreshes the GalraNo pane
        /// for other states except MatchedNoRx. It then fills the request pane and runs Lookup. The
        /// row under the cursor is used, which is found by hit test.
        /// </summary>
        private void listView1_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e )
        {
            if( listView1.SelectedItems.Count == 1 ) {
                var lvhti = listView1.HitTest( e.X, e.Y );
                var lvi = lvhti.Item;
                if (lvi != null) {
                    UnmatchedRefillRequest eEx = (UnmatchedRefillRequest)lvi.Tag;
                    if (eEx == null || eEx.MatchStatus == MatchStatus.None) {
                        GetRequestData(ref lvi);
                    } else if (eEx.MatchStatus != MatchStatus.MatchedNoRx) {
                        FillNGPatientView( ref eEx );
                        SetButtons( );
                    }
                    FillSSPatientView(ref lvi);
                    btnLookup_Click( sender, e );
                }
            }
        }
		/// <summary>
		/// Asks the manager to fill in the request by reference. On success the returned object
		/// replaces the row's Tag and the GalraNo pane is refreshed. On failure the request is
		/// marked Unmatchable and the whole row turns gray. Returns true only on success.
		/// </summary>
		public bool GetRequestData( ref ListViewItem lvi )
        {
			try
			{
                UnmatchedRefillRequest regData = (UnmatchedRefillRequest)lvi.Tag;
                if ( _manager.PopulateRequestData( ref regData ) == true)
                {
                    lvi.Tag = regData;
                    FillNGPatientView( ref regData );
                    SetButtons( );
                }
                else
                {
                    regData.MatchStatus = MatchStatus.Unmatchable;
                    MessageBox.Show("Unable to find request message.", "Error");
                    lvi.ForeColor = UnmatchableItemColor;
                    lvi.Text = "Unmatchable";
                    // Turning on the item style makes the gray row color apply to every subitem
                    // and overrides the earlier per-column colors.
                    lvi.UseItemStyleForSubItems = true;
                    SetButtons();
                    return false;
                }
                return true;
            }
			catch ( Exception eEx )
            {
				CatchHandler( eEx, "GetRequestData" );
                return false;
			} 
		}
        
        /// <summary>
        /// Seeds a patient search with a last name taken from the upper-cased name column of the
        /// single selected row. "LAST, FIRST" gives "LAST". "FIRST LAST" gives "LAST". A single
        /// word is used as is. With two or more rows selected, or none, the person is left
        /// unchanged.
        /// </summary>
        private void FillPersonForSearch( ref ZENREROPerson PersonSearch ) 
        {
            if (listView1.SelectedItems.Count == 1) 
            {
                string strPatientName = listView1.SelectedItems[0].SubItems[1].Text.ToUpper();
                string[] colNames;
                string lastName = string.Empty;
                
                // Get name
                if( strPatientName.Contains( "," ) )
                {
                    // The comma case keeps everything before the first comma without trimming, so
                    // "LAST , FIRST" yields "LAST " with a trailing space.
                    colNames = strPatientName.Split( new Char[] { ',' } );
                    lastName = colNames[0].ToString();
                }
                else if( strPatientName.Contains( " " ) )
                {
                    colNames = strPatientName.Split( new Char[] { ' ' } );
                    lastName = colNames[ colNames.Length - 1 ].ToString();
                }
                else
                    lastName = strPatientName;

                    PersonSearch.LastName = lastName;
            }
        }

        /// <summary>
        /// Opens the person lookup seeded with the given names and replaces Person with the
        /// lookup's result. Returns true only when the lookup status is NeedPersonClerical. The
        /// Lookup button is disabled during the call and re-enabled on both the success and failure
        /// paths.
        /// </summary>
        private bool LookupPatient(ref ZENREROPerson Person )
        {
            try
            {
                btnLookup.Enabled = false;

                Console.WriteLine( "LookupPatient" );

                //Instantiate the Lookup class:
                ZENREROPersonLookup Lookup = new ZENREROPersonLookup();
                //Always ensure a fresh call by issue a CLEAR since the object may have been used before:
                Lookup.Clear();
                //Set any public properties needed by the interface:
                Lookup.EnterpriseID = _manager.EnterpriseId;
                Lookup.PracticeID = _manager.PracticeId;
                // The user ID must be numeric. Otherwise Convert throws, the error is shown, and
                // the method returns false.
                Lookup.User = Convert.ToInt32(_manager.UserId);
                Lookup.SourceApp = GalraNo.Epm.Components.Misc.SourceApplication.EMRApp;
                //Set this to the handle of the current main app so that the lookup can launch on top of it:
                Lookup.MainApphWnd = (int)(this.Handle);
                //We want to display searches only and not item details as yet:
                Lookup.SearchOnly = true;
                //Launch the interface in LookupMode (no option for guarantors, registrars, match/merge, etc):
                Lookup.Mode = SearchMode.LookupModeUpdate;

                Lookup.LastName = Person.LastName;
                Lookup.FirstName = Person.FirstName;
                Lookup.AddModifyPatient = false;

                Lookup.Go();

                // Person is overwritten before the status is checked, so callers get the lookup's
                // person even when the method returns false.
                Person = Lookup.Person;
                btnLookup.Enabled = true;

                //Call the Lookup API to get the current status of the lookup criteria buttons:
                bool bLookupStatus = ((Lookup.LookupStatus == GalraNo.Epm.Components.Misc.LookupSearchStatus.NeedPersonClerical) ? true : false);
                Lookup.Clear();
                Lookup = null;
                return bLookupStatus;
            } catch( Exception eEx ) {
                CatchHandler( eEx, "LookupPatient" );
                btnLookup.Enabled = true;
                return false;
            }
        }

		/// <summary>
		/// Fills the request-side labels from the row's request and the header labels from the
		/// hidden Sent To and From columns. A restricted request clears the pane and skips the
		/// headers. Date of birth and phone go through the same formatters as the GalraNo side, so
		/// CheckForDifferences compares like with like.
		/// </summary>
		private void FillSSPatientView(ref ListViewItem lvi)
		{
			bool proceed = true;
			try {
				UnmatchedRefillRequest itemData = (UnmatchedRefillRequest)lvi.Tag;
				if (itemData != null) {
					if (itemData.Restricted)
						proceed = false;
					if (proceed) {

                        RequestName.Text		= String.Format("{0}", itemData.RequestData.Name).ToUpper();
                        RequestAddress.Text		= String.Format("{0}", itemData.RequestData.Address).ToUpper();
                        RequestPhone.Text		= String.Format("{0}", itemData.RequestData.Phone).ToUpper();
                        RequestDOB.Text         = String.Format("{0}", itemData.RequestData.DOB).ToUpper();
                        // Replaces the raw value set on the line above with the MM/dd/yyyy text
                        // from DateString. The phone line below does the same with PhoneString.
                        RequestDOB.Text			= DateString(itemData.RequestData.DOB).ToUpper();
						RequestPhone.Text		= PhoneString(itemData.RequestData.Phone).ToUpper();
                        RequestMed.Text         = itemData.RequestData.MedRequested.ToUpper();
						CheckForDifferences();
					}
					else
						ClearSSPatientView();
				}

				if (proceed) {
					// Index 8 holds SentTo and index 9 SentFrom, as added by FillListView. An
					// empty SentTo shows a placeholder, while an empty SentFrom shows nothing.
					if (lvi.SubItems[8].Text.Length > 0)
						lblProviderSentTo.Text = lvi.SubItems[8].Text;
					else
						lblProviderSentTo.Text = "<Prescriber Not Listed>";
					if (lvi.SubItems[9].Text.Length > 0)
						lblPharmacySentFrom.Text = lvi.SubItems[9].Text;
					else
						lblPharmacySentFrom.Text = string.Empty;
				}
			} catch (Exception eEx) {
				CatchHandler(eEx, "FillSSPatientView");
			}
		}

		/// <summary>
		/// Empties the request labels and both header labels. Label colors are left as they are.
		/// </summary>
		private void ClearSSPatientView()
		{
			try {
                RequestName.Text = string.Empty;
                RequestAddress.Text = string.Empty;
                RequestPhone.Text = string.Empty;
                RequestDOB.Text = string.Empty;
                RequestDOB.Text = string.Empty;
                RequestPhone.Text = string.Empty;
                RequestMed.Text = string.Empty;

                lblProviderSentTo.Text = string.Empty;
				lblPharmacySentFrom.Text = string.Empty;
			} catch (Exception eEx) {
				CatchHandler(eEx, "ClearSSPatientView");
			}
		}
        /// <summary>
        /// Fills the GalraNo side from the matched request. A null or restricted request clears it
        /// instead. CheckForDifferences runs after the fill so that the mismatch colors use the new
        /// values.
        /// </summary>
        private void FillNGPatientView( ref UnmatchedRefillRequest reqStat ) 
        {
			try {
				if (reqStat != null && !reqStat.Restricted) {
                    // GalraNo ID
					GalraNoID.Text		= reqStat.GalraNoData.PatientID.ToUpper();
                    GalraNoName.Text    = reqStat.GalraNoData.PatientName.ToUpper();
                    GalraNoAddress.Text	= reqStat.GalraNoData.PatientAddress.ToUpper();
                    GalraNoPhone.Text   = reqStat.GalraNoData.PatientPhone.ToUpper();
                    GalraNoDOB.Text     = reqStat.GalraNoData.PatientDOB.ToUpper();
                    GalraNoMed.Text     = reqStat.GalraNoData.Medication.ToUpper();

                    CheckForDifferences();
                }
                else {
                    ClearNGPatientView();
                }
            } catch (Exception eEx) {
                CatchHandler( eEx, "FillNGPatientView" );
            }
		}

        /// <summary>
        /// Empties the GalraNo labels only. Their red or normal colors from the last comparison
        /// remain until CheckForDifferences runs again.
        /// </summary>
        private void ClearNGPatientView() {
			try {
                GalraNoID.Text      = string.Empty;
                GalraNoName.Text    = string.Empty;
                GalraNoAddress.Text = string.Empty;
                GalraNoPhone.Text   = string.Empty;
                GalraNoDOB.Text     = string.Empty;
                GalraNoMed.Text     = string.Empty;
            } catch (Exception eEx) {
                CatchHandler( eEx, "ClearNGPatientView" );
            }
		}

        /// <summary>
        /// Fills the GalraNo side from a person returned by the lookup. Address, date of birth and
        /// phone go through the same formatters as the request side, so equal values compare as
        /// equal text.
        /// </summary>
        private void FillNGPatientView(ref ZENREROPerson Patient )
        {
			try {
				if (Patient != null) {
                    // The name is trimmed before upper-casing, so an empty middle name leaves no
                    // trailing space to cause a false mismatch.
                    GalraNoName.Text        = Misc.BuildUserName(Patient.LastName, Patient.FirstName, Patient.MiddleName).Trim().ToUpper();
                    GalraNoAddress.Text     = String.Format("{0} {1} {2} {3}", Patient.Address1, Patient.City, Patient.State, Patient.Zip).ToUpper();
                    // Replaces the plain join on the line above with AddressString, which passes
                    // no second line and no phone. A nine-digit zip becomes "12345-6789".
                    GalraNoAddress.Text     = AddressString(Patient.Address1, "", Patient.City, Patient.State, Patient.Zip, "").ToUpper();
                    GalraNoPhone.Text       = String.Format("{0}", Patient.HomePhone).ToUpper();
					GalraNoDOB.Text			= String.Format("{0}", Patient.BirthDate).ToUpper();
                    // DateString and PhoneString replace the raw values set just above.
                    GalraNoDOB.Text         = DateString(Patient.BirthDate).ToUpper();
                    GalraNoPhone.Text       = PhoneString(Patient.HomePhone).ToUpper();
                    GalraNoID.Text          = Patient.PersonID.ToUpper();

                    CheckForDifferences();
                }
			} catch (Exception eEx) {
				CatchHandler( eEx, "FillNGPatientView" );
			}
        }

        /// <summary>
        /// When either name is empty, the request labels go back to normal color and nothing is
        /// compared. Otherwise each GalraNo label turns red if its text differs from the request
        /// label, and the comparison is case-sensitive.
        /// </summary>
        private void CheckForDifferences() {
            try {
                // With either name empty, only the request labels are reset to normal color. The
                // GalraNo labels keep whatever color they last had.
                if (GalraNoName.Text.Length == 0 || RequestName.Text.Length == 0) {
                    RequestName.ForeColor    = SystemColors.ControlText;
                    RequestAddress.ForeColor = SystemColors.ControlText;
                    RequestDOB.ForeColor     = SystemColors.ControlText;
                    RequestAddress.ForeColor = SystemColors.ControlText;
                    RequestPhone.ForeColor   = SystemColors.ControlText;
                    return;
                }
                // Each call colors only the GalraNo label of the pair. For example, "LAST, FIRST"
                // against "LAST, FIRST A" turns GalraNoName red.
                CompareLabels(RequestName, GalraNoName);
                CompareLabels(RequestAddress, GalraNoAddress);
                CompareLabels(RequestDOB, GalraNoDOB);
                CompareLabels(RequestPhone, GalraNoPhone);
                CompareLabels(RequestID, GalraNoID);
            } catch (Exception eEx) {
                CatchHandler(eEx, "CheckForDifferences");
            }
        }

        /// <summary>
        /// Uses String.CompareTo, which is a culture-aware comparison. The second label turns red
        /// when the texts differ and normal when they are equal.
        /// </summary>
        private void CompareLabels(Label lblCompare, Label lblCompareTo)
        {
            if (lblCompare.Text.CompareTo(lblCompareTo.Text) != 0)
                lblCompareTo.ForeColor = Color.Red;
            else
                lblCompareTo.ForeColor =  SystemColors.ControlText;
        }

        /// <summary>
        /// Formats ten digits as "(123) 456-7890" and seven digits as "123-4567". Any other length
        /// after trimming, such as text already containing dashes, returns an empty string. A null
        /// phone throws at Trim, shows an error box and returns null.
        /// </summary>
        public string PhoneString(string phone) {
            try {
                phone = phone.Trim();
                var str = string.Empty;
                if (phone.Length == 10) {
                    str = String.Format("({0}) {1}-{2}", phone.Substring(0, 3), phone.Substring(3, 3), phone.Substring(6, 4));
                } else if (phone.Length == 7) {
                    str = String.Format("{0}-{1}", phone.Substring(0, 3), phone.Substring(3, 4));
                }
                return str;
            } catch (Exception eEx) {
                CatchHandler(eEx, "PhoneString");
                return phone;
            }
        }

        /// <summary>
        /// Joins the parts with ", " separators, skipping empty ones, and puts a space before the
        /// zip. A nine-character zip is split 5-4. For example, "A1", "", "CITY", "ST",
        /// "123456789", "" gives "A1, CITY, ST 12345-6789". On an exception, such as a null part,
        /// it shows an error and returns the first address line.
        /// </summary>
        private string AddressString(string strAddress1, string strAddress2, string strCity, string strState, string strZip, string strPhone) {
            try {
                string strFinalZip = string.Empty;
                // Format Zip code
                if (strZip.Length == 9)
                    strFinalZip = string.Format("{0}-{1}", strZip.Substring(0, 5), strZip.Substring(5, 4));
                else
                    strFinalZip = strZip;

                // A non-empty strPhone is added after three spaces, formatted by PhoneString.
                string strRet = string.Format("{0}{1}{2}{3}{4}{5}", strAddress1, (strAddress2.Length > 0 ? ", " + strAddress2 : ""),
                                                                    (strCity.Length > 0 ? ", " + strCity : ""),
                                                                    (strState.Length > 0 ? ", " + strState : ""),
                                                                    (strFinalZip.Length > 0 ? " " + strFinalZip : ""),
                                                                    (strPhone.Length > 0 ? "   " + PhoneString(strPhone) : ""));
                return strRet;
            } catch (Exception eEx) {
                CatchHandler(eEx, "AddressString");
                return strAddress1;
            }
        }

        /// <summary>
        /// Turns a stored date into MM/dd/yyyy. Null or empty input returns empty. Eight-character
        /// input goes through Utility.ConvertToDate and anything else through Convert.ToDateTime. A
        /// result equal to Utility.DefaultDate returns empty. If parsing fails, an error box is
        /// shown and the input comes back unchanged.
        /// </summary>
        private string DateString( string date )
        {
            try
            {
                if (String.IsNullOrEmpty(date))
                    return String.Empty;

                DateTime dateTime = Utility.DefaultDate( );
                if( date.Length == 8 ) {
                   dateTime = Utility.ConvertToDate( date );
                }             
                else {
                    dateTime = Convert.ToDateTime( date );
                }

                if (dateTime == Utility.DefaultDate())
                    return string.Empty;

                // In a custom format the "/" is replaced by the current culture's date separator.
                return String.Format( "{0:MM/dd/yyyy}", dateTime );
            } 
            catch (Exception eEx) 
            {
                CatchHandler( eEx, "DateString" );
                return date;
            }
        }

        /// <summary>
        /// Walks every row, saving matched values first, then acting by status. None rows are
        /// deleted from the unmatched table. Approved and denied rows are sent through
        /// MedicationRenewalInterface after one verification message per pass. Matched rows are
        /// linked through sp_MatchItem. Each handled row is removed from the list. Rows in any
        /// other state are only saved.
        /// </summary>
        private void btnCommit_Click(object sender, System.EventArgs e)
        {
            string requestId = string.Empty;
            // Shared by the approve and deny branches, so the verification message is sent at most
            // once per Commit, on the first row that needs it.
            bool verificationRequired = false;
            // Once the verification fails, this stays false for every later approve or deny row in
            // the same pass. Those rows stay in the list.
            bool approveReject = true;

            try
            {
                foreach (ListViewItem lvi in listView1.Items)
                {
                    UnmatchedRefillRequest refReq = (UnmatchedRefillRequest)lvi.Tag;

                    // Runs for every row regardless of status, so matched patient and NDC values
                    // are written even for rows that are later skipped.
                    SaveChanges(refReq);

                    // A row still at None is removed both from the database table and from the
                    // list.
                    if (refReq.MatchStatus == MatchStatus.None)
                    {
                        // Remove from unmatched table
                        da.qy_DeleteUnmatched(refReq.RequestID);

                        // Prevent listView1.ItemSelectionChanged when removing last item.
                        bool lastOne = false;
                        // Same pattern as in FillListView: the selection handler is detached while
                        // the last remaining row is removed.
                        if (listView1.Items.Count == 1)
                        {
                            lastOne = true;
                            this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                        }

                        //Remove from displayed list
                        listView1.Items.Remove(lvi);

                        if (lastOne)
                            this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                    }
                     else if (refReq.MatchStatus == MatchStatus.Approved || refReq.MatchStatus == MatchStatus.ApprovedOther)
                    {
                        // On the approve path, the PIN prompt is raised on the first approve row,
                        // whatever its DEA class.
                        if (!verificationRequired)
                        {
                            try
                            {
                                verificationRequired = true;
                                // The verification is a synchronous message to the process main
                                // window, with 1533 as the message ID. A zero reply, or an
                                // exception, stops all approvals and denials for this pass.
                                int result = LibWrapper.SendMessage(
                                    System.Diagnostics.Process.GetCurrentProcess().MainWindowHandle,
                                    1533,
                                    0,
                                    0);

                                if (result == 0)
                                {
                                    approveReject = false;
                                }
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show("Failed to perform pin verification.", "Pin Verification", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                                approveReject = false;
                            }
                        }

                        if (approveReject)
                        {
                            // When the DEA column (index 10) reads "2", refills granted is forced
                            // to "1", whatever the approve step set.
                            if (lvi.SubItems[10].Text == "2")
                                refReq.ResponseData.RefillsGranted = "1";

                            // approve request
                            if (refReq.AddMedInd == true)
                            {
                                // add medication in question
                                bool bSuccess = da.AddPatientMed(refReq, _manager.EnterpriseId, _manager.PracticeId, LocationID, _manager.UserId);

                                if (bSuccess == true)
                                {
                                    // after medication has been added reset add bit and update
                                    refReq.AddMedInd = false;
                                    MedicationRenewalInterface interf = new MedicationRenewalInterface();
                                    interf.SetIds(
                                        _manager.EnterpriseId,
                                        _manager.PracticeId,
                                        LocationID,
                                        Convert.ToInt32(_manager.UserId),
                                        refReq.GalraNoData.ProviderID,
                                        refReq.GalraNoData.PatientID);

                                    // A request that is neither Approved nor ApprovedOther cannot
                                    // reach here, so bSuccess keeps the AddPatientMed result only
                                    // in that case.
                                    if (refReq.MatchStatus == MatchStatus.Approved)
                                        bSuccess = interf.RefillResponseOnly(
                                refReq.RequestID,
                                refReq.ResponseData.RefillsGranted,
                                "",
                                false);
                                    else if (refReq.MatchStatus == MatchStatus.ApprovedOther)
                                        bSuccess = interf.RefillResponseOnly(
                                refReq.RequestID,
                                refReq.ResponseData.RefillsGranted,
                                refReq.ResponseData.NoteToPharmacy,
                                false);

                                    if (bSuccess == true)
                                    {
                                        bool lastOne = false;
                                        if (listView1.Items.Count == 1)
                                        {
                                            lastOne = true;
                                            this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                                        }

                                        // Successfully updated - remove request from UnmatchedData
                                        listView1.Items.Remove(lvi);

                                        if (lastOne)
                                            this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);

                                        // Deletion from unmatched is a final step as sometimes the issue is fixed with the request.
                                        da.qy_SetMatched(refReq.RequestID);
                                    }
                                }
                            }
                            else
                            {
                                // If there is an active prescription for this med
                                if (da.sp_GetRenewMedID(refReq.GalraNoData.PatientID, refReq.RequestData.RequestNDC, _manager.PracticeId, ref requestId) == true)
                                {
                                    MedicationRenewalInterface interf = new MedicationRenewalInterface();
                                    interf.SetIds(
                                        _manager.EnterpriseId,
                                        _manager.PracticeId,
                                        LocationID,
                                        Convert.ToInt32(_manager.UserId),
                                        refReq.GalraNoData.ProviderID,
                                        refReq.GalraNoData.PatientID);

                                    bool bSuccess = false;
                                    if (refReq.MatchStatus == MatchStatus.Approved)
                                        bSuccess = interf.RefillApprove(
                                            refReq.RequestID,
                                            Convert.ToInt32(refReq.ResponseData.RefillsGranted),
                                            false);
                                    else
                                        bSuccess = interf.RefillApproveOther(
                                            refReq.RequestID,
                                            refReq.ResponseData.RefillsGranted,
                                            refReq.ResponseData.NoteToPharmacy,
                                            false);

                                    if (bSuccess == true)
                                    {
                                        bool lastOne = false;
                                        if (listView1.Items.Count == 1)
                                        {
                                            lastOne = true;
                                            this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                                        }

                                        // Successfully updated - remove request from UnmatchedData
                                        listView1.Items.Remove(lvi);

                                        if (lastOne)
                                            this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);

                                        // Deletion from unmatched is a final step as sometimes the issue is fixed with the request.
                                        da.qy_SetMatched(refReq.RequestID);
                                    }
                                }
                            }
                        }
                    }
                    else if (refReq.MatchStatus == MatchStatus.Denied || refReq.MatchStatus == MatchStatus.DeniedOther)
                    {
                        // As on the approve path, deny always asks for the PIN on the first deny
                        // row, whatever its DEA class.
                        if (!verificationRequired)
                        {
                            try
                            {
                                verificationRequired = true;
                                int result = LibWrapper.SendMessage(
                                    System.Diagnostics.Process.GetCurrentProcess().MainWindowHandle,
                                    1533,
                                    0,
                                    0);

                                if (result == 0)
                                {
                                    approveReject = false;
                                }
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show("Failed to perform pin verification.", "Pin Verification", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                                approveReject = false;
                            }
                        }

                        if (approveReject)
                        {
                            GalraNoData NGData;
                            UnmatchedRefillResponse respData;
                            GalraNo.Erx.Data.enumSureScriptsDenyReason denyReason;

                            new SureScriptsNewRx(enumEnrollmentType.EnrollmentPortal, Utility.CURRENT_SCHEMA_RETAIL_ROUTING);
                            NGData = refReq.GalraNoData;
                            respData = refReq.ResponseData;
                            // Maps the two-letter denial code to the deny reason. "AA", set by
                            // Deny Unknown Patient, also replaces the patient ID with Guid.Empty's
                            // text. Because NGData is the same object as refReq.GalraNoData,
                            // SetIds below receives that value. Unlisted codes fall back to
                            // DENY_OTHER.
                            switch (respData.DenialReasonCode)
                            {
                                case "AA": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_PATIENTNOTKNOWN;
                                    NGData.PatientID = Guid.Empty.ToString();
                                    break;
                                case "AB": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_PATIENTINFOMISSING; break;
                                case "AC": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_PATIENTINFOINCORRECT; break;
                                case "AD": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_IDNOTFOUND_OTHERSERVICE; break;
                                case "AE": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_IDMISSING_OTHERSERVICE; break;
                                case "AF": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_NOACTIVERX; break;
                                case "AG": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_LASTFILLEDTOOSOON; break;
                                case "BA": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_REQUESTTYPEUNSUPPORTED; break;
                                case "AH": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_PRESCRIBEERX; break;

                                case "AJ": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_CONTROLLEDSUB_NOT_AUTH_OR_NOT_REGISTERED; break;
                                case "AK": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_MEDICATIONNOTPRESCRIBED; break;
                                case "AL": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_PRESCRIBERNOTREGISTERED; break;
                                case "AM": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_MEDICATIONMONITORED; break;
                                case "AN": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_MEDICATIONNOTSUPPORTED_PHARMFORMULARY; break;
                                case "AO": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_MEDICATIONDISCONTINUED; break;

                                case "AP": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_PROVIDERBYPASSPA; break;
                                case "Z": denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_OTHER; break;
                                default: denyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.DENY_OTHER; break;
                            }

                            // Update db
                            MedicationRenewalInterface interf = new MedicationRenewalInterface();
                            interf.SetIds(
                                _manager.EnterpriseId,
                                _manager.PracticeId,
                                LocationID,
                                Convert.ToInt32(_manager.UserId),
                                refReq.GalraNoData.ProviderID,
                                refReq.GalraNoData.PatientID);
                            bool bSuccess = false;
                            // Denied uses the plain deny. DeniedOther also passes the note that
                            // the response dialog stored.
                            if (refReq.MatchStatus == MatchStatus.Denied)
                                bSuccess = interf.RefillDeny(refReq.RequestID, denyReason, false);
                            else
                                bSuccess = interf.RefillDenyOther(
                                    refReq.RequestID,
                                    denyReason,
                                    refReq.ResponseData.NoteToPharmacy,
                                    false);

                            if (bSuccess == true)
                            {
                                bool lastOne = false;
                                if (listView1.Items.Count == 1)
                                {
                                    lastOne = true;
                                    this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                                }

                                // Successfully updated - remove request from UnmatchedData
                                listView1.Items.Remove(lvi);

                                if (lastOne)
                                    this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);

                                // Deletion from unmatched is a final step as sometimes the issue is fixed with the request.
                                da.qy_SetMatched(refReq.RequestID);
                            }
                        }
                    }
                    else if (refReq.MatchStatus == MatchStatus.Matched)
                    {
                        // AddPatientMed runs only when AddMedInd is set. When it fails, a message
                        // appears only if the data layer recorded an error, and the row stays
                        // untouched either way.
                        if (refReq.AddMedInd == true &&
                            da.AddPatientMed(refReq, _manager.EnterpriseId, _manager.PracticeId, LocationID, _manager.UserId) == false)
                        {
                            if (!string.IsNullOrEmpty(da.Error))
                            {
                                // Something went wrong
                                string strError = string.Empty;
                                if (refReq != null && refReq.RequestData != null && !string.IsNullOrEmpty(refReq.RequestData.MedRequested))
                                    strError = string.Format(
                                        "An internal error has occurred while attempting to create a medication entry for \"{0}\".\r\n\r\nPlease contact GalraNo Support.",
                                        refReq.RequestData.MedRequested);
                                else
                                    strError = "Error.  Unable to create a medication entry.";

                                MessageBox.Show(strError, "Unmatched Prescription", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                            }
                        }
                        else
                        {
                            // after medication has been added reset add bit and update
                            refReq.AddMedInd = false;
                            // A failed link marks the row "Error", and break leaves the loop, so
                            // rows after it are not processed in this pass. ClearFields and the
                            // bDirty reset below still run.
                            if (da.sp_MatchItem(refReq.RequestID, refReq.GalraNoData.PatientID, refReq.GalraNoData.NDC) == false)
                            {
                                lvi.Text = "Error";
                                break;
                            }
                            lvi.Text = "Complete";

                            bool lastOne = false;
                            if (listView1.Items.Count == 1)
                            {
                                lastOne = true;
                                this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                            }

                            // Remove from displayed list
                            listView1.Items.Remove(lvi);

                            if( lastOne )
                                this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                        }
                    }
                }
                // If removals left nothing selected, both panes are emptied so they no longer show
                // a removed request.
                if (listView1.SelectedItems.Count == 0)
                    ClearFields();
                bDirty = false;
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "btnCommit_Click");
            }
        }

        /// <summary>
        /// Marks each selected row as denied with code "AA" and drops any pending medication add.
        /// The designer sets MultiSelect to false, so there is at most one such row.
        /// </summary>
        private void btnDenyUnknown_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem lvi in listView1.SelectedItems)
            {
                lvi.Text = "Denied";
                ( (UnmatchedRefillRequest)lvi.Tag ).ResponseData.DenialReasonCode = "AA";
                ( (UnmatchedRefillRequest)lvi.Tag ).MatchStatus = MatchStatus.Denied;
                ( (UnmatchedRefillRequest)lvi.Tag ).AddMedInd = false;
                bDirty = true;
            }

            if (listView1.SelectedItems.Count > 0)
            {
                SetButtons();
            }
        }

        /// <summary>
        /// Needs a selected row and a filled GalraNo name. Unless the request is MatchedNoMed,
        /// Match runs first, so the row is grouped and linked before Approved overwrites its
        /// status.
        /// </summary>
        private void btnApprove_Click(object sender, System.EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0 && GalraNoName.Text.Length > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                if (lvi != null)
                {
                    UnmatchedRefillRequest refReq;
                    refReq = (UnmatchedRefillRequest)lvi.Tag;
                    if( refReq.MatchStatus != MatchStatus.MatchedNoMed && refReq.MatchStatus != MatchStatus.MatchedNoMed )
                        btnMatch_Click( sender, e );

                    lvi.Text = MatchStatus.Approved.ToString();
                    refReq.MatchStatus = MatchStatus.Approved;

                    // Get refills text if we have some
                    int iCnt = 1;
                    if (Int32.TryParse(lvi.SubItems[REFILLS_COLUMN_INDEX].Text, out iCnt))
                    {
                        if (iCnt == 0)
                            iCnt++;
                    }

                    refReq.ResponseData.RefillsGranted = iCnt.ToString();
                    SetButtons();
                }
            }
        }

        /// <summary>
        /// Opens the response dialog on the selected row. On OK the row shows "Approved" while the
        /// status is ApprovedOther, and the Refills cell is overwritten with the granted count the
        /// dialog left in ResponseData.
        /// </summary>
        private void btnApproveOther_Click(object sender, System.EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                frmRefillRequestResponse dlgRefillRequest = new frmRefillRequestResponse();
                dlgRefillRequest.RequestData = lvi;

                if (dlgRefillRequest.ShowDialog() == DialogResult.OK)
                {
                    lvi.Text = MatchStatus.Approved.ToString();
                    UnmatchedRefillRequest refReq;
                    refReq = (UnmatchedRefillRequest)lvi.Tag;
                    refReq.MatchStatus = MatchStatus.ApprovedOther;
                    lvi.SubItems[REFILLS_COLUMN_INDEX].Text = refReq.ResponseData.RefillsGranted;
                    bDirty = true;
                    SetButtons();
                }
            }
        }

        /// <summary>
        /// Needs a GalraNo name. AddMedInd is cleared before the dialog opens, so a cancelled
        /// dialog still drops the pending medication add. On OK the status is DeniedOther and the
        /// controlled-substance check may disable the approve buttons.
        /// </summary>
        private void btnDenyOther_Click(object sender, System.EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0 && GalraNoName.Text.Length > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];

                // Deny - other
                ((UnmatchedRefillRequest)lvi.Tag).AddMedInd = false;
                frmRefillRequestResponse dlgRefillRequest = new frmRefillRequestResponse(true /* bDenyResponse */);

                dlgRefillRequest.RequestData = lvi;

                if (dlgRefillRequest.ShowDialog() == DialogResult.OK)
                {
                    lvi.Text = MatchStatus.Denied.ToString();
                    ((UnmatchedRefillRequest)lvi.Tag).MatchStatus = MatchStatus.DeniedOther;
                    bDirty = true;
                    SetButtons();
                    this.CheckControlledSubstances((UnmatchedRefillRequest)lvi.Tag);
                }
            }
        }

        /// <summary>
        /// Returns the selected request to Fetched with no patient and moves it back to Unmatched
        /// Patient. MatchError is cleared only when the request was MatchedNoMed. The medication
        /// and NDC values are kept.
        /// </summary>
        private void btnClear_Click(object sender, System.EventArgs e)
        {
            if (this.listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = this.listView1.SelectedItems[0];
                lvi.Text = "None";
                UnmatchedRefillRequest regReq = (UnmatchedRefillRequest)lvi.Tag;
                if (regReq.MatchStatus == MatchStatus.MatchedNoMed)
                    regReq.MatchError = string.Empty;
                regReq.MatchStatus = MatchStatus.Fetched;
                // Clear galraNo info
                regReq.GalraNoData.PatientID        = string.Empty;
                regReq.GalraNoData.PatientDOB       = string.Empty;
                regReq.GalraNoData.PatientName      = string.Empty;
                regReq.GalraNoData.PatientPhone     = string.Empty;
                regReq.GalraNoData.PatientAddress   = string.Empty;
                regReq.AddMedInd                    = false;
                lvi.Group = lvGroupPatient;
                // Redraws the GalraNo pane from the now-empty patient fields. GalraNoMed still
                // shows the kept medication.
                FillNGPatientView(ref regReq);
                SetButtons( );
            }
        }

        /// <summary>
        /// Colors the patient column as matched and sets PatientMatched. If the drug is not matched
        /// yet, it switches the error type to NonMatchedDrug and moves the row to Unmatched
        /// Medication.
        /// </summary>
        private void MatchPatient( ref ListViewItem lvi ) {
            // GalraNo ID and Name fields are set from the lookup.
            UnmatchedRefillRequest itemData = (UnmatchedRefillRequest)lvi.Tag;
            lvi.SubItems[ 1 ].ForeColor = this.MatchedRxColor;
            itemData.PatientMatched = true;
            // We've successfuly matched a person with a patient.
            if (!itemData.DrugMatched) {
                itemData.MatchErrorType = MatchErrorType.NonMatchedDrug;
                lvi.Group = this.lvGroupMedication;
            }
        }

        /// <summary>
        /// Colors the medication column as matched and sets DrugMatched on the row's request.
        /// </summary>
        private void MatchDrug(ref ListViewItem lvi)
        {
            // GalraNo ID and Name fields are set from the lookup.
            UnmatchedRefillRequest itemData = (UnmatchedRefillRequest)lvi.Tag;
            lvi.SubItems[2].ForeColor = this.MatchedRxColor;
            itemData.DrugMatched = true;
        }

        /// <summary>
        /// Applies the lookup result according to what was unmatched. For a person, the GalraNo
        /// fields are copied from the labels. Then, if the drug is already matched, the row moves
        /// to Successfully Matched when an active prescription exists, and to Unmatched
        /// Prescription otherwise. A drug match goes through the same prescription check.
        /// </summary>
        private void btnMatch_Click(object sender, System.EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                UnmatchedRefillRequest regReq = (UnmatchedRefillRequest)lvi.Tag;
                if (regReq.MatchErrorType == MatchErrorType.NonMatchedPerson)
                {
                    // GalraNo ID and Name fields are set from the lookup.
                    lvi.SubItems[1].ForeColor = MatchedRxColor;
                    regReq.PatientMatched = true;
                    // The patient fields are copied from the labels that the lookup filled through
                    // FillNGPatientView, so Match must come after Lookup.
                    regReq.GalraNoData.PatientID        = GalraNoID.Text;
                    regReq.GalraNoData.PatientDOB       = GalraNoDOB.Text;
                    regReq.GalraNoData.PatientName      = GalraNoName.Text;
                    regReq.GalraNoData.PatientPhone     = GalraNoPhone.Text;
                    regReq.GalraNoData.PatientAddress   = GalraNoAddress.Text;

                    // We've successfuly matched a person with a patient.
                    if (!regReq.DrugMatched)
                    {
                        // We matched a person but there was an issue with the
                        // requested drug. Show that the person was matched without a
                        // medication.
                        regReq.MatchErrorType = MatchErrorType.NonMatchedDrug;
                        lvi.Group = lvGroupMedication;

                        regReq.MatchStatus = MatchStatus.MatchedNoMed;
                        lvi.Text = regReq.MatchStatus.ToString();
                        lvi.ToolTipText = "Patient has been matched.\r\nUse lookup to match this drug to a medication in the database.";
                        // Clearing Dirty makes SetButtons disable Match until another lookup sets
                        // it again.
                        regReq.Dirty = false;
                    }
                    else
                    {
                        // We matched the drug, so now check if the person has an active
                        // prescription for the drug

                        string strGetValue = String.Empty;

                        // If we find an active prescription, make the link 
                        if (da.sp_GetRenewMedID(regReq.GalraNoData.PatientID, regReq.RequestData.RequestNDC, _manager.PracticeId, ref strGetValue))
                        {
                            lvi.SubItems[2].ForeColor = MatchedRxColor;
                            lvi.Group = lvGroupSuccess;
                            regReq.GalraNoData.NDC = regReq.RequestData.RequestNDC;
                            regReq.MatchStatus = MatchStatus.Matched;
                            lvi.Text = regReq.MatchStatus.ToString();
                            lvi.ToolTipText = "Patient and medication have been matched.";
                        }
                        // otherwise flag the missing prescription.
                        else
                        {
                            lvi.SubItems[2].ForeColor = UnmatchedRxColor;
                            lvi.Group = lvGroupPrescription;
                            regReq.MatchErrorType = MatchErrorType.NonMatchedRx;
                            regReq.MatchStatus = MatchStatus.MatchedNoRx;
                            lvi.Text = regReq.MatchStatus.ToString();
                            lvi.ToolTipText = "Although the patient has been matched, and the drug is valid, there is no prescription for this medication in the patient's chart.";
                            if (!bAddPrescriptionAllowed)
                            {
                                MessageBox.Show(
                                    string.Format(
                                    "Although the patient has been matched, there is no prescription for {0} in the patient's chart.",
                                    regReq.RequestData.MedRequested), "Unmatched Prescription");
                            }
                            else
                            {
                                System.Windows.Forms.DialogResult resCreateMed =
                                    MessageBox.Show(
                                    string.Format(
                                    "Although the patient has been matched, there is no prescription for {0} in the patient's chart.\r\n\r\nDo you want to create a medication entry?",
                                    regReq.RequestData.MedRequested), "Unmatched Prescription", MessageBoxButtons.YesNo);

                                if (resCreateMed == DialogResult.Yes)
                                {
                                    // Called with null arguments, it works on the same selected
                                    // row. Because that row is NonMatchedRx, it moves to
                                    // Successfully Matched with AddMedInd set.
                                    btnAddMedication_Click(null, null);
                                }
                            }
                        }
                    }
                    regReq.Dirty = false;
                    // Marks the form as having unsaved changes, which enables Apply and the close
                    // prompt.
                    bDirty = true;
                    SetButtons();
                }
                else if (regReq.MatchErrorType == MatchErrorType.NonMatchedDrug)
                {
                    // GalraNo ID and Name fields are set from the lookup.
                    lvi.SubItems[2].ForeColor = MatchedRxColor;
                    regReq.DrugMatched = true;
                    string ndc = string.Empty;

                    // If we find an active prescription, make the link 
                    if (da.sp_GetRenewMedID(regReq.GalraNoData.PatientID, regReq.RequestData.RequestNDC, _manager.PracticeId, ref ndc) == true)
                    {
                        lvi.SubItems[2].ForeColor = MatchedRxColor;
                        lvi.Group = lvGroupSuccess;
                        regReq.GalraNoData.NDC = regReq.RequestData.RequestNDC;
                        regReq.MatchStatus = MatchStatus.Matched;
                        lvi.Text = regReq.MatchStatus.ToString();
                        lvi.ToolTipText = "Patient and medication have been matched.";
                    }
                    // otherwise flag the missing prescription.
                    else
                    {
                        lvi.SubItems[2].ForeColor = UnmatchedRxColor;
                        lvi.Group = lvGroupPrescription;
                        regReq.MatchErrorType = MatchErrorType.NonMatchedRx;
                        regReq.MatchStatus = MatchStatus.MatchedNoRx;
                        lvi.Text = regReq.MatchStatus.ToString();
                        lvi.ToolTipText = "Although the patient has been matched, and the drug is valid, there is no prescription for this medication in the patient's chart.";
                        if (!bAddPrescriptionAllowed)
                        {
                            MessageBox.Show(
                                string.Format(
                                "Although this item has been matched, there is no prescription for {0} in the patient's chart.",
                                GalraNoMed.Text.ToString()), "Unmatched Prescription");
                        }
                        else
                        {
                            System.Windows.Forms.DialogResult resCreateMed =
                                MessageBox.Show(
                                string.Format(
                                "Although this item has been matched, there is no prescription for {0} in the patient's chart.\r\n\r\nDo you want to create a medication entry?",
                                GalraNoMed.Text.ToString()), "Unmatched Prescription", MessageBoxButtons.YesNo);

                            if (resCreateMed == DialogResult.Yes)
                            {
                                btnAddMedication_Click(null, null);
                            }
                        }
                    }

                    regReq.Dirty = false;
                    bDirty = true;
                    SetButtons();
                }
                else if (regReq.MatchErrorType == MatchErrorType.NonMatchedRx &&
                    regReq.WasMedAdded == true)
                {
                    // In this case we don't ask the user if he wants to create a med entry
                    btnAddMedication_Click(null, null);
                }
                // Show that we just matched a patient.
                lvi.EnsureVisible();
                // Runs after every branch, including error types not handled above, and may
                // disable the approve buttons for the selected row.
                CheckControlledSubstances(regReq);
            }
        }

        /// <summary>
        /// Blocks approval of a controlled substance (DEA class above 0) unless the current user's
        /// assigned provider is the request's provider, compared without case, with relationship
        /// "self". For example, DEA 3 with IDs "ab" and "AB" and relationship "Self" stays allowed.
        /// DEA 0 is never blocked. This method only disables buttons; SetButtons is what enables
        /// them.
        /// </summary>
        private void CheckControlledSubstances(UnmatchedRefillRequest refReq)
        {
            // Check if we are allowed to approve this
            bool isNotPatientsProviderDEA =
                refReq.RequestData.DeaClass > 0 &&
                ( string.IsNullOrEmpty( CurrentEnv.assigned_provider_id ) ||
                    ( refReq.GalraNoData.ProviderID.ToUpper() != CurrentEnv.assigned_provider_id.ToUpper() ) ||
                   ( refReq.GalraNoData.ProviderID.ToUpper() == CurrentEnv.assigned_provider_id.ToUpper() &&  CurrentEnv.provider_relationship.ToLower() != "self" )
                );

            if( isNotPatientsProviderDEA )
            {
                btnApprove.Enabled = false;
                btnApproveOther.Enabled = false;
                toolStripStatusLabel1.Text = "The selected medication is a controlled substance and is not prescribed by the provider linked to your user ID. Only the prescribing provider is allowed to approve this refill.";
                toolStripStatusLabel1.Visible = true;
            }
        }
        
        /// <summary>
        /// Resets each selected row to its snapshot from load. The old row is removed, and a new
        /// clone of the stored row and of its request is appended and selected. Cloning again keeps
        /// the snapshot intact for later unmatches. bDirty is cleared first.
        /// </summary>
        private void btnUnmatch_Click(object sender, System.EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                this.bDirty = false;
                // Copied to an array because removing and re-adding rows changes SelectedItems
                // during the loop.
                ListViewItem[] selectedItems = listView1.SelectedItems.Cast<ListViewItem>().ToArray();
                for ( int i = 0; i < selectedItems.Length; i++ )
                {
                    UnmatchedRefillRequest regData = (UnmatchedRefillRequest)selectedItems[i].Tag;
                    string requestId = regData.RequestID;

                    // Prevent listView1.ItemSelectionChanged when removing last item.
                    bool lastOne = false;
                    if( listView1.Items.Count == 1 )
                    {
                        lastOne = true;
                        this.listView1.ItemSelectionChanged -= new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                    }

                    // Remove current view
                    listView1.Items.Remove(selectedItems[i]);

                    if (lastOne)
                        this.listView1.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listView1_ItemSelectionChanged);
                   
                    // Re-add original item
                    var newItem = listView1.Items.Add((ListViewItem)this.mdicItems[requestId].Clone());
                    newItem.Tag = ((UnmatchedRefillRequest)this.mdicItems[requestId].Tag).Clone();

                    // Select that item
                    newItem.Selected = true;

                    // Reset Button focus
                    if (i == 0)
                    {
                        SetButtons();

                        UnmatchedRefillRequest itemLV = (UnmatchedRefillRequest)newItem.Tag;

                        // If there is already a medication, dont allow create new, yet
                        string strGetValue = String.Empty;
                        // After the buttons are reset, Add Medication is disabled when an active
                        // prescription already exists for the first restored request.
                        if (da.sp_GetRenewMedID(itemLV.GalraNoData.PatientID, itemLV.RequestData.RequestNDC, _manager.PracticeId, ref strGetValue))
                        {
                            btnAddMedication.Enabled = false;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs the lookup that fits the selected request's error type: a drug name search, a
        /// person search, or a check for an active prescription. A restricted request only gets an
        /// access message. Returns true after a person or prescription attempt, whatever its
        /// outcome. The drug path returns false.
        /// </summary>
        private Boolean Lookup()
        {
            bool bHaveNewItem = false;
            if( listView1.SelectedItems.Count == 1 )
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                UnmatchedRefillRequest itemData = (UnmatchedRefillRequest)lvi.Tag;

                // Check item for  restriction
                bool proceed = true;
                if (itemData != null)
                {
                    if (itemData.Restricted)
                        proceed = false;
                }

                if (proceed)
                {
                    if (itemData.MatchErrorType == MatchErrorType.NonMatchedDrug)
                    {
                        string strAltNDC = string.Empty;
                        string strMedID = string.Empty;
                        string strNDC = string.Empty;
                        DataSet oDS = new DataSet();
                        GalraNo.Erx.SureScripts.frmDrugNameLookup dlg = new GalraNo.Erx.SureScripts.frmDrugNameLookup(itemData.RequestData.MedRequested);
                        dlg.ShowDialog(this);
                        // The GalraNo medication label takes the dialog's choice even when no
                        // medication ID comes back.
                        GalraNoMed.Text = dlg.SelectedMedName.Trim().ToUpper();
                        strMedID = dlg.SelectedMedID.ToUpper();

                        if (strMedID != "")
                        {
                            da.qry_GetNDCFromMedid(strMedID, ref oDS);
                            itemData.GalraNoData.Medication = dlg.SelectedMedName.ToUpper();
                            // Takes the first non-empty ndc_id1. Until one is found it remembers
                            // each row's ndc_id, so the fallback is the last such row's ndc_id.
                            // Rows ("", "X") and ("", "Y") give "Y". Rows ("", "X") and ("Z", "W")
                            // give "Z".
                            foreach (DataRow dr in oDS.Tables[0].Rows)
                            {
                                strNDC = dr["ndc_id1"].ToString();
                                if (strNDC != String.Empty)
                                    break;
                                strAltNDC = dr["ndc_id"].ToString();
                            }
                            if (strNDC == "")
                            {
                                strNDC = strAltNDC;
                            }

                            // Only a found NDC links the drug. The status becomes Linked and Dirty
                            // is set, which enables Match.
                            if (strNDC != "")
                            {
                                itemData.DrugMatched = true;
                                itemData.MatchStatus = MatchStatus.Linked;
                                itemData.RequestData.RequestNDC = strNDC;
                                itemData.GalraNoData.NDC = strNDC;
                                lvi.Text = itemData.MatchStatus.ToString();
                                itemData.Dirty = true;
                            }
                        }

                        SetButtons();
                    }
                    else if (itemData.MatchErrorType == MatchErrorType.NonMatchedPerson)
                    {
                        ZENREROPerson personSearch = new ZENREROPerson();
                        FillPersonForSearch(ref personSearch);
                        // The person pane and the request's patient fields are filled only when
                        // LookupPatient returns true. bHaveNewItem is set either way.
                        if (this.LookupPatient(ref personSearch) == true)
                        {
                            FillNGPatientView(ref personSearch);

                            // Enable the 'Match' button.
                            btnMatch.Enabled = true;
                            itemData.MatchStatus = MatchStatus.Linked;
                            itemData.GalraNoData.PatientID = GalraNoID.Text;
                            itemData.GalraNoData.PatientDOB = GalraNoDOB.Text;
                            itemData.GalraNoData.PatientName = GalraNoName.Text;
                            itemData.GalraNoData.PatientPhone = GalraNoPhone.Text;
                            itemData.GalraNoData.PatientAddress = GalraNoAddress.Text;
                            itemData.Dirty = true;
                            SetButtons();
                            lvi.Text = "Linked";
                        }
                        bHaveNewItem = true;
                    }
                    else if (itemData.MatchErrorType == MatchErrorType.NonMatchedRx)
                    {
                        // Demand Add (without doing it for every entry)
                        if (ValidateUnmatchedRx(itemData, lvi) == false)
                        {
                            lvi.SubItems[2].ForeColor = UnmatchedRxColor;
                            lvi.Group = lvGroupPrescription;
                            itemData.MatchErrorType = MatchErrorType.NonMatchedRx;
                            itemData.MatchStatus = MatchStatus.MatchedNoRx;
                            lvi.Text = itemData.MatchStatus.ToString();
                            lvi.ToolTipText = "Although the patient has been matched, and the drug is valid, there is no prescription for this medication in the patient's chart.";
                            if (bAddPrescriptionAllowed == false)
                            {
                                MessageBox.Show(
                                    string.Format(
                                    "Although the patient has been matched, there is no prescription for {0} in the patient's chart",
                                    itemData.RequestData.MedRequested), "Unmatched Prescription");
                            }
                            else
                            {
                                System.Windows.Forms.DialogResult resCreateMed =
                                    MessageBox.Show(
                                    string.Format(
                                    "Although this item has been matched, there is no prescription for {0} in the patient's chart.\r\n\r\nDo you want to create a medication entry?",
                                    itemData.RequestData.MedRequested), "Unmatched Prescription", MessageBoxButtons.YesNo);

                                if (resCreateMed == DialogResult.Yes)
                                {
                                    btnAddMedication_Click(null, null);
                                }
                            }
                        }
                        itemData.Dirty = true;
                        bHaveNewItem = true;
                    }
                }
                else
                {
                    MessageBox.Show( "You do not have access to this patient", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1 );
                }
            }
            return bHaveNewItem;
        }

        /// <summary>
        /// Shared entry for the Lookup button, double-click and the name label. Errors thrown
        /// inside Lookup are shown here, and its return value is not used.
        /// </summary>
        private void btnLookup_Click(object sender, System.EventArgs e)
        {
			try 
			{
				Lookup();
			} 
			catch  (Exception eEx) 
			{
				CatchHandler(eEx, "btnLookup_Click");
			}
        }

        /// <summary>
        /// Invalidates the whole form, not only the resized panel, so the form repaints after the
        /// resize. The Resize handlers below do the same.
        /// </summary>
        private void gradientPanel3_Resize(object sender, System.EventArgs e)
        {
            this.Invalidate();
        }

        private void splitContainer3_Panel1_Resize(object sender, System.EventArgs e)
        {
            this.Invalidate();
        }

        private void gradientPanel1_Resize(object sender, System.EventArgs e)
        {
            this.Invalidate();
        }

        private void tableLayoutPanel3_Resize(object sender, System.EventArgs e)
        {
            this.Invalidate();
        }

        private void tableLayoutPanel4_Resize(object sender, System.EventArgs e)
        {
            this.Invalidate();
        }

        private void toolTip1_Popup(object sender, PopupEventArgs e)
        {
        }

        /// <summary>
        /// Fills both panes for a row. It fetches an unloaded request first, and for a linked
        /// patient in one of four states it reloads the person from the database. After that it
        /// sets the buttons, applies the controlled-substance block, and shows any match error in
        /// the status bar.
        /// </summary>
        private void DisplayListItemDetails(ListViewItem lvi)
        {
            toolStripStatusLabel1.Text = string.Empty;

            var itemData = (UnmatchedRefillRequest)lvi.Tag;
            if (itemData == null || itemData.MatchStatus == MatchStatus.None)
                GetRequestData(ref lvi);

            if (itemData.GalraNoData.PatientID != String.Empty)
            {
                if (itemData.MatchStatus == MatchStatus.Fetched ||
                    itemData.MatchStatus == MatchStatus.Matched ||
                    itemData.MatchStatus == MatchStatus.Approved ||
                    itemData.MatchStatus == MatchStatus.ApprovedOther)
                {
                    var oDS = new DataSet();
                    // The stored patient fields are replaced only when exactly one person row
                    // comes back. A Fetched request is then promoted to MatchedNoMed, which
                    // enables Clear.
                    if (da.qry_GetPersonByPersonID(itemData.GalraNoData.PatientID, ref oDS) && oDS.Tables[0].Rows.Count == 1)
                    {
                        DataRow row = (DataRow)oDS.Tables[0].Rows[0];

                        // If patient was matched. allow clicks on the "Clear" button.
                        if (itemData.MatchStatus == MatchStatus.Fetched)
                        {
                            itemData.MatchStatus = MatchStatus.MatchedNoMed;
                        }
                        // Builds "Last, First Middle" and trims only the outer spaces, so an empty
                        // middle name gives "LAST, FIRST".
                        itemData.GalraNoData.PatientName = string.Format(
                                "{0}, {1} {2}",
                                row["Last_Name"].ToString(),
                                row["First_Name"].ToString(),
                                row["Middle_Name"].ToString()).Trim();
                        itemData.GalraNoData.PatientAddress = AddressString(row["address_line_1"].ToString(), row["address_line_2"].ToString(),
                            row["city"].ToString(), row["state"].ToString(), row["zip"].ToString(), "");
                        itemData.GalraNoData.PatientPhone = PhoneString(row["home_phone"].ToString());
                        itemData.GalraNoData.PatientDOB = DateString(row["date_of_birth"].ToString());
                    }
                }
            }

            // GalraNo side of form
            FillNGPatientView(ref itemData);
            SetButtons();
            // Must follow SetButtons, which may re-enable the approve buttons that this check
            // turns off.
            CheckControlledSubstances(itemData);

            // SureScripts side of form
            FillSSPatientView(ref lvi);
            if (!string.IsNullOrEmpty(itemData.MatchError))
                toolStripStatusLabel1.Text = itemData.MatchError;
        }

        // Display item selection
        private void listView1_ItemSelectionChanged(object sender, System.Windows.Forms.ListViewItemSelectionChangedEventArgs e)
        {
            try
            {
                if (e.IsSelected)
                {
                    Console.WriteLine("ItemSelectionChanged");

                    ListViewItem lvi = e.Item;
                    DisplayListItemDetails(lvi);
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "listView1_ItemSelectionChanged");
            }
        }

        /// <summary>
        /// Clicking the GalraNo name label runs the same lookup as the Lookup button.
        /// </summary>
        private void GalraNoName_Click(object sender, System.EventArgs e)
        {
            btnLookup_Click( sender, e );
        }

        private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e) {
        }

        /// <summary>
        /// Turns off every row action and hides the alerts button. Commit, Apply and Cancel keep
        /// their state.
        /// </summary>
        private void DisableButtons() {
            btnLookup.Enabled = false;
            btnMatch.Enabled = false;
            btnUnmatch.Enabled = false;
            btnClear.Enabled = false;
            btnDenyUnknown.Enabled = false;
            btnDenyOther.Enabled = false;
            btnApprove.Enabled = false;
            btnApproveOther.Enabled = false;
            btnAddMedication.Enabled = false;
            this.cmdDetails.Enabled = false;
            this.btnMedAlerts.Visible = false;
        }
        /// <summary>
        /// Recomputes the buttons from the selected row's group, restriction and DEA class, then
        /// Apply and Commit from all rows. No selection, several selected rows, or a restricted row
        /// disables the row actions. A restricted selection also skips the Apply and Commit update.
        /// </summary>
        private void SetButtons()
        {
            bool proceed = true;

            try
            {
                if (listView1.SelectedItems.Count == 0)
                    this.DisableButtons();
                else
                {
                    ListViewItem lvi = listView1.SelectedItems[0];
                    UnmatchedRefillRequest request = (UnmatchedRefillRequest)lvi.Tag;

                    // Check item for  restriction
                    if (request != null)
                    {
                        if (request.Restricted)
                            proceed = false;
                    }

                    if (proceed)
                    {
                        // Add functionality to detail button
                        this.cmdDetails.Enabled = true;
                        // Commit and Apply are switched off here and back on below only when some
                        // row qualifies. With no selection they keep their previous state.
                        btnCommit.Enabled = false;
                        btnApply.Enabled = false;

                        if (listView1.SelectedItems.Count > 1)
                        {
                            this.DisableButtons();
                        }
                        else if (lvi == null)
                        {
                            this.DisableButtons();
                        }
                        else if (request.GalraNoData.PatientID != string.Empty && PatientInfoBar.IsAlertsEnabled())
                        {
                            //Show Medication Alert Button
                            List<EHRAlertModel> medAlerts = null;
                            EHRAlertPresenter alerts = new EHRAlertPresenter(request.GalraNoData.PatientID);
                            medAlerts = alerts.Get_MedicationAlerts();
                            if (medAlerts == null || medAlerts.Count() == 0 || !SecurityPermissions.CanViewAlerts)
                            {
                                this.btnMedAlerts.Visible = false;
                            }
                            else
                            {
                                this.btnMedAlerts.Enabled = true;
                                this.btnMedAlerts.Visible = true;
                            }
                        }
                        else
                        {
                            this.btnMedAlerts.Visible = false;
                        }

                        // In the first three groups, Unmatch and Clear are enabled only when the
                        // row has moved away from the group recorded in its snapshot. Approve is
                        // enabled only in Successfully Matched.
                        switch (lvi.Group.Tag.ToString())
                        {
                            case GROUP_UNMATCHED_PATIENT:
                                btnLookup.Enabled = true;
                                btnMatch.Enabled = request.Dirty;
                                btnUnmatch.Enabled = !(lvi.Group == this.mdicItems[request.RequestID].Group);
                                btnClear.Enabled = !(lvi.Group == this.mdicItems[request.RequestID].Group);
                                btnDenyUnknown.Enabled = true;
                                btnDenyOther.Enabled = false;
                                btnApprove.Enabled = false;
                                btnApproveOther.Enabled = false;
                                btnAddMedication.Enabled = false;
                                this.cmdDetails.Enabled = true;
                                break;
                            case GROUP_UNMATCHED_MEDICATION:
                                btnLookup.Enabled = true;
                                btnMatch.Enabled = request.Dirty;
                                btnUnmatch.Enabled = !(lvi.Group == this.mdicItems[request.RequestID].Group);
                                btnClear.Enabled = !(lvi.Group == this.mdicItems[request.RequestID].Group);
                                btnDenyUnknown.Enabled = false;
                                btnDenyOther.Enabled = true;
                                btnApprove.Enabled = false;
                                btnApproveOther.Enabled = false;
                                btnAddMedication.Enabled = false;
                                this.cmdDetails.Enabled = true;
                                break;
                            case GROUP_UNMATCHED_PRESCRIPTION:
                                btnLookup.Enabled = true;
                                btnMatch.Enabled = false;
                                btnUnmatch.Enabled = !(lvi.Group == this.mdicItems[request.RequestID].Group);
                                btnClear.Enabled = !(lvi.Group == this.mdicItems[request.RequestID].Group);
                                btnDenyUnknown.Enabled = false;
                                btnDenyOther.Enabled = true;
                                btnApprove.Enabled = false;
                                btnApproveOther.Enabled = false;
                                btnAddMedication.Enabled = true;
                                this.cmdDetails.Enabled = true;
                                break;
                            case GROUP_SUCCESSFULLY_MATCHED:
                                btnLookup.Enabled = false;
                                btnMatch.Enabled = false;
                                btnUnmatch.Enabled = true;
                                btnClear.Enabled = true;
                                btnDenyUnknown.Enabled = false;
                                btnDenyOther.Enabled = true;
                                btnApprove.Enabled = true;
                                btnApproveOther.Enabled = true;
                                btnAddMedication.Enabled = false;
                                this.cmdDetails.Enabled = true;
                                break;
                        }

                        // Update Approve buttons
                        int iDEA = Convert.ToInt32(GetSubItemText(ref lvi, UnmatchedRxListViewColumns.DEA));
                        var refillsStr = GetSubItemText(ref lvi, UnmatchedRxListViewColumns.Refills);
#region Medication Type vs Refill restriction for DIFFERENT COS CLASSES
                        int iRefills = 0;
                        // Approve stays on only if the group enabled it and the Refills cell
                        // parses. Within that, DEA 2 requires zero refills. DEA "2" with refills
                        // "0" stays enabled, "1" disables, DEA "3" with "5" stays enabled, and a
                        // blank refills cell disables.
                        if (btnApprove.Enabled && refillsStr != null && int.TryParse(refillsStr, out iRefills))
                        {
                            // Disable only on C2 with Refills
                            bool bEnableApprove = (iDEA != 2) || (iDEA == 2 && iRefills == 0);
                            btnApprove.Enabled = bEnableApprove;
                            btnApproveOther.Enabled = bEnableApprove;
                        }
                        else
                        {
                            btnApprove.Enabled = false;
                            btnApproveOther.Enabled = false;
                        }
#endregion

                    }
                    else
                    {
                        this.DisableButtons();
                    }
                }

                if (proceed)
                {
                    // Update Commit buttons
                    btnApply.Enabled    = this.listView1.Items.Cast<ListViewItem>().Any(lvi => (((UnmatchedRefillRequest)lvi.Tag).MatchStatus == MatchStatus.Matched ||
                                                                                               ((UnmatchedRefillRequest)lvi.Tag).MatchStatus == MatchStatus.MatchedNoMed ||
                                                                                               ((UnmatchedRefillRequest)lvi.Tag).MatchStatus == MatchStatus.MatchedNoRx) && bDirty && lvi.Group.Name != "S");
                    // Commit turns on when any row is in Successfully Matched or is Denied or
                    // DeniedOther, since those are the rows btnCommit_Click acts on.
                    if (this.listView1.Items.Cast<ListViewItem>().Any(item => item.Group == lvGroupSuccess ||
                                                                              (((UnmatchedRefillRequest)item.Tag).MatchStatus == MatchStatus.Denied ||
                                                                               ((UnmatchedRefillRequest)item.Tag).MatchStatus == MatchStatus.DeniedOther)))
                        btnCommit.Enabled = true;
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "SetButtons");
            }
        }

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            // Closing goes through OnFormClosing, which asks before discarding unsaved changes.
            this.Close();
        }

        /// <summary>
        /// Switches the list to the chosen provider. It clears both panes, disables the row actions
        /// and the status text, then reloads the rows for that provider.
        /// </summary>
        private void cmbProvider_SelectionChangeCommitted(object sender, EventArgs e)
        {
            _CurrentlySelectedProvider = (ShortProvider)cmbProvider.SelectedItem;

            ClearNGPatientView();
            ClearSSPatientView();
            DisableButtons();
            toolStripStatusLabel1.Text = "";

            this.FillListView();
        } // cmbProvider_SelectionChangeCommitted

        /// <summary>
        /// Opens the message details for the selected request's ID. Errors go to
        /// Utility.CatchHandler rather than this form's handler.
        /// </summary>
        private void cmdDetails_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.listView1.SelectedItems.Count > 0)
                {
                    var lvi = this.listView1.SelectedItems[0];
                    if (lvi != null)
                    {
                        var frmMessageDetails = new frmRefillRequestDetails();
                        frmMessageDetails.MessageID = ((UnmatchedRefillRequest)lvi.Tag).RequestID;
                        frmMessageDetails.ShowDialog(this);
                    }
                }
            }
            catch (System.Exception ex)
            {
                Utility.CatchHandler(ex, "cmdDetails_Click()");
            }
        }

        /// <summary>
        /// Asks only when bDirty is set. Answering No cancels the close; any other answer lets it
        /// proceed.
        /// </summary>
        private void OnFormClosing(object sender, FormClosingEventArgs e)
        {
            if (bDirty && MessageBox.Show( "There are updates outstanding, do you want to quit and lose changes?", "Confirm Cancel", MessageBoxButtons.YesNo) == DialogResult.No) {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Empties both panes' value labels but not the header labels. CheckForDifferences then
        /// resets the request label colors, because both names are now empty.
        /// </summary>
        private void ClearFields()
        {
            try
            {
                GalraNoID.Text = string.Empty;
                GalraNoName.Text = string.Empty;
                GalraNoAddress.Text = string.Empty;
                GalraNoPhone.Text = string.Empty;
                GalraNoDOB.Text = string.Empty;
                GalraNoMed.Text = string.Empty;
                RequestID.Text = string.Empty;
                RequestName.Text = string.Empty;
                RequestAddress.Text = string.Empty;
                RequestPhone.Text = string.Empty;
                RequestDOB.Text = string.Empty;
                RequestMed.Text = string.Empty;
                CheckForDifferences();
            }
            catch( Exception eEx )
            {
                CatchHandler( eEx, "FillNGPatientView" );
            }
        }

        /// <summary>
        /// Saves the matched values of every row that has a patient ID, then clears bDirty and
        /// disables Apply. Statuses and groups stay as they are.
        /// </summary>
        private void btnApply_Click(object sender, EventArgs e)
        {
            foreach( ListViewItem lvi in listView1.Items )
            {
                UnmatchedRefillRequest refReq = (UnmatchedRefillRequest)lvi.Tag;

                SaveChanges( refReq );
            }
            bDirty = false;
            btnApply.Enabled = false;
        }

        /// <summary>
        /// Moves the row to Successfully Matched when the patient has an active prescription for
        /// the requested NDC or a medication add is pending. A selected row's panes are then
        /// refreshed. Returns false, changing nothing, when neither holds.
        /// </summary>
        private bool ValidateUnmatchedRx(UnmatchedRefillRequest rStat, ListViewItem lvi)
        {
            string strData = string.Empty;
            bool bSuccess = false;
            bSuccess = da.sp_GetRenewMedID(rStat.GalraNoData.PatientID, rStat.RequestData.RequestNDC, _manager.PracticeId, ref strData);
            // Medication was above max refill amount, set by medication entry and we ask the user to add an existing one
            if (!bSuccess)
                bSuccess = rStat.AddMedInd;
            if (bSuccess)
            {
                lvi.SubItems[2].ForeColor = MatchedRxColor;
                lvi.Group = lvGroupSuccess;
                rStat.GalraNoData.NDC = rStat.RequestData.RequestNDC;
                rStat.MatchStatus = MatchStatus.Matched;
                lvi.Text = rStat.MatchStatus.ToString();
                lvi.ToolTipText = "Patient and medication have been matched.";
                bSuccess = true;
                if (lvi.Selected)
                    DisplayListItemDetails(lvi);
            }
            return bSuccess;
        }

        /// <summary>
        /// Only acts on a NonMatchedRx request. It warns if the NDC is not available for dispensing
        /// and stops on No. Otherwise the row becomes Matched with AddMedInd set, so Commit creates
        /// the medication before linking. Every request is still scrolled into view and checked for
        /// controlled substances.
        /// </summary>
        private void btnAddMedication_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                UnmatchedRefillRequest refReq = (UnmatchedRefillRequest)lvi.Tag;

                // Check if the medication is active
                if (refReq.MatchErrorType == MatchErrorType.NonMatchedRx)
                {
                    if (!da.EnsureMedicationAvailability(refReq.RequestData.RequestNDC))
                    {
                        if (DialogResult.No == MessageBox.Show(string.Format("{0} is not available for dispensing. Would you like to continue adding it to the chart?", refReq.RequestData.MedRequested), "Medication not available", MessageBoxButtons.YesNo, MessageBoxIcon.Warning))
                            return;
                    }
                    lvi.SubItems[2].ForeColor = this.MatchedRxColor;
                    lvi.Group = lvGroupSuccess;
                    refReq.GalraNoData.NDC = refReq.RequestData.RequestNDC;
                    refReq.MatchStatus = MatchStatus.Matched;
                    refReq.AddMedInd = true;
                    bDirty = true;
                    lvi.Text = refReq.MatchStatus.ToString();
                    lvi.ToolTipText = "Patient and medication have been matched.";
                    DisplayListItemDetails(lvi);
                }
                // Scroll to the view point
                lvi.EnsureVisible();
                CheckControlledSubstances(refReq);
            }
        }

        /// <summary>
        /// Sets the location and opens the form modally only when a site ID is configured. Returns
        /// false when there is none or on any exception, and true once the dialog closes, however
        /// it was closed.
        /// </summary>
        public bool ShowUnmatchRxRequestDialog( string locationId )
        {
            bool retVal = true;

            try
            {
                this.LocationID = locationId;

                SureScriptsConfigManager configMgr = new SureScriptsConfigManager();
                string strSiteId = configMgr.GetSiteId();
                if (string.IsNullOrEmpty(strSiteId))
                {
                    MessageBox.Show("The system is not setup for electronic prescribing.", "Unmatched Refills", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    retVal = false;
                }
                else
                    this.ShowDialog();
            }
            catch (Exception eEx)
            {
                this.CatchHandler(eEx, "ShowUnmatchRxRequestDialog");
                retVal = false;
            }

            return retVal;
        }

        /// <summary>
        /// The status label has a fixed width and may cut off long text, so a click shows the full
        /// text in a message box.
        /// </summary>
        private void toolStripStatusLabel1_Click(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(toolStripStatusLabel1.Text))
                MessageBox.Show(toolStripStatusLabel1.Text, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>
        /// Writes the request ID, requested NDC, patient ID and user ID to the data layer. Nothing
        /// is saved for a request without a patient ID.
        /// </summary>
        private void SaveChanges(UnmatchedRefillRequest RefillData)
        {
            if (!String.IsNullOrEmpty(RefillData.GalraNoData.PatientID))
            {
                da.ApplyMatchedValues(RefillData.RequestID, RefillData.RequestData.RequestNDC, RefillData.GalraNoData.PatientID, _manager.UserId);
            }
        }

        /// <summary>
        /// Returns the working-area height of the screen holding this form when that area overlaps
        /// the given form's client area, and 600 otherwise.
        /// </summary>
        private int GetActiveScreenHeight(System.Windows.Forms.Form control)
        {
            System.Windows.Forms.Screen screen = System.Windows.Forms.Screen.FromHandle(this.Handle);
            Rectangle rect = screen.WorkingArea;
            if (rect.IntersectsWith(control.RectangleToScreen(control.ClientRectangle)))
            {
                return screen.WorkingArea.Height;
            }
            return 600;
        }

        /// <summary>
        /// Rebuilds the medication-alert drop-down on every hover from fresh alerts for the
        /// selected request's patient. It opens below the button, and its maximum height is the
        /// screen height minus the drop-down's top. For example, a working area of 1040 and a
        /// button at screen Y 900 with height 24 give top 934 and a maximum of 106. Exceptions are
        /// swallowed.
        /// </summary>
        private void btnMedAlerts_MouseHover(object sender, EventArgs e)
        {
            //Display Hover window for Medication Alerts
            try
            {
                if (this.listView1.SelectedItems.Count == 0)
                    return;
                var lvi = this.listView1.SelectedItems[0];

                UnmatchedRefillRequest request = (UnmatchedRefillRequest)lvi.Tag;

                if (request == null)
                    return;

                List<EHRAlertModel> medAlerts = null;
                EHRAlertPresenter alerts = new EHRAlertPresenter(request.GalraNoData.PatientID);
                medAlerts = alerts.Get_MedicationAlerts();
                if (medAlerts == null || medAlerts.Count() == 0 || !SecurityPermissions.CanViewAlerts)
                {
                    return;
                }

                int Top, HoverHeight;
                Rectangle rect = this.btnMedAlerts.RectangleToScreen(this.btnMedAlerts.ClientRectangle);
                Top = rect.Y + this.btnMedAlerts.Height + 10;
                HoverHeight = GetActiveScreenHeight(this);

                // The one hover table is placed in a new host and a new drop-down each time. The
                // previous drop-down in m_lastDropDown is replaced.
                ToolStripControlHost oHost = new ToolStripControlHost(m_alertsHover);

                m_lastDropDown = new HoverDropDown(this.btnMedAlerts);
                m_lastDropDown.Items.Add(oHost);

                m_alertsHover.SetMaxHeight(HoverHeight - Top);
                List<Tuple<string, string>> alertList = new List<Tuple<string, string>>();
                foreach (EHRAlertModel alert in medAlerts)
                {
                    alertList.Add(Tuple.Create(alert.MessageDescription, alert.Comment));
                }
                m_alertsHover.SetRows(alertList);
                m_lastDropDown.Show(btnMedAlerts, this.btnMedAlerts.ClientRectangle.X, this.btnMedAlerts.Height);
            }
            catch (Exception)
            {
            }
        }
    }
}
