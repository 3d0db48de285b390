/*
 * Lets a user work through refill requests that could not be tied to a patient, drug or chart
 * prescription, match each one by hand, approve or deny it, and commit the results. Load creates
 * the data access object, the provider filter and the grouped list. Each list row carries an
 * UnmatchedRefillRequest in its Tag, and every handler reads and changes that object as the row's
 * state. Selecting a row parses its stored message into the request panel, Lookup fills the
 * GalraNo panel from a person or drug search, and Match copies that panel into the request and
 * checks the chart. Buttons follow the row's MatchStatus through SetButtons, the response, match
 * and delete calls run only in Commit, and iChanges lets closing warn about uncommitted edits.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using GalraNo.Controls;
using GalraNo.Erx.Data;
using GalraNo.Shared.PersonLookup;
using GalraNo.Erx;
using GalraNo.ODBC;
using GalraNo.Db;
using GalraNo.General.LookUps;
using GalraNo.EMR.Data.Medication.ERx;

namespace GalraNo.Erx.SureScripts
{
    public partial class frmUnmatchRxRequests : Form
    {
        #region constructors
        /// <summary>
        /// Stores the caller's context without querying anything. The permission flag drives
        /// CheckSecurity, the ids feed every data query, and AssignedProvider picks the default
        /// entry in the provider filter. All loading waits for the Load event.
        /// </summary>
        public frmUnmatchRxRequests(bool bHasPermission, string User, string Enterprise, string Practice, string AssignedProvider)
        {
            InitializeComponent();
            bHasRxPermission = bHasPermission;
            EnterpriseId = Enterprise;
            PracticeId = Practice;
            UserID = User;
            ProviderId = AssignedProvider;
        }
        /// <summary>
        /// Gives an empty context with no Rx permission, so Load shows its missing-user and
        /// missing-id messages unless the properties are set before the form loads.
        /// </summary>
        public frmUnmatchRxRequests()
            : this(false, string.Empty, string.Empty, string.Empty, string.Empty)
        { }
        #endregion

        #region FormProperties
        /// <summary>
        /// UserId is copied into the data access object's UserContext only during Load, so a value
        /// set after the form has loaded does not reach the queries.
        /// </summary>
        public string UserID
        {
            get 
            { 
                return UserId; 
            }
            set 
            {
                UserId = value;
               
            }
        }
        public string EnterpriseID
        {
            get 
            { 
                return EnterpriseId; 
            }
            set 
            {
                EnterpriseId = value;
            }
        }
        public string PracticeID
        {
            get
            {
                return PracticeId; 
            }
            set
            {
                PracticeId = value; 
                
            }
        }
        /// <summary>
        /// Read by CheckSecurity, which runs only during Load, so changing this later does not show
        /// or hide the approve and deny-other buttons.
        /// </summary>
        public bool RxPermission
        {
            get
            {
                return bHasRxPermission; 
            }
            set
            {
                bHasRxPermission = value; 
                
            }
        }
        #endregion

        #region Form Handlers
        /// <summary>
        /// Shared error reporter for the form's handlers. It builds the function name, a newline
        /// and the exception message, keeps the result in ErrorMessage and shows it. A null
        /// exception gives "function: No message". If showing the box itself throws, only that
        /// second message is kept and nothing is shown.
        /// </summary>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            try
            {
                string sMessage;

                if (eEx == null)
                    sMessage = sFunction + ": No message";
                else
                    sMessage = string.Format("{0}\n{1}", sFunction, eEx.Message);
                
                ErrorMessage = sMessage;

                MessageBox.Show(ErrorMessage, "Error");
            }
            catch(Exception Ex)
            {
                ErrorMessage = Ex.Message;
            }
        }


        /// <summary>
        /// Runs once when the form loads, and the order of steps matters. The data access object
        /// must exist before FillProviderCombo queries through it. The combo must set
        /// _CurrentlySelectedProvider before FillListView reads its ProviderId. The colors must be
        /// set before FillListView paints the cells.
        /// </summary>
        private void Form1_Load(object sender, EventArgs e)
        {
            if (UserId == string.Empty)
                MessageBox.Show("No User Id specified - cannot continue", "Error");

            if (EnterpriseId == string.Empty || PracticeId == string.Empty)
                MessageBox.Show("Missing Enterprise and Practice id - cannot continue", "Error");

            // Instantiate the Data Access layer
            da = new RefillRequestDataAccess();
            // Set right after creation, so every query below runs with the user id in place.
            da.UserContext = UserId;

            // Set strip control colors
            UnmatchedMedColor = Color.Blue;        // Color of problematic med
            UnmatchedPatColor = Color.Blue;        // Color of problematic person
            UnmatchedRxColor = Color.Blue;         // Color of problematic prescription
            MatchedPatColor = Color.Green;         // Matched person color
            MatchedRxColor = Color.Green;          // Matched medication color
            DataItemErrColor = Color.Red;          // Color of error data item
            UnmatchableItemColor = SystemColors.GrayText;     // Color of unmatchable items

            // Match stays off until a lookup has filled the GalraNo side panel.
            btnMatch.Enabled = false;
          
            // The flag is fixed at true, so this branch always runs. gradientPanel2 gets the same
            // begin and end color, which paints it flat, and panel1 loses the single border set in
            // the designer.
            bool bUseBlend = true;

            if (bUseBlend == true)
            {
                gradientPanel2.ColorBegin = SystemColors.Control;
                gradientPanel2.ColorEnd = SystemColors.Control;
          
                panel1.BorderStyle = BorderStyle.None;
            }



            // Initialize the listview control
            InitalizeListView();
            FillProviderCombo();
            // Fill it with data
            FillListView();
            // Starts with no pending edits, so closing right after load does not ask for
            // confirmation.
            iChanges = 0;

            // A null item sends SetButtons down its no-selection path, which disables every action
            // button and Details until a row is selected.
            ListViewItem LVI = null;
            SetButtons(ref LVI);

            // Runs after SetButtons because it changes Visible rather than Enabled. Without
            // permission, the approve and deny-other buttons stay hidden whatever state later
            // selections give them.
            CheckSecurity();
            // Clears the DEA message that FillListView may have left from the last row it loaded.
            toolStripStatusLabel1.Text = string.Empty;
        }


        /// <summary>
        /// Fills the provider filter with a first entry "&lt;All Providers&gt;" whose id is "-1",
        /// then one entry per provider of the practice. The entry whose trimmed, upper-cased id
        /// equals the assigned ProviderId is selected; otherwise index 0 is selected. The selected
        /// entry becomes _CurrentlySelectedProvider for FillListView.
        /// </summary>
        private void FillProviderCombo()
        {
            try
            {
                int DefaultSelection = 0;  // default to 'All Providers'
                int provIdx;

                ShortProvider AllProvider = new ShortProvider();
                AllProvider.LastName = "<All Providers>";
                AllProvider.ProviderId = "-1";
                cmbProvider.Items.Add(AllProvider);

                // Fetch the current Providers
                DataSet DS = new DataSet();

                // On a failed query the error is shown and the method returns before any entry is
                // selected.
                if (!da.qry_GetProvidersForPractice(ref DS, PracticeID))
                {
                    MessageBox.Show(da.Error, "Error");
                    return;
                }

                // Provider ids are trimmed and upper-cased here, but ProviderId is compared as
                // given, so an assigned id matches only if it is already in that form. Example: a
                // stored " AB1 " becomes "AB1" and never matches an assigned "ab1", so "<All
                // Providers>" stays selected.
                foreach (DataRow dr in DS.Tables[0].Rows)
                {
                    string ID = dr["provider_id"].ToString().Trim().ToUpper();
                    string last = dr["last_name"].ToString().Trim();
                    string first = dr["first_name"].ToString().Trim();

                    ShortProvider prov = new ShortProvider();
                    prov.FirstName = first;
                    prov.LastName = last;
                    prov.ProviderId = ID;


                    // Add returns the new entry's index, which is kept so the matching provider
                    // can be selected after the loop.
                    provIdx = cmbProvider.Items.Add(prov);

                    if (ID == ProviderId)
                        DefaultSelection = provIdx;
                }

                // Select the assigned provider
                cmbProvider.SelectedIndex = DefaultSelection;
                // This is the provider FillListView filters by; only
                // cmbProvider_SelectionChangeCommitted changes it afterwards.
                _CurrentlySelectedProvider = (ShortProvider)cmbProvider.SelectedItem;
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "FillListView");
            }
        }

        /// <summary>
        /// Shows or hides the three permission-bound buttons. Deny - Unknown Patient, Match,
        /// Lookup, Clear, Unmatch and Commit stay visible either way and are governed only by
        /// Enabled.
        /// </summary>
        private void CheckSecurity()
        {
            try
            {
                if (RxPermission)
                {
                          
                    btnApprove.Visible = true;
                    btnApproveOther.Visible = true;
                    btnDenyOther.Visible = true;
                }
                else
                {
                    btnApprove.Visible = false;
                    btnApproveOther.Visible = false;
                    btnDenyOther.Visible = false;


                }

            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "CheckSecurity");
            }
        }
        private void RefreshListView()
        {
            try
            {
                DataSet DS = new DataSet();
                da.sp_GetUnmatchedItems(ref DS, EnterpriseID, PracticeID, _CurrentlySelectedProvider.ProviderId);
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "RefreshListView");
            }
        }

        /// <summary>
        /// Rebuilds the list from scratch for the current provider filter. Items and groups are
        /// cleared, four groups are created, and one row is added for each unmatched item returned.
        /// Rows start with the text "None" and MatchStatus.None, so the first selection of each row
        /// fetches its message.
        /// </summary>
        private void FillListView()
        {     
            try
            {
                // Fill the list view with any outstanding messages
                listView1.Items.Clear();

                listView1.Groups.Clear();

                listView1.BeginUpdate();

                // The match, clear and unmatch handlers look up the group keys "P", "M", "R" and
                // "S" to move rows between groups, so the keys must stay as written.
                ListViewGroup lvgPatient = new ListViewGroup("P", "Unmatched Patient");

                ListViewGroup lvgMed = new ListViewGroup("M", "Unmatched Medication");

                ListViewGroup lvgRx = new ListViewGroup("R", "Unmatched Prescription");

                ListViewGroup lvgMatched = new ListViewGroup("S", "Successfully Matched");


                listView1.Groups.Add(lvgPatient);

                listView1.Groups.Add(lvgMed);

                listView1.Groups.Add(lvgRx);

                listView1.Groups.Add(lvgMatched);

                listView1.ShowGroups = true;

                // Show all unmatched items
                DataSet DS = new DataSet();
 
                // If the query fails, every action except Cancel is disabled and the list stays
                // empty, so the form can only be closed.
                if (!da.sp_GetUnmatchedItems(ref DS, EnterpriseID, PracticeID, _CurrentlySelectedProvider.ProviderId))
                {
                    MessageBox.Show(da.Error, "Error");
                    btnApprove.Enabled = false;
                    btnApproveOther.Enabled = false;
                    btnDenyOther.Enabled = false;
                    btnDenyUnknown.Enabled = false;
                    btnMatch.Enabled = false;
                    btnLookup.Enabled = false;
                    btnCommit.Enabled = false;
                    btnUnmatch.Enabled = false;
                    btnCancel.Enabled = true;
                    return;
                }
                foreach (DataRow dr in DS.Tables[0].Rows)
                {
                    string rx_name = dr["rx_request_name"].ToString().Trim();
                    string med = dr["request_med"].ToString().Trim();
                    string sig = dr["sig"].ToString().Trim();
                    string qty = dr["requested_amount"].ToString().Trim();
                    string last_fill = dr["last_fill_date"].ToString().Trim();
                    string supply = dr["days_supply"].ToString().Trim();
                    string written = dr["written_date"].ToString().Trim();
                    string note = dr["notes"].ToString().Trim();
                    string refills = dr["req_refill_qty"].ToString().Trim();
                    string requesting_id = dr["requesting_ncpdp_id"].ToString().Trim();
                    string provider = dr["provider_id"].ToString().Trim();
                    string dea = dr["dea_class"].ToString().Trim();
                    string ndc_id = dr["ndc_id"].ToString().Trim();
                    string description = dr["description"].ToString().Trim();
                    string pharmacy = dr["name"].ToString().Trim();
                    string address_1 = dr["address_line_1"].ToString().Trim();
                    string city = dr["city"].ToString().Trim();
                    string state = dr["state"].ToString().Trim();
                    string zip = dr["zip"].ToString().Trim();
                    string ndc = dr["ndc_id"].ToString().Trim();
                    string phone = dr["Phone"].ToString().Trim();
                    string pharm_id = dr["requesting_ncpdp_id"].ToString().Trim();
                    // matched_person_id is not trimmed, unlike the other columns. It decides both
                    // the group below and the color of the patient cell.
                    string person_id = dr["matched_person_id"].ToString();

                    string RequestAddress = AddressString(pharmacy, address_1, city, state, zip, phone).Trim();

                    UnmatchedRefillRequest Req = new UnmatchedRefillRequest();
                    // Only a row that already has a person but no NDC counts as a drug problem;
                    // every other row is treated as a patient problem. Examples: person "12" with
                    // NDC "" goes to the medication group. Person "" with NDC "34" goes to the
                    // patient group with DrugMatched true. Person "12" with NDC "34" also goes to
                    // the patient group.
                    if (person_id != string.Empty && ndc == string.Empty)
                    {
                        Req.MatchErrorType = MatchErrorType.NonMatchedDrug;
                        Req.DrugMatched = false;
                        Req.PatientMatched = true;
                    }
                    else
                    {
                        Req.MatchErrorType = MatchErrorType.NonMatchedPatient;
                        if (ndc == string.Empty)
                            Req.DrugMatched = false;
                        else
                            Req.DrugMatched = true;
                    }

                    // The request data is only partly filled here. GetRequestData replaces the
                    // name, DOB, address and phone once it parses the full message.
                    Req.MatchStatus = MatchStatus.None;
                    Req.RequestID = dr["request_id"].ToString();
                    Req.RequestData.Address = string.Empty;
                    Req.RequestData.DOB = string.Empty;
                    Req.RequestData.MedRequested = med;
                    Req.RequestData.Name = rx_name;
                    Req.RequestData.NCPDPID = pharm_id;
                    Req.RequestData.NoteFromPharmacy = note;
                    Req.RequestData.PharmacyAddress1 = address_1;
                    Req.RequestData.PharmacyAddress2 = string.Empty;
                    Req.RequestData.PharmacyCity = city;
                    Req.RequestData.PharmacyName = pharmacy;
                    Req.RequestData.PharmacyPhone = phone;
                    Req.RequestData.PharmacyState = state;
                    Req.RequestData.PharmacyZip = zip;
                    Req.RequestData.Phone = string.Empty;
                    Req.RequestData.RequestNDC = ndc;
                    Req.RequestData.SIG = sig;
                    Req.RequestData.SureScriptsID = string.Empty;
                    // The prescriber id from the row is kept on the GalraNo side. Commit later
                    // passes it to the renew and response calls.
                    Req.GalraNoData.ProviderID = provider;
                    // Only drug-problem rows carry the person id. ItemSelectionChanged uses a
                    // non-empty id on a Fetched row to load that person from the database.
                    if (Req.MatchErrorType == MatchErrorType.NonMatchedDrug)
                        Req.GalraNoData.PatientID = person_id;

                    // Each cell's color is set separately below, so UseItemStyleForSubItems must
                    // be false or the row's single style would override those colors.
                    ListViewItem LVI = new ListViewItem();
                    LVI.UseItemStyleForSubItems = false;
                    LVI.Tag = Req;
                    LVI.Text = "None";
                    LVI.Group = Req.MatchErrorType == MatchErrorType.NonMatchedDrug ? lvgMed : lvgPatient;
                    // The order of subitems defines the indexes used elsewhere: 0 status text, 1
                    // name, 2 medication, 3 SIG, 4 quantity, 5 refills, 6 written date, 7 note, 8
                    // description, 9 pharmacy address, 10 DEA class, 11 days supply, 12 last fill.
                    // Indexes 1, 2, 5, 8 and 9 are read by number elsewhere, so new columns must
                    // keep these positions.
                    LVI.SubItems.Add(rx_name);
                    LVI.SubItems.Add(med);
                    LVI.SubItems.Add(sig);
                    LVI.SubItems.Add(qty);
                    LVI.SubItems.Add(refills);
                    LVI.SubItems.Add(DateString(written));
                    LVI.SubItems.Add(note);
                    LVI.SubItems.Add(description);
                    LVI.SubItems.Add(RequestAddress);
                    LVI.SubItems.Add(dea);

                    // A DEA class other than "0" or empty turns the medication cell red and
                    // records the refusal text. Example: class "2" gives "Schedule 2 medications
                    // cannot be refilled electronically". The status label is rewritten for every
                    // row, so after the loop it reflects only the last row loaded.
                    if (dea.CompareTo("0") != 0 && dea != string.Empty)
                    {
                        LVI.SubItems[2].ForeColor = DataItemErrColor;
                        Req.MatchError = string.Format("Schedule {0} medications cannot be refilled electronically", dea);
                        toolStripStatusLabel1.Text = Req.MatchError;

                    }
                    else
                    {
                        LVI.SubItems[2].ForeColor = ndc_id == string.Empty ? UnmatchedMedColor : MatchedRxColor;
                        toolStripStatusLabel1.Text = string.Empty;

                    }
                    // The patient cell is colored from the person id regardless of group, so a
                    // patient-group row that already has a person id still shows green.
                    LVI.SubItems[1].ForeColor = person_id == string.Empty ? UnmatchedPatColor : MatchedPatColor;

                    LVI.SubItems.Add(supply);
                    LVI.SubItems.Add(DateString(last_fill));


                    // The tooltip is chosen from the same error type as the group, so it points
                    // the user to the drug lookup or the patient lookup to match.
                    LVI.ToolTipText = (Req.MatchErrorType == MatchErrorType.NonMatchedDrug) ?
                        "The requested drug could not be identifier\r\nUse lookup to match the drug to a medication in the database"
                        : "The person listed in the request could not be identified as a patient\r\nUse Lookup to browse the patient selection screen for the matching person";
                    listView1.Items.Add(LVI);
                }

                listView1.EndUpdate();
                listView1.Refresh();
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "FillListView");
            }
        }

        /// <summary>
        /// Replaces all columns with thirteen fixed ones. "Sent To" and "From" have width 0, so
        /// they hold the prescriber description and the pharmacy address for the panel labels
        /// without being shown. The column order must match the subitems that FillListView adds.
        /// </summary>
        private void InitalizeListView()
        {
            // Set properties for listview
            try
            {
                // Clear removes both the rows and the columns added in the designer, so only the
                // columns below remain.
                listView1.Clear();

                listView1.Columns.Add("Status", 72, HorizontalAlignment.Center);
                listView1.Columns.Add("Request PatientName", 140, HorizontalAlignment.Left);
                listView1.Columns.Add("Medication", 160, HorizontalAlignment.Left);
                listView1.Columns.Add("SIG", 180, HorizontalAlignment.Left);
                listView1.Columns.Add("Qty", 40, HorizontalAlignment.Left);
                listView1.Columns.Add("Refills", 45, HorizontalAlignment.Left);
                listView1.Columns.Add("Written", 80, HorizontalAlignment.Left);
                listView1.Columns.Add("Pharmacy Note", 200, HorizontalAlignment.Left);
                listView1.Columns.Add("Sent To", 0);
                listView1.Columns.Add("From", 0);
                listView1.Columns.Add("DEA Class", 65, HorizontalAlignment.Left);
                listView1.Columns.Add("Days Supplied", 65, HorizontalAlignment.Left);
                listView1.Columns.Add("Last Filled", 65, HorizontalAlignment.Left);
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "InitalizeListView");
            }
        }

        /// <summary>
        /// Get a subitem that is a column in the list
        /// </summary>
        /// <param name="lvi"></param>
        /// <param name="Column"></param>
        /// <returns></returns>
        private string GetSubItemText(ref ListViewItem lvi, UnmatchedRxListViewColumns Column)
        {
            // The enum value is used directly as the subitem index, so UnmatchedRxListViewColumns
            // must follow the order in which FillListView adds subitems.
            int column = (int)Column;
            lvi.SubItems.GetEnumerator();
            return ((column > lvi.SubItems.Count)) ? "" : lvi.SubItems[(int)Column].Text;

        }

        

        /// <summary>
        /// Fires on any selection change. With more than one row selected it switches to the
        /// multi-select layout, where only Deny - Unknown Patient stays enabled. Single selections
        /// are handled in listView1_ItemSelectionChanged.
        /// </summary>
        private void listView1_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                Console.WriteLine("SelectedIndexChanged");

                if (listView1.SelectedItems.Count > 1)
                    SetButtonState(true);


            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "listView1_SelectedIndexChanged");
            }
        }


        /// <summary>
        /// Double-clicking a single selected row makes sure its message is loaded, refreshes both
        /// panels and then opens the lookup for that row. The row acted on is the one under the
        /// cursor, found by hit test. A row in MatchedNoRx skips the GalraNo refresh, and Lookup
        /// does nothing for it because its error type is NonMatchedRx.
        /// </summary>
        private void listView1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (listView1.SelectedItems.Count != 1) return;

            ListViewHitTestInfo info = listView1.HitTest(e.X, e.Y);
            ListViewItem LVI = info.Item;

            if (LVI != null)
            {
                UnmatchedRefillRequest Req = (UnmatchedRefillRequest)LVI.Tag;

                // A None row has never been fetched, so GetRequestData parses its message first;
                // other rows already hold parsed data in their Tag.
                if (Req == null || Req.MatchStatus == MatchStatus.None)
                {
                    GetRequestData(ref LVI);
                      
                }
                else
                {
                    // Need to do this so it will populate the patient information
                    if (Req.MatchStatus != MatchStatus.MatchedNoRx)
                    {
                        FillNGPatientView(ref Req);
                        // This overload sets the buttons from the status alone, without the DEA
                        // check that SetButtons applies.
                        SetButtonState(Req.MatchStatus, false);
                    }
                }
                FillSSPatientView(ref LVI);
                // Runs the lookup directly, so a double-click opens the person or drug search for
                // the row.
                btnLookup_Click(sender,e);
            }
        }

        /// <summary>
        /// Loads the stored request message for the row by RequestID and parses it. It fills the
        /// name, DOB, address and phone on the request side, marks the row Fetched, and refreshes
        /// the panel and buttons. If the query fails, the row turns grey and Unmatchable and false
        /// is returned. Any exception, such as an empty result table at Rows[0], is reported and
        /// also returns false.
        /// </summary>
        public bool GetRequestData(ref ListViewItem lvi)
        {
            try
            {
                UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;
                DataSet DS = new DataSet();
                if (da.sp_GetRefillMessage(ref DS, Req.RequestID))
                {
                    DataRow dr = DS.Tables[0].Rows[0];
                    if (dr != null)
                    {
                        string message = dr["message"].ToString();

                        RxRefillRequest request = new RxRefillRequest();
                        RxRefillRequestReader Reader = new RxRefillRequestReader();
                        request = Reader.GetRxRefillRequestReader(message);
                        if (request != null)
                        {
                            // An HM number wins and ends the loop; MC and WP numbers overwrite
                            // each other and the loop goes on. Example: [WP, MC] keeps the MC
                            // number, and [MC, HM, WP] keeps the HM number. With none of these
                            // types, the phone stays empty as set in FillListView.
                            foreach (ContactNumber number in request.Patient.ContactNumbers)
                            {
                                if (number.Type == enumSureScriptsCNType.HM)
                                {
                                    Req.RequestData.Phone = number.Number;
                                    break;
                                }
                                else if (number.Type == enumSureScriptsCNType.MC)
                                {
                                    Req.RequestData.Phone = number.Number;
                                }
                                else if (number.Type == enumSureScriptsCNType.WP)
                                {
                                    Req.RequestData.Phone = number.Number;
                                }

                            }

                            Req.MatchStatus = MatchStatus.Fetched;
                            // Trim removes the trailing space left when there is no middle name,
                            // so "LAST, FIRST " becomes "LAST, FIRST".
                            Req.RequestData.Name = string.Format("{0}, {1} {2}", request.Patient.Name.LastName, request.Patient.Name.FirstName, request.Patient.Name.MiddleName).Trim();
                            // The DOB stays raw here; FillSSPatientView formats it through
                            // DateString for display.
                            Req.RequestData.DOB = string.Format("{0}", request.Patient.DateOfBirth);
                            Req.RequestData.Address = AddressString(request.Patient.Address.AddressLine1, request.Patient.Address.AddressLine2, request.Patient.Address.City, request.Patient.Address.State, request.Patient.Address.Zip, "");

                            lvi.Tag = Req;
                            // Refreshes the GalraNo panel and the button layout for the newly
                            // Fetched status.
                            FillNGPatientView(ref Req);
                            SetButtonState(ref lvi);
                        }
                    }
                }
                else
                {
                    // On a failed query the whole row turns grey, because the item style now
                    // applies to every cell. Its text becomes "Unmatchable", and only Deny -
                    // Unknown Patient stays enabled.
                    Req.MatchStatus = MatchStatus.Unmatchable;
                    MessageBox.Show("Unable to find request message.", "Error");
                    lvi.ForeColor = UnmatchableItemColor;
                    lvi.Text = "Unmatchable";
                    lvi.UseItemStyleForSubItems = true;
                    SetButtonState(Req.MatchStatus, false);
                    return false;
                }
                return true;
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "GetRequestData");

                return false;
            }
        }
        #region GalraNo Patient Lookup
        /// <summary>
        /// Takes the displayed request name from subitem 1, upper-cased, and sets only the last
        /// name on the search person. The last name is the text before the first comma, else the
        /// last space-separated word, else the whole text. Examples: "LAST, FIRST" gives "LAST",
        /// "FIRST LAST" gives "LAST", and "LAST" stays "LAST". Unless exactly one row is selected,
        /// the person is left unchanged.
        /// </summary>
        private void FillPersonForSearch(ref ZENREROPerson PersonSearch)
        {
            if (listView1.SelectedItems.Count == 1)
            {
                string sPatient = listView1.SelectedItems[0].SubItems[1].Text.ToUpper();

                string sLastName = string.Empty;
                if (sPatient.Contains(","))
                {
                    string[] sName = sPatient.Split(','); // [0] = LastName, [1] = FirstName
                    sLastName = sName[0].ToString();
                }
                else if (sPatient.Contains(" "))
                {
                    string[] sName = sPatient.Split(' ');
                    sLastName = sName[(sName.Length - 1)].ToString();
                }
                else
                {
                    sLastName = sPatient;
                }

                PersonSearch.LastName = sLastName;
            }
        }

        /// <summary>
        /// Opens the person lookup as a search-only, exact-match search seeded with the person's
        /// names, then replaces Person with the lookup's person. It returns true only when the
        /// lookup status is ctStatus_Selected. The Lookup button is disabled while the search runs
        /// and re-enabled on both the normal and the error path.
        /// </summary>
        private bool LookupPatient(ref ZENREROPerson Person)
        {
            try
            {
                btnLookup.Enabled = false;
                Console.WriteLine("LookupPatient");
                // Create Look Up Class
                ZENREROPersonLookup PersonLookup = new ZENREROPersonLookup();
                PersonLookup.Clear();
                PersonLookup.EnterpriseID = EnterpriseId;
                PersonLookup.PracticeID = PracticeId;
                PersonLookup.User = Convert.ToInt32(1);
                PersonLookup.SourceApp = (GalraNo.Epm.Components.Misc.SourceApplication)(1);
                PersonLookup.MainApphWnd = (int)(this.Handle);

                PersonLookup.SearchOnly = true;								  // Don't let them pick or create a new patient, just let them see results
                PersonLookup.Mode = SearchMode.ctSearchExact;
                PersonLookup.LastName = Person.LastName;
                PersonLookup.FirstName = Person.FirstName;

                PersonLookup.AddModifyPatient = false;
                PersonLookup.Go();
                
                Person = PersonLookup.Person;
       
                btnLookup.Enabled = true;

                bool bRetVal = PersonLookup.LookupStatus == GalraNo.Epm.Components.Misc.LookupSearchStatus.ctStatus_Selected;

                PersonLookup.Clear();
                PersonLookup = null;
                return bRetVal;
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "LookupPatient");
                btnLookup.Enabled = true;
                return false;
            }
        }



        /// <summary>
        /// Shows the request side from the row's Tag, upper-cased, then fills the prescriber and
        /// pharmacy labels from hidden subitems 8 and 9. The DateString and PhoneString assignments
        /// replace the plain ones just before them. So a DOB not in eight-character form, or a
        /// phone not 7 or 10 characters long, shows blank.
        /// </summary>
        private void FillSSPatientView(ref ListViewItem lvi)
        {

            try
            {
                UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;
                if (Req != null)
                {
                    RequestName.Text = string.Format("{0}", Req.RequestData.Name).ToUpper();
                    RequestAddress.Text = string.Format("{0}", Req.RequestData.Address).ToUpper();
                    RequestPhone.Text = string.Format("{0}", Req.RequestData.Phone).ToUpper();
                    RequestDOB.Text = string.Format("{0}", Req.RequestData.DOB).ToUpper();
                    RequestDOB.Text = DateString(Req.RequestData.DOB).ToUpper();
                    RequestPhone.Text = PhoneString(Req.RequestData.Phone).ToUpper();

                    RequestMed.Text = Req.RequestData.MedRequested.ToUpper();
                    // Runs after the request labels change, so the red marks reflect the pair now
                    // on screen.
                    CheckForDifferences();
                }

                // Subitem 8 holds the description column and subitem 9 the pharmacy address built
                // in FillListView. An empty description shows "<Prescriber Not Listed>".
                if (lvi.SubItems[8].Text.Length > 0)
                    lblProviderSentTo.Text = lvi.SubItems[8].Text;
                else
                    lblProviderSentTo.Text = "<Prescriber Not Listed>";

                if (lvi.SubItems[9].Text.Length > 0)
                    lblPharmacySentFrom.Text = lvi.SubItems[9].Text;
                else
                    lblPharmacySentFrom.Text = string.Empty;

            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "FillSSPatientView");
            }
        }

        /// <summary>
        /// Shows the GalraNo side from what the request has stored. Any null field throws on
        /// ToUpper and is reported through CatchHandler.
        /// </summary>
        private void FillNGPatientView(ref UnmatchedRefillRequest reqStat)
        {

            try
            {
                GalraNoID.Text = reqStat.GalraNoData.PatientID.ToUpper();
                GalraNoName.Text = reqStat.GalraNoData.PatientName.ToUpper();
                GalraNoAddress.Text = reqStat.GalraNoData.PatientAddress.ToUpper();
                GalraNoPhone.Text = reqStat.GalraNoData.PatientPhone.ToUpper();
                GalraNoDOB.Text = reqStat.GalraNoData.PatientDOB.ToUpper();
                GalraNoMed.Text = reqStat.GalraNoData.Medication.ToUpper();
                CheckForDifferences();
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "FillNGPatientView");
            }
        }

        /// <summary>
        /// Shows a person chosen in the lookup on the GalraNo side. It uses the same DateString,
        /// PhoneString and AddressString formats as the request side, so CheckForDifferences
        /// compares like with like. The formatted address, DOB and phone replace the plain
        /// assignments before them. A null person leaves the panel unchanged.
        /// </summary>
        private void FillNGPatientView(ref ZENREROPerson Patient)
        {
            try
            {
                if (Patient != null)
                {
                    GalraNoName.Text = string.Format("{0}, {1} {2}", Patient.LastName, Patient.FirstName, Patient.MiddleName).Trim().ToUpper();
                    GalraNoAddress.Text = string.Format("{0} {1} {2} {3}", Patient.Address1, Patient.City, Patient.State, Patient.Zip).ToUpper();
                    GalraNoAddress.Text = AddressString(Patient.Address1, "", Patient.City, Patient.State, Patient.Zip, "").ToUpper();
                    GalraNoPhone.Text = string.Format("{0}", Patient.HomePhone).ToUpper();
                    GalraNoDOB.Text = string.Format("{0}", Patient.BirthDate).ToUpper();
                    GalraNoDOB.Text = DateString(Patient.BirthDate).ToUpper();
                    GalraNoPhone.Text = PhoneString(Patient.HomePhone).ToUpper();
                    // PersonID goes into the ID label. Lookup and btnMatch_Click later copy the
                    // panel text into the request, not the person object.
                    GalraNoID.Text = Patient.PersonID.ToUpper();
                    CheckForDifferences();
                }
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "FillNGPatientView");
            }
        }
        #endregion
        #region ControlHandling
        /// <summary>
        /// Marks each request field red when its text differs from the GalraNo field. The match is
        /// exact and ordinal, but both sides are upper-cased first. If either name is empty, all
        /// fields go back to plain text.
        /// </summary>
        private void CheckForDifferences()
        {
            try
            {
                if (GalraNoName.Text.Length == 0 || RequestName.Text.Length == 0)
                {
                    RequestName.ForeColor = SystemColors.ControlText;
                    RequestAddress.ForeColor = SystemColors.ControlText;
                    RequestDOB.ForeColor = SystemColors.ControlText;
                    RequestAddress.ForeColor = SystemColors.ControlText;
                    RequestPhone.ForeColor = SystemColors.ControlText;
                    return;
                }

                // Example of the exact compare: "LAST, FIRST" against "LAST, FIRST A" differs, so
                // the request name turns red.
                if (RequestName.Text.CompareTo(GalraNoName.Text) != 0)
                {
                    RequestName.ForeColor = Color.Red;
                }
                else
                {
                    RequestName.ForeColor = SystemColors.ControlText;
                }

                if (RequestAddress.Text.CompareTo(GalraNoAddress.Text) != 0)
                {
                    RequestAddress.ForeColor = Color.Red;
                }
                else
                {
                    RequestAddress.ForeColor = SystemColors.ControlText;
                }

                if (RequestDOB.Text.CompareTo(GalraNoDOB.Text) != 0)
                {
                    RequestDOB.ForeColor = Color.Red;
                }
                else
                {
                    RequestDOB.ForeColor = SystemColors.ControlText;
                }

                if (RequestPhone.Text.CompareTo(GalraNoPhone.Text) != 0)
                {
                    RequestPhone.ForeColor = Color.Red;
                }
                else
                {
                    RequestPhone.ForeColor = SystemColors.ControlText;
                }

                if (RequestID.Text.CompareTo(GalraNoID.Text) != 0)
                {
                    RequestID.ForeColor = Color.Red;
                }
                else
                {
                    RequestID.ForeColor = SystemColors.ControlText;
                }

            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "CheckForDifferences");
            }

        }
        /// <summary>
        /// Multi-select layout: every action is disabled except Deny - Unknown Patient, which
        /// btnDenyUnknown_Click applies to all selected rows.
        /// </summary>
        private void SetButtonState(bool bMultiSelect)
        {
            try
            {
                btnMatch.Enabled = false;
                btnUnmatch.Enabled = false;
                btnApprove.Enabled = false;
                btnApproveOther.Enabled = false;
                btnDenyOther.Enabled = false;
                btnDenyUnknown.Enabled = true;
                btnLookup.Enabled = false;
                btnClear.Enabled = false;
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "SetButtonState");
            }

        }
        /// <summary>
        /// Status-driven layout with the DEA check. A class other than "0" or empty keeps both
        /// approve buttons off. If no error is recorded yet, it also stores the schedule message on
        /// the request and shows it in the status bar. A null row, or one without subitems, is
        /// treated as Unmatchable. Statuses not in the switch, such as MatchedNoRx, leave the
        /// buttons as they were.
        /// </summary>
        private void SetButtonState(ref ListViewItem lvi, bool bMultiSelect)
        {
            try
            {
                MatchStatus State = MatchStatus.None;
                bool bCanRefillElectronic = true;

                if (lvi != null && lvi.SubItems.Count > 0)
                {
                    string sSchedule = GetSubItemText(ref lvi, UnmatchedRxListViewColumns.DEA);

                    if (sSchedule.CompareTo("0") == 0 || sSchedule == "")
                    {
                        bCanRefillElectronic = true;
                    }
                    else
                    {
                        bCanRefillElectronic = false;
                    }
                    UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;
                    if (Req.MatchError == string.Empty && bCanRefillElectronic == false)
                    {
                        Req.MatchError = string.Format("Schedule {0} medications cannot be refilled electronically", sSchedule);
                        toolStripStatusLabel1.Text = Req.MatchError;
                    }
                    State = Req.MatchStatus;
                }
                else
                {
                    State = MatchStatus.Unmatchable;
                }

                switch (State)
                {
                    case MatchStatus.Unmatchable:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = false;
                        btnClear.Enabled = false;
                        break;

                    case MatchStatus.None:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                    // In Fetched, Match is available only once the GalraNo name label has text,
                    // that is, after a lookup or a database person load has filled the panel.
                    case MatchStatus.Fetched:
                        btnMatch.Enabled = ((GalraNoName.Text.Length > 0));
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                    case MatchStatus.MatchedNoMed:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = bCanRefillElectronic;
                        btnApproveOther.Enabled = bCanRefillElectronic;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                    case MatchStatus.Matched:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = true;

                        btnApprove.Enabled = bCanRefillElectronic;
                        btnApproveOther.Enabled = bCanRefillElectronic;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                    case MatchStatus.Linked:
                        btnMatch.Enabled = true;
                        btnUnmatch.Enabled = false;

                        btnApprove.Enabled = bCanRefillElectronic;
                        btnApproveOther.Enabled = bCanRefillElectronic;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = true;
                        break;

                    case MatchStatus.Denied:
                    case MatchStatus.DeniedOther:
                    case MatchStatus.Approved:
                    case MatchStatus.ApprovedOther:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = false;
                        btnLookup.Enabled = false;
                        btnClear.Enabled = true;
                        break;

                }

            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "SetButtonState");
            }

        }

        /// <summary>
        /// Single-row entry point used by GetRequestData, passing false for the multi-select flag.
        /// </summary>
        private void SetButtonState(ref ListViewItem lvi)
        {
            try
            {
                SetButtonState(ref lvi, false);
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "SetButtonState");
            }
        }

        /// <summary>
        /// Status-only layout without the DEA check. MatchedNoMed and MatchedNoRx are not in this
        /// switch and leave the buttons unchanged.
        /// </summary>
        private void SetButtonState(MatchStatus Status, bool bMulti)
        {

            switch (Status)
            {
                case MatchStatus.Unmatchable:
                    btnMatch.Enabled = false;
                    btnUnmatch.Enabled = false;
                    btnApprove.Enabled = false;
                    btnApproveOther.Enabled = false;
                    btnDenyOther.Enabled = false;
                    btnDenyUnknown.Enabled = true;
                    btnLookup.Enabled = false;
                    btnClear.Enabled = false;
                    break;

                case MatchStatus.None:
                    btnMatch.Enabled = false;
                    btnUnmatch.Enabled = false;
                    btnApprove.Enabled = false;
                    btnApproveOther.Enabled = false;
                    btnDenyOther.Enabled = false;
                    btnDenyUnknown.Enabled = true;
                    btnLookup.Enabled = true;
                    btnClear.Enabled = false;
                    break;

                case MatchStatus.Fetched:
                    btnMatch.Enabled = ((GalraNoName.Text.Length > 0));
                    btnUnmatch.Enabled = false;
                    btnApprove.Enabled = false;
                    btnApproveOther.Enabled = false;
                    btnDenyOther.Enabled = false;
                    btnDenyUnknown.Enabled = true;
                    btnLookup.Enabled = true;
                    btnClear.Enabled = false;
                    break;

              
                case MatchStatus.Matched:
                    btnMatch.Enabled = false;
                    btnUnmatch.Enabled = true;
                    btnApprove.Enabled = true;
                    btnApproveOther.Enabled = true;
                    btnDenyOther.Enabled = true;
                    btnDenyUnknown.Enabled = true;
                    btnLookup.Enabled = true;
                    btnClear.Enabled = false;
                    break;

                case MatchStatus.Linked:
                    btnMatch.Enabled = true;
                    btnUnmatch.Enabled = false;
                    btnApprove.Enabled = true;
                    btnApproveOther.Enabled = true;
                    btnDenyOther.Enabled = true;
                    btnDenyUnknown.Enabled = true;
                    btnLookup.Enabled = true;
                    btnClear.Enabled = true;
                    break;

                case MatchStatus.Denied:
                case MatchStatus.DeniedOther:
                case MatchStatus.Approved:
                case MatchStatus.ApprovedOther:
                    btnMatch.Enabled = false;
                    btnUnmatch.Enabled = false;
                    btnApprove.Enabled = false;
                    btnApproveOther.Enabled = false;
                    btnDenyOther.Enabled = false;
                    btnDenyUnknown.Enabled = false;
                    btnLookup.Enabled = false;
                    btnClear.Enabled = true;
                    break;

            }

            // With bMulti true, the layout just set is replaced by the Unmatchable one, leaving
            // only Deny - Unknown Patient enabled.
            if (bMulti == true)
                SetButtonState(MatchStatus.Unmatchable, false);

        }

        private void MultiSelect(bool bIsMulti)
        {
            SetButtonState(MatchStatus.Unmatchable, !bIsMulti);
        }
        #endregion

        #region misc
        /// <summary>
        /// Formats a trimmed phone. Ten characters become "(xxx) xxx-xxxx", seven become
        /// "xxx-xxxx", and any other length gives an empty string. Example: "0123456789" gives
        /// "(012) 345-6789". A null phone throws at Trim; the error is reported and null is
        /// returned.
        /// </summary>
        public string PhoneString(string phone)
        {
            try
            {

                phone = phone.Trim();
                string retStr = string.Empty;
               
                if (phone.Length == 10)
                {
                    retStr = string.Format("({0}) {1}-{2}", phone.Substring(0, 3), phone.Substring(3, 3), phone.Substring(6, 4));
                }
                else if (phone.Length == 7)
                {
                    retStr = string.Format("{0}-{1}", phone.Substring(0, 3), phone.Substring(3, 4));
                }

                return retStr;

            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "PhoneString");

                return phone;
            }
        }
        /// <summary>
        /// Joins address parts. The second line, city and state each get ", " in front when
        /// present, the ZIP a single space, and the phone three spaces plus PhoneString formatting.
        /// A nine-character ZIP is split 5-4. Example: "A1", "", "CITY", "ST", "123456789", ""
        /// gives "A1, CITY, ST 12345-6789". A null part throws at Length; the error is reported and
        /// only the first address line is returned.
        /// </summary>
        private string AddressString(string strAddress1, string strAddress2, string strCity, string strState, string strZip, string strPhone)
        {
            try
            {
                string sZip = string.Empty;
                if (strZip.Length == 9)
                {
                    sZip = string.Format("{0}-{1}", strZip.Substring(0, 5), strZip.Substring(5, 4));
                }
                else
                {
                    sZip = strZip;
                }

                return string.Format("{0}{1}{2}{3}{4}{5}", strAddress1, strAddress2.Length > 0 ? ", " + strAddress2 : "", strCity.Length > 0 ? ", " + strCity : "", strState.Length > 0 ? ", " + strState : "", sZip.Length > 0 ? " " + sZip : "", strPhone.Length > 0 ? "   " + PhoneString(strPhone) : "");
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "AddressString");

                return strAddress1;
            }
        }

        /// <summary>
        /// Turns an eight-character YYYYMMDD string into MM/DD/YYYY; null or any other length gives
        /// an empty string. The "/" is argument {0}, so "{1}{0}{2}{0}{3}" reads month, slash, day,
        /// slash, year, taken from characters 4-5, 6-7 and 0-3.
        /// </summary>
        private string DateString(string date)
        {
            try
            {
                if (date == null) return "";
                date = date.Trim();
                if (date.Length != 8)
                {
                    return "";
                }
                return string.Format("{1}{0}{2}{0}{3}", "/", date.Substring(4, 2), date.Substring(6, 2), date.Substring(0, 4));
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "DateString");

                return date;
            }
        }



        #endregion

        /// <summary>
        /// Applies every row's decision in one pass, keyed by MatchStatus. None rows are deleted
        /// through qy_DeleteUnmatched and removed from the list. Approved rows get an optional
        /// renewal, an approval response and qy_SetMatched. Denied rows get a denial response with
        /// the mapped reason and qy_SetMatched. Matched rows go through sp_MatchItem. Rows in any
        /// other status stay in the list untouched.
        /// </summary>
        private void btnCommit_Click(object sender, EventArgs e)
        {
            string RenewMedID = string.Empty;
            string OrderId = string.Empty;
            foreach (ListViewItem lvi in listView1.Items)
            {
                UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;

                switch (Req.MatchStatus)
                {
                    // A row that is never fetched in this session keeps status None, so Commit
                    // passes its id to qy_DeleteUnmatched and drops it from the list.
                    case MatchStatus.None:
                        da.qy_DeleteUnmatched(Req.RequestID);
                        listView1.Items.Remove(lvi);
                        break;
                    case MatchStatus.Approved:
                    case MatchStatus.ApprovedOther:

                        // Renew the medication
                        bool bFullyAuthorized = false;
                        // bFullyAuthorized is false when the request asked for "0" refills or the
                        // granted count equals the requested count in column 5, and true
                        // otherwise. Example: requested "3" with granted "2" gives true; requested
                        // "3" with granted "3" gives false.
                        if (lvi.SubItems[5].Text == "0" || Req.ResponseData.RefillsGranted == lvi.SubItems[5].Text)
                            bFullyAuthorized = false; // No change
                        else
                            bFullyAuthorized = true;
                        // The renew step runs only when the patient's chart has a medication with
                        // this NDC. OrderId is reset for each row, so it stays empty otherwise.
                        OrderId = string.Empty;
                        // sp_RenewMed receives the pharmacy address from subitem 9, the granted
                        // refills and the prescriber id. It takes OrderId by reference, and that
                        // value then goes on the response.
                        if (da.sp_GetRenewMedID(Req.GalraNoData.PatientID, Req.RequestData.RequestNDC, ref RenewMedID))
                            da.sp_RenewMed(RenewMedID, ref OrderId, lvi.SubItems[9].Text, Req.ResponseData.RefillsGranted,Req.GalraNoData.ProviderID);

                        // The response is built from RefillGranted, the granted count, the
                        // full-authorization flag and the pharmacy note. It is then addressed with
                        // the GalraNo patient, prescriber and pharmacy and submitted against the
                        // request id.
                        SureScriptsNewRx scRx = new SureScriptsNewRx();
                        scRx.ApproveRefill(Req.ResponseData.RefillsGranted, bFullyAuthorized, enumSureScriptRefillType.RefillGranted, Req.ResponseData.NoteToPharmacy);
                        scRx.PersonID = Req.GalraNoData.PatientID;
                        scRx.ProviderID = Req.GalraNoData.ProviderID;
                        scRx.PharmacyID = Req.GalraNoData.PharmacyId;
                        scRx.OrderId = OrderId;
                        scRx.SubmitRefillResponse(Req.RequestID);
                            // The row leaves the list and qy_SetMatched runs whether or not the
                            // renewal ran.
                            listView1.Items.Remove(lvi);
                            da.qy_SetMatched(Req.RequestID);

                        break;

                    // Both denial kinds share one path; only the reason code on ResponseData tells
                    // them apart.
                    case MatchStatus.Denied:
                    case MatchStatus.DeniedOther:

                        SureScriptsNewRx scDenyRx = new SureScriptsNewRx();
                        enumSureScriptsDenyReason DenyReason;
                        // A two-letter denial code maps to the enum member with the same name.
                        // "Z", an empty code or any other value maps to Z.
                        switch (Req.ResponseData.DenialReasonCode)
                        {
                            case "AA":
                                DenyReason = enumSureScriptsDenyReason.AA;
                                break;
                            case "AB":
                                DenyReason = enumSureScriptsDenyReason.AB;
                                break;
                            case "AC":
                                DenyReason = enumSureScriptsDenyReason.AC;
                                break;
                            case "AD":
                                DenyReason = enumSureScriptsDenyReason.AD;
                                break;
                            case "AE":
                                DenyReason = enumSureScriptsDenyReason.AE;
                                break;
                            case "AF":
                                DenyReason = enumSureScriptsDenyReason.AF;
                                break;
                            case "AG":
                                DenyReason = enumSureScriptsDenyReason.AG;
                                break;
                            case "BA":
                                DenyReason = enumSureScriptsDenyReason.BA;
                                break;
                            case "Z":
                            default:
                                DenyReason = enumSureScriptsDenyReason.Z;
                                break;
                        }
                        scDenyRx.DenyRefill(DenyReason, Req.ResponseData.NoteToPharmacy);
                        // RenewMedID is reset for each row, so it stays empty when this lookup
                        // finds nothing.
                        RenewMedID = string.Empty;
                        // On denial, the value sent as OrderId is this renew medication id, which
                        // is empty when no chart medication matches the NDC.
                        da.sp_GetRenewMedID(Req.GalraNoData.PatientID, Req.RequestData.RequestNDC, ref RenewMedID);
                        scDenyRx.PersonID = Req.GalraNoData.PatientID;
                        scDenyRx.ProviderID = Req.GalraNoData.ProviderID;
                        scDenyRx.PharmacyID = Req.GalraNoData.PharmacyId;
                        scDenyRx.OrderId = RenewMedID;
                        scDenyRx.SubmitRefillResponse(Req.RequestID);
                        listView1.Items.Remove(lvi);
                        da.qy_SetMatched(Req.RequestID);
                        break;
                    // Matched rows are only linked in the database through sp_MatchItem with the
                    // patient and NDC; no pharmacy response is sent for them.
                    case MatchStatus.Matched:
                        if (!da.sp_MatchItem(Req.RequestID, Req.GalraNoData.PatientID, Req.GalraNoData.NDC))
                        {
                            lvi.Text = "Error";
                            // A failure marks the row "Error" and leaves the handler, so rows
                            // after it wait for the next Commit.
                            return;
                        }
                        else
                        {
                            lvi.Text = "Complete";
                            listView1.Items.Remove(lvi);
                        }
                        break;

                }
            }
        }

        /// <summary>
        /// Marks every selected row Denied with reason code "AA", whatever its state, and counts
        /// each as a change. The buttons then follow the first selected row. With one row selected
        /// the Denied layout leaves only Clear enabled; with several, everything is disabled.
        /// </summary>
        private void btnDenyUnknown_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem lvi in listView1.SelectedItems)
            {
                lvi.Text = "Denied";
                ((UnmatchedRefillRequest)lvi.Tag).ResponseData.DenialReasonCode = "AA";
                ((UnmatchedRefillRequest)lvi.Tag).MatchStatus = MatchStatus.Denied;
                iChanges++;
            }
            if (listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                SetButtons(ref lvi);
            }

        }




        private void btnApprove_Click(object sender, EventArgs e)
        {
            // Requires a GalraNo patient on screen. Rows not yet matched are matched first, and
            // the granted refills default to the requested count in column 5.
            if (listView1.SelectedItems.Count > 0 && GalraNoName.Text.Length > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];

                if (lvi != null)
                {
                    UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;

                    if (Req.MatchStatus != MatchStatus.MatchedNoMed && Req.MatchStatus != MatchStatus.MatchedNoMed)
                        btnMatch_Click(sender, e);

                    // Whatever status the match step leaves is overwritten with Approved, so
                    // Commit takes the approve path for this row.
                    lvi.Text = "Approved";
                    Req.MatchStatus = MatchStatus.Approved;
                    Req.ResponseData.RefillsGranted = lvi.SubItems[5].Text;
                    SetButtons(ref lvi);


                }
            }
        }

        /// <summary>
        /// Opens the response dialog for the first selected row. Only OK marks it ApprovedOther,
        /// counts a change and refreshes the buttons. Unlike Approve, it needs no GalraNo patient
        /// on screen and does not run Match first.
        /// </summary>
        private void btnApproveOther_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];

                frmRefillRequestResponse frmResponse = new frmRefillRequestResponse();
                frmResponse.RequestData = lvi;

                // Cancelling the dialog leaves the row, its status and iChanges unchanged.
                if (frmResponse.ShowDialog() == DialogResult.OK)
                {
                    lvi.Text = "Approved";
                    ((UnmatchedRefillRequest)lvi.Tag).MatchStatus = MatchStatus.ApprovedOther;
                    SetButtons(ref lvi);
                    iChanges++;
                }
            }
        }

        /// <summary>
        /// Same flow for a denial. The dialog is built with true, a GalraNo patient must be on
        /// screen, and OK marks the row DeniedOther. At Commit, the denial reason is read from
        /// ResponseData.DenialReasonCode.
        /// </summary>
        private void btnDenyOther_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0 && GalraNoName.Text.Length > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                frmRefillRequestResponse frmResponse = new frmRefillRequestResponse(true);
                frmResponse.RequestData = lvi;
                

                if (frmResponse.ShowDialog() == DialogResult.OK)
                {
                    lvi.Text = "Denied";

                    ((UnmatchedRefillRequest)lvi.Tag).MatchStatus = MatchStatus.DeniedOther;
                    SetButtons(ref lvi);
                    iChanges++;
                }
            }
        }



        /// <summary>
        /// Clears the GalraNo patient for the first selected row and moves it back to the patient
        /// group. The status becomes Fetched, but the row text becomes "None", and the medication
        /// and NDC fields are kept.
        /// </summary>
        private void btnClear_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                ListViewItem lvi = listView1.SelectedItems[0];
                lvi.Text = "None";
                UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;
                if (Req.MatchStatus == MatchStatus.MatchedNoMed)
                {
                    Req.MatchError = string.Empty;
                }
                Req.MatchStatus = MatchStatus.Fetched;
                Req.GalraNoData.PatientID = string.Empty;
                Req.GalraNoData.PatientDOB = string.Empty;
                Req.GalraNoData.PatientName = string.Empty;
                Req.GalraNoData.PatientPhone = string.Empty;
                Req.GalraNoData.PatientAddress = string.Empty;
                lvi.Group = listView1.Groups["P"];
                FillNGPatientView(ref Req);
                SetButtons(ref lvi);


            }


        }

        /// <summary>
        /// Turns the patient cell green and marks the patient as matched. A row whose drug is still
        /// unknown moves to the medication group and switches its error type, so the next Lookup
        /// opens the drug search.
        /// </summary>
        private void MatchPatient(ref ListViewItem lvi)
        {
            UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;
            lvi.SubItems[1].ForeColor = MatchedRxColor;
            Req.PatientMatched = true;
            if (Req.DrugMatched == false)
            {
                Req.MatchErrorType = MatchErrorType.NonMatchedDrug;
                lvi.Group = listView1.Groups["M"];
            }
        }

        /// <summary>
        /// Turns the medication cell green and marks the drug as matched; the group and status are
        /// left as they are.
        /// </summary>
        private void MatchDrug(ref ListViewItem lvi)
        {
            UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;
            lvi.SubItems[2].ForeColor = MatchedRxColor;
            Req.DrugMatched = true;
        }

        /// <summary>
        /// Applies the GalraNo panel to the first selected row according to its error type. For a
        /// patient problem, the panel text is copied into the request. If the drug is still
        /// unknown, the row becomes MatchedNoMed in the medication group; otherwise the chart is
        /// checked for the NDC. A found NDC gives Matched in group "S"; a missing one gives
        /// MatchedNoRx in group "R" after a message. A NonMatchedRx row is left unchanged.
        /// </summary>
        private void btnMatch_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count < 1) return;

            ListViewItem lvi = listView1.SelectedItems[0];
            UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;

            switch (Req.MatchErrorType)
            {
                case MatchErrorType.NonMatchedPatient:
                    lvi.SubItems[1].ForeColor = MatchedRxColor;
                    Req.PatientMatched = true;
                    // The values come from the labels, so they are stored upper-cased and already
                    // formatted, and a later FillNGPatientView shows them as they are.
                    Req.GalraNoData.PatientID = GalraNoID.Text;
                    Req.GalraNoData.PatientDOB = GalraNoDOB.Text;
                    Req.GalraNoData.PatientName = GalraNoName.Text;
                    Req.GalraNoData.PatientPhone = GalraNoPhone.Text;
                    Req.GalraNoData.PatientAddress = GalraNoAddress.Text;

                    if (Req.DrugMatched == false)
                    {
                        Req.MatchErrorType = MatchErrorType.NonMatchedDrug;
                        lvi.Group = listView1.Groups["M"];
                        Req.MatchStatus = MatchStatus.MatchedNoMed;
                        // The row text is the enum name, for example "MatchedNoMed".
                        lvi.Text = Req.MatchStatus.ToString();
                        lvi.ToolTipText = "Patient has been matched.\r\nUse lookup to match this drug to a medication in the database.";
                    }
                    else
                    {
                        string OrderId = string.Empty;
                        // The call serves only as a test here: true means the patient's chart
                        // holds a medication with this NDC. The id it writes into OrderId is not
                        // kept.
                        if (da.sp_GetRenewMedID(Req.GalraNoData.PatientID, Req.RequestData.RequestNDC, ref OrderId))
                        {
                            lvi.SubItems[2].ForeColor = MatchedRxColor;
                            lvi.Group = listView1.Groups["S"];
                            Req.GalraNoData.NDC = Req.RequestData.RequestNDC;

                            Req.MatchStatus = MatchStatus.Matched;
                            lvi.Text = Req.MatchStatus.ToString();
                            lvi.ToolTipText = "Patient and medication have been matched.";
                        }
                        else
                        {
                            MessageBox.Show(string.Format("Although the patient has been matched, there is no prescription for {0} in the patient's chart", Req.RequestData.MedRequested), "Error");
                            lvi.SubItems[2].ForeColor = UnmatchedRxColor;
                            lvi.Group = listView1.Groups["R"];
                            Req.MatchErrorType = MatchErrorType.NonMatchedRx;
                            // The status becomes MatchedNoRx on this path, and the row moves to
                            // group "R".
                            Req.MatchStatus = MatchStatus.MatchedNoRx;
                            lvi.Text = Req.MatchStatus.ToString();
                            lvi.ToolTipText = "Although the patient has been matched, and the drug is valid, there is no prescription for this medication in the patient's chart.";
                        }

                    }
                    SetButtons(ref lvi);
                    iChanges++;
                    break;
                // For a drug problem the patient is already set, either from the list query or
                // from an earlier match, so only the chart check remains. The NDC comes from the
                // request, which Lookup replaces when it finds one for the chosen drug.
                case MatchErrorType.NonMatchedDrug:
                        // The medication cell turns green and DrugMatched is set before the check,
                        // and both stay that way when no chart prescription is found.
                        lvi.SubItems[2].ForeColor = MatchedRxColor;
                        Req.DrugMatched = true;

                        // Kick the check to see if there is a match in the patients chart or not.
                        string RenewMedID = string.Empty;
                        if (da.sp_GetRenewMedID(Req.GalraNoData.PatientID, Req.RequestData.RequestNDC, ref RenewMedID))
                        {
                            lvi.SubItems[2].ForeColor = MatchedRxColor;
                            lvi.Group = listView1.Groups["S"];
                            Req.GalraNoData.NDC = Req.RequestData.RequestNDC;

                            Req.MatchStatus = MatchStatus.Matched;
                            lvi.Text = Req.MatchStatus.ToString();
                            lvi.ToolTipText = "Patient and medication have been matched.";

                        }
                        else
                        {
                            MessageBox.Show(string.Format("Although this item has been matched, there is no prescription for {0} in the patient's chart", GalraNoMed.Text.ToString()), "Error");

                            lvi.SubItems[2].ForeColor = UnmatchedRxColor;
                            lvi.Group = listView1.Groups["R"];
                            Req.MatchErrorType = MatchErrorType.NonMatchedRx;
                            Req.MatchStatus = MatchStatus.MatchedNoRx;
                            lvi.Text = Req.MatchStatus.ToString();
                          
                            lvi.ToolTipText = "Although the patient has been matched, and the drug is valid, there is no prescription for this medication in the patient's chart.";
                        }



                        SetButtons(ref lvi);
                        iChanges++;
                    break;
                case MatchErrorType.NonMatchedRx:
                    break;
            }

        }

        /// <summary>
        /// Resets every selected row to a fresh patient problem. The status becomes Fetched, all
        /// match flags go off, the GalraNo patient fields and medication are blanked, both cells
        /// turn blue and the row moves to group "P". The NDC fields are kept. Each row subtracts
        /// one from iChanges.
        /// </summary>
        private void btnUnmatch_Click(object sender, EventArgs e)
        {
            if (listView1.SelectedItems.Count > 0)
            {
                foreach (ListViewItem lvi in listView1.SelectedItems)
                {
                    UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;

                    Req.MatchStatus = MatchStatus.Fetched;
                    Req.MatchErrorType = MatchErrorType.NonMatchedPatient;
                    Req.PatientMatched = false;
                    Req.RxMatched = false;
                    Req.DrugMatched = false;
                    Req.GalraNoData.PatientID = string.Empty;
                    Req.GalraNoData.PatientDOB = string.Empty;
                    Req.GalraNoData.PatientName = string.Empty;
                    Req.GalraNoData.PatientPhone = string.Empty;
                    Req.GalraNoData.PatientAddress = string.Empty;
                    Req.GalraNoData.Medication = string.Empty;
                    lvi.SubItems[1].ForeColor = UnmatchedPatColor;
                    lvi.SubItems[2].ForeColor = UnmatchedRxColor;
                    lvi.Text = "None";
                    lvi.Group = listView1.Groups["P"];
                    FillNGPatientView(ref Req);
                    iChanges--;
                    lvi.ToolTipText = "The person listed in the request could not be identified as a patient\r\nUse Lookup to browse the patient selection screen for the matching person";
                }
                // The buttons follow the first selected row; with several rows selected,
                // SetButtons disables them all.
                ListViewItem LVI1 = listView1.SelectedItems[0];
                listView1.SelectedItems[0].Selected = true;
                SetButtons(ref LVI1);
            }
        }

        /// <summary>
        /// Opens the search that fits the selected row's error type: the drug search for
        /// NonMatchedDrug, the person search for NonMatchedPatient. A successful search sets the
        /// status to Linked and leaves the actual matching to btnMatch_Click. Other error types, or
        /// a selection other than one row, do nothing. btnLookup_Click ignores the return value.
        /// </summary>
        private bool Lookup()
        {
            ListViewItem lvi = new ListViewItem();
            if (listView1.SelectedItems.Count == 1)
            {
                lvi = listView1.SelectedItems[0];
            }
            else
                return false;


            UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;

            if (Req.MatchErrorType == MatchErrorType.NonMatchedDrug)
            {
                string NDC = string.Empty;
                string NDC1 = string.Empty;
                string NDC2 = string.Empty;

                DataSet DS = new DataSet();
                // The drug search is seeded with the requested medication text. Its chosen name
                // goes to the panel even when no id comes back.
                frmDrugNameLookup frmDrugLookup = new frmDrugNameLookup(Req.RequestData.MedRequested);
                frmDrugLookup.ShowDialog();

                GalraNoMed.Text = frmDrugLookup.SelectedMedName.Trim().ToUpper();
                NDC2 = frmDrugLookup.SelectedMedID.ToUpper();
                if (NDC2 != string.Empty)
                {
                    da.qry_GetNDCFromMedid(NDC2, ref DS);
                    Req.GalraNoData.Medication = frmDrugLookup.SelectedMedName.ToUpper();

                    // The first non-empty ndc_id1 wins and stops the loop. Until then each row's
                    // ndc_id is remembered, with later rows overwriting earlier ones, and that
                    // value is used only when no ndc_id1 was found. Example: rows ("", "A") then
                    // ("", "B") give "B"; rows ("", "A") then ("C", "D") give "C".
                    foreach (DataRow dr in DS.Tables[0].Rows)
                    {
                        NDC = dr["ndc_id1"].ToString();
                        if (NDC != string.Empty)
                            break;
                        NDC1 = dr["ndc_id"].ToString();
                    }

                    if (NDC == string.Empty)
                        NDC = NDC1;

                    if (NDC != string.Empty)
                    {
                        Req.DrugMatched = true;
                        Req.MatchStatus = MatchStatus.Linked;
                        // The request's own NDC is replaced by the chosen one, so the chart check
                        // in btnMatch_Click and the renewal in Commit use the drug picked here.
                        Req.RequestData.RequestNDC = NDC;
                        Req.GalraNoData.NDC = NDC;
                        lvi.Text = Req.MatchStatus.ToString();
                    }
                }

                SetButtons(ref lvi);
                return false;
            }
            else if (Req.MatchErrorType == MatchErrorType.NonMatchedPatient)
            {
                ZENREROPerson Person = new ZENREROPerson();

                FillPersonForSearch(ref Person);
                if (LookupPatient(ref Person))
                {

                    // The chosen person goes to the panel first, because the request fields below
                    // are copied from the panel labels, upper-cased and formatted.
                    FillNGPatientView(ref Person);
                    btnMatch.Enabled = true;
                    Req.MatchStatus = MatchStatus.Linked;
                    Req.GalraNoData.PatientID = GalraNoID.Text;
                    Req.GalraNoData.PatientDOB = GalraNoDOB.Text;
                    Req.GalraNoData.PatientName = GalraNoName.Text;
                    Req.GalraNoData.PatientPhone = GalraNoPhone.Text;
                    Req.GalraNoData.PatientAddress = GalraNoAddress.Text;
                    SetButtons(ref lvi);
                    lvi.Text = "Linked";
                }
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Wraps Lookup so that an exception in either search is reported through CatchHandler
        /// instead of escaping the click handler.
        /// </summary>
        private void btnLookup_Click(object sender, EventArgs e)
        {
            try
            {
                Lookup();
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "btnLookup_Click");
            }
        }


        /// <summary>
        /// Invalidates the whole form so the gradient panels repaint after a size change; the other
        /// resize handlers below do the same.
        /// </summary>
        private void gradientPanel3_Resize(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        private void splitContainer3_Panel1_Resize(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        private void gradientPanel1_Resize(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        private void tableLayoutPanel3_Resize(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        private void tableLayoutPanel4_Resize(object sender, EventArgs e)
        {
            this.Invalidate();
        }

        private void toolTip1_Popup(object sender, PopupEventArgs e)
        {
            if (e.AssociatedControl.Handle == listView1.Handle)
            {
            }
        }


        /// <summary>
        /// Handles a row becoming selected. It fetches the message for a None row. For a Fetched
        /// row that already carries a patient id from the list query, it loads that person by id,
        /// fills the GalraNo fields and moves the status to MatchedNoMed. It then refreshes both
        /// panels, the buttons and the status-bar error text for the row.
        /// </summary>
        private void listView1_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            try
            {
                // ItemSelectionChanged also fires for the row losing its selection; only the newly
                // selected row is handled.
                if (e.IsSelected)
                {
                    Console.WriteLine("ItemSelectionChanged");

                    ListViewItem lvItem = e.Item;


                    UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvItem.Tag;

                    if (Req == null || Req.MatchStatus == MatchStatus.None)
                    {
                        GetRequestData(ref lvItem);
                    }

                    if (Req.GalraNoData.PatientID != string.Empty &&
                        Req.MatchStatus == MatchStatus.Fetched)
                    {
                        DataSet DS = new DataSet();
                        if (da.qry_GetPersonByPersonID(Req.GalraNoData.PatientID, ref DS))
                        {
                            // Only a result with exactly one row is used; zero or several rows
                            // leave the request Fetched.
                            if (DS.Tables[0].Rows.Count == 1)
                            {
                                DataRow dr = DS.Tables[0].Rows[0];
                                Req.MatchStatus = MatchStatus.MatchedNoMed;
                                // The person's values go through the same DateString, PhoneString
                                // and AddressString formats as the lookup path, so
                                // CheckForDifferences compares like-formatted text.
                                Req.GalraNoData.PatientName = string.Format("{0}, {1} {2}", dr["Last_Name"].ToString(), dr["First_Name"].ToString(), dr["Middle_Name"].ToString()).Trim();
                                Req.GalraNoData.PatientAddress = AddressString(dr["address_line_1"].ToString(), dr["address_line_2"].ToString(), dr["city"].ToString(), dr["state"].ToString(), dr["zip"].ToString(), "");
                                Req.GalraNoData.PatientPhone = PhoneString(dr["home_phone"].ToString());
                                Req.GalraNoData.PatientDOB = DateString(dr["date_of_birth"].ToString());
                            }
                        }
                    }
                    FillNGPatientView(ref Req);

                    SetButtons(ref lvItem);
                    FillSSPatientView(ref lvItem);
                    toolStripStatusLabel1.Text = Req.MatchError;

                }

            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "listView1_ItemSelectionChanged");
            }
        }



        /// <summary>
        /// Clicking the GalraNo name label runs the same lookup as the Lookup button.
        /// </summary>
        private void GalraNoName_Click(object sender, EventArgs e)
        {
            btnLookup_Click(sender, e);
        }

        private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {

        }
        /// <summary>
        /// Main button layout, called by most handlers after a state change. With several rows
        /// selected or no row passed, every action including Details is disabled; Deny - Unknown
        /// Patient stays on only when a row was passed. For a single row it applies the DEA rule
        /// and then the layout for the row's status.
        /// </summary>
        private void SetButtons(ref ListViewItem lvi)
        {
            try
            {
                cmdDetails.Enabled = true; // presently we can "detail" one item only
                if (listView1.SelectedItems.Count > 1 || lvi == null)
                {
                    btnMatch.Enabled = false;
                    btnUnmatch.Enabled = false;
                    btnApprove.Enabled = false;
                    btnApproveOther.Enabled = false;
                    btnDenyOther.Enabled = false;
                    btnDenyUnknown.Enabled = (lvi == null) ? false : true;
                    btnLookup.Enabled = false;
                    btnClear.Enabled = false;
                    cmdDetails.Enabled = false;
                    return;
                }
                bool bCanRefillElectronic = false;

                string sSchedule = GetSubItemText(ref lvi, UnmatchedRxListViewColumns.DEA);
                if (sSchedule.CompareTo("0") == 0 || sSchedule == "")
                {
                    bCanRefillElectronic = true;
                }
                else
                {
                    bCanRefillElectronic = false;
                }


                UnmatchedRefillRequest Req = (UnmatchedRefillRequest)lvi.Tag;


                switch (Req.MatchStatus)
                {
                    case MatchStatus.Unmatchable:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = false;
                        btnClear.Enabled = false;
                        break;

                    case MatchStatus.None:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                    case MatchStatus.Fetched:
                        btnMatch.Enabled = ((GalraNoName.Text.Length > 0));
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                
                    case MatchStatus.Denied:
                    case MatchStatus.DeniedOther:
                    case MatchStatus.Approved:
                    case MatchStatus.ApprovedOther:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;
                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = false;
                        btnDenyUnknown.Enabled = false;
                        btnLookup.Enabled = false;
                        btnClear.Enabled = true;
                        break;

                    case MatchStatus.Linked:
                        btnMatch.Enabled = true;
                        btnUnmatch.Enabled = false;

                        btnApprove.Enabled = bCanRefillElectronic;
                        btnApproveOther.Enabled = bCanRefillElectronic;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        // Clear is offered in Linked and Matched only while the error type is
                        // still NonMatchedPatient, since it resets the patient side.
                        btnClear.Enabled = (Req.MatchErrorType == MatchErrorType.NonMatchedPatient);
                        break;

                    case MatchStatus.Matched:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = true;

                        btnApprove.Enabled = bCanRefillElectronic;
                        btnApproveOther.Enabled = bCanRefillElectronic;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = (Req.MatchErrorType == MatchErrorType.NonMatchedPatient);
                        break;

                    // A MatchedNoMed row has a patient but no matched drug yet, so approval stays
                    // off while Lookup remains open for the drug search.
                    case MatchStatus.MatchedNoMed:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = false;

                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                    // MatchedNoRx means the patient is set but the chart has no prescription for
                    // the NDC, so approval stays off and Unmatch lets the user start the row over.
                    case MatchStatus.MatchedNoRx:
                        btnMatch.Enabled = false;
                        btnUnmatch.Enabled = true;

                        btnApprove.Enabled = false;
                        btnApproveOther.Enabled = false;
                        btnDenyOther.Enabled = true;
                        btnDenyUnknown.Enabled = true;
                        btnLookup.Enabled = true;
                        btnClear.Enabled = false;
                        break;

                }
            }
            catch (Exception Ex)
            {
                CatchHandler(Ex, "SetButtons");
            }

        }
        #endregion

        /// <summary>
        /// Close goes through OnFormClosing, so pending changes still prompt.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Reloads the list for the chosen provider; "&lt;All Providers&gt;" sends "-1". The rows
        /// are rebuilt from the database, so uncommitted statuses on the old rows are discarded
        /// while iChanges keeps its count.
        /// </summary>
        private void cmbProvider_SelectionChangeCommitted(object sender, EventArgs e)
        {
            _CurrentlySelectedProvider = (ShortProvider)cmbProvider.SelectedItem;
            FillListView();
        }

        /// <summary>
        /// Opens the details dialog modally for the first selected row's RequestID. Errors go to
        /// Utility.CatchHandler rather than the form's own handler.
        /// </summary>
        private void cmdDetails_Click(object sender, EventArgs e)
        {
            try
            {
                if (listView1.SelectedItems.Count > 0)
                {
                    ListViewItem lvi = listView1.SelectedItems[0];
                    if (lvi != null)
                    {
                        frmRefillRequestDetails frmDetails = new frmRefillRequestDetails();
                        frmDetails.MessageID = ((UnmatchedRefillRequest)lvi.Tag).RequestID;
                        frmDetails.ShowDialog(this);

                    }
                }

            }
            catch (Exception Ex)
            {
                Utility.CatchHandler(Ex, "cmdDetails_Click()");
            }
        }

        /// <summary>
        /// Asks for confirmation only when iChanges is positive; answering No cancels the close.
        /// </summary>
        private void OnFormClosing(object sender, FormClosingEventArgs e)
        {
            if (iChanges > 0)
            {
                if (MessageBox.Show("There are updates outstanding, do you want to quit and lose changes?", "Confirm Cancel", MessageBoxButtons.YesNo) == DialogResult.No)
                {
                    e.Cancel = true;
                 
                }
            }
        }

        #region Helper Class

        // Provider entry shown in the provider filter
        public class ShortProvider
        {

            string _providerId;
            string _lastName;
            string _firstName;

            /// <summary>
            /// All three fields start empty, so ToString never sees a null first name unless one is
            /// assigned.
            /// </summary>
            public ShortProvider()
            {
                _lastName = string.Empty;
                _firstName = string.Empty;
                _providerId = string.Empty;
            }

            public string ProviderId
            {
                get { return _providerId; }
                set { _providerId = value; }
            }
            public string LastName
            {
                get { return _lastName; }
                set { _lastName = value; }
            }

            public string FirstName
            {
                get { return _firstName; }
                set { _firstName = value; }
            }
            /// <summary>
            /// Combo text is "Last, First", or just the last name when the first name is empty,
            /// which is how the "&lt;All Providers&gt;" entry shows its label on its own.
            /// </summary>
            public override string ToString()
            {
                return string.Format("{0}{1}{2}", LastName, FirstName.Length > 0 ? ", " : "", FirstName);
            }
        }

        #endregion Helper Class
    }


}
