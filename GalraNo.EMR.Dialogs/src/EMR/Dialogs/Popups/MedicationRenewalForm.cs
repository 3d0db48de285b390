/*
 * Runs a dialog where a user reviews pending pharmacy refill requests for one provider and one
 * patient, marks each one approved or denied, and submits the answers. LoadData must run first. It
 * creates the helper, fills the list with one row per open request, and stores a TagInfo on each
 * row whose ResponseInfo the later handlers change. OnLoad then builds the approve and deny menus
 * from the option lists, reads the user's permissions through the helper, and sets the initial
 * control states. Each approve, deny or reset handler changes the selected rows' ResponseInfo,
 * then redraws every row's status and rechecks OK. OK sends the unprocessed responses through the
 * helper and closes once all of them come back processed.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Cache;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx;
using GalraNo.Erx.Data;

using GalraNo.Epm.Components.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.EMR.Dialogs.Popups
{
    public partial class MedicationRenewalForm : Form
    {
        #region Fields
        /// <summary>
        /// Permission number passed to OperationAllowed in OnLoad. The result is required before
        /// approve, deny or reset can be enabled.
        /// </summary>
        private const int ERX_PERMISSION           = 810;
        /// <summary>
        /// Permission number passed to AddAccess together with "S". Approve needs this result in
        /// addition to the eRx permission.
        /// </summary>
        private const int ADD_MEDICATION_PERMISSION = 24;
        /// <summary>
        /// Both flags start false and are set only in OnLoad. If the security lookup throws,
        /// mbERxPermission is forced back to false, so every action that needs it stays disabled.
        /// </summary>
        private bool mbERxPermission;
        private bool mbAddMedication;
        #endregion Fields

        #region Properties
        /// <summary>
        /// Created by LoadData from its arguments. OnLoad, LoadPersonInfo, the OK handler and the
        /// "Other" approve and deny paths all read it, so LoadData has to be called before the form
        /// is shown.
        /// </summary>
        private MedicationRenewalDbHelper m_Helper;
        private MedicationRenewalDbHelper Helper { get { return m_Helper; } set { m_Helper = value; } }
        #endregion Properties

        #region Construction
        /// <summary>
        /// Only builds the designer controls. Nothing is loaded until LoadData is called.
        /// </summary>
        public MedicationRenewalForm()
        {
            InitializeComponent();
        }
        #endregion Construction

        #region Responding
        /// <summary>
        /// Pairs a menu caption with the handler wired to it. Approve options keep the default
        /// Reason of OTHER. Deny options carry their own reason, which UpdateDisplayedStatuses
        /// later matches to pick the caption shown in the list.
        /// </summary>
        private class ResponseOption
        {
            public string Text = "";
            public EventHandler Handler = null;
            public enumSureScriptsDenyReason Reason = enumSureScriptsDenyReason.OTHER;
            public ResponseOption(string text, EventHandler handler)
            {
                Text = text;
                Handler = handler;
            }
            public ResponseOption(enumSureScriptsDenyReason reason, EventHandler handler)
            {
                // The caption comes from the library's description for the reason, so the menu
                // text and the list's response detail use the same wording.
                Text = GalraNo.Erx.Utility.GetRefillDenialDescription(reason);
                Handler = handler;
                Reason = reason;
            }
        }

        /// <summary>
        /// Per-row state stored in ListViewItem.Tag. Every handler casts Tag back to this type, so
        /// every row added to the list must carry one.
        /// </summary>
        private class TagInfo
        {
            public ResponseInfo ResponseInfo;
            /// <summary>
            /// Parsed from dea_class, and 0 when the value is not numeric. Any value above 0 blocks
            /// multi-refill approvals in SetStatus_Approve. Only the value 2 disables the fixed
            /// approve choices in EvaluateControls.
            /// </summary>
            public int DeaClass;
            public string PharmacyNcpdp = "";
            public string DrugNdc_id = "";
            public string RequestID = string.Empty;
            /// <summary>
            /// The id is passed only to the new ResponseInfo here. LoadData sets the RequestID
            /// field separately.
            /// </summary>
            public TagInfo(string RequestID)
            {
                this.ResponseInfo = new ResponseInfo(RequestID);
            }
        }

        /// <summary>
        /// Filled once in OnLoad. The order of the entries becomes the order of the drop-down
        /// items, and EvaluateControls relies on that order when it leaves the last two approve
        /// items alone.
        /// </summary>
        private List<ResponseOption> m_ApproveOptions = new List<ResponseOption>();
        private List<ResponseOption> ApproveOptions { get { return m_ApproveOptions; } }
        private List<ResponseOption> m_DenyOptions = new List<ResponseOption>();
        private List<ResponseOption> DenyOptions { get { return m_DenyOptions; } }

        #endregion Responding

        #region Form Overrides
        /// <summary>
        /// Expected to run after LoadData, because the permission lookup below reads m_Helper.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Each handler passes the total number of fills, which is one more than the refills
            // named in the caption. For example, "1 fill with 11 refills" runs HandleApprove_12,
            // which calls SetStatus_Approve(12).
            ApproveOptions.Add(new ResponseOption("1 fill with 11 refills", HandleApprove_12));
            ApproveOptions.Add(new ResponseOption("1 fill with 5 refills", HandleApprove_6));
            ApproveOptions.Add(new ResponseOption("1 fill with 3 refills", HandleApprove_4));
            ApproveOptions.Add(new ResponseOption("1 fill with 2 refills", HandleApprove_3));
            ApproveOptions.Add(new ResponseOption("1 fill with 1 refill", HandleApprove_2));
            ApproveOptions.Add(new ResponseOption("1 fill with no refills", HandleApprove_1));
            ApproveOptions.Add(new ResponseOption("Other...", HandleApprove_Other));

            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.PATIENT_CONTACT_PROVIDER, HandleDeny_PatientContactProvider));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.CHANGE_NOT_APPROPRIATE, HandleDeny_NotAppropriate));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.REFILLED_TOO_SOON, HandleDeny_RefillTooSoon));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.NOT_PRESCRIBED_HERE, HandleDeny_NotPrescribed));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.NO_LONGER_PATIENT, HandleDeny_NoLongerPatient));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.NEVER_PATIENT, HandleDeny_NeverPatient));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.PERSON_UNKNOWN, HandleDeny_PersonUnknown));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Already_Responded, HandleDeny_AleadyResponded));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Prior_Auth_Required, HandleDeny_PriorAuth));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Not_Associated_With_Care, HandleDeny_NotAssociated));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Needs_Appointment, HandleDeny_NeedsAppointment));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.CHANGE_NOT_APPROPRIATE_DUE_TO_SIG, HandleDeny_ChangeNotAppropriate));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Returned_To_Stock, HandleDeny_ReturnToStock));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Patient_Picked_Up_Partial, HandleDeny_PickedUpPartial));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.Patient_Picked_Up_Prescription, HandleDeny_PickedUpPrescription));
            DenyOptions.Add(new ResponseOption(enumSureScriptsDenyReason.OTHER, HandleDeny_Other));

            // Removes the placeholder "(SEE CODE)" items the designer put in each drop-down before
            // the real options are added.
            mnuApprove.DropDownItems.Clear();
            btnApprove.DropDownItems.Clear();
            mnuRightClickApprove.DropDownItems.Clear();
            // The same options go into the Actions menu, the toolbar split button and the
            // right-click menu. All three therefore offer identical choices wired to the same
            // handlers.
            foreach (ResponseOption option in ApproveOptions)
            {
                mnuApprove.DropDownItems.Add(option.Text, null, option.Handler);
                btnApprove.DropDownItems.Add(option.Text, null, option.Handler);
                mnuRightClickApprove.DropDownItems.Add(option.Text, null, option.Handler);
            }

            mnuDeny.DropDownItems.Clear();
            btnDeny.DropDownItems.Clear();
            mnuRightClickDeny.DropDownItems.Clear();
            foreach (ResponseOption option in DenyOptions)
            {
                mnuDeny.DropDownItems.Add(option.Text, null, option.Handler);
                btnDeny.DropDownItems.Add(option.Text, null, option.Handler);
                mnuRightClickDeny.DropDownItems.Add(option.Text, null, option.Handler);
            }
            // Logs in with the helper's user and practice ids, then asks two separate questions:
            // whether an operation is allowed and whether an add right is granted. If m_Helper is
            // null or any call throws, the message is shown and eRx permission is treated as
            // denied; the form still opens.
            try
            {
                ZENREROUserAccessToken userSecurity = new ZENREROUserAccessToken();
                userSecurity.LoginUser(m_Helper.UserId.ToString(), m_Helper.PracticeId);
                this.mbERxPermission = userSecurity.OperationAllowed(ERX_PERMISSION);
                this.mbAddMedication = userSecurity.AddAccess("S", ADD_MEDICATION_PERMISSION);
            }
            catch (Exception ex)
            {
                this.mbERxPermission = false;
                MessageBox.Show(ex.Message);
            }
            // Sets the initial states. With nothing selected and no response yet, approve, deny,
            // reset, Details and OK all start disabled.
            EvaluateControls();
            EvaluateOkButton();
        }
        #endregion Form Overrides

        #region Properties
        /// <returns>The number of items loaded</returns>
        public int LoadData(string enterprise_id, string practice_id,
                            string location_id, int user_id,
                            string provider_id, string person_id)
        {
            // Replaces the helper, so every later action works on the provider and patient passed
            // here. Returns 0 when eRx is disabled and also when loading fails; on failure the
            // list is cleared after the error message.
            Helper = new MedicationRenewalDbHelper(enterprise_id, practice_id, location_id,
                                                        provider_id, person_id, user_id);
            this.Cursor = Cursors.WaitCursor;
            lvwMedications.SelectedItems.Clear();
            // Paired with EndUpdate in the finally block. The finally block also runs on the early
            // return for disabled eRx, so the list is never left frozen.
            lvwMedications.BeginUpdate();
            lvwMedications.Items.Clear();
            try
            {
                // With eRx off, the list stays empty and the patient, pharmacy and provider labels
                // keep their designer placeholder text.
                if (!Helper.ErxEnabled())
                    return 0;

                // Selects refill requests that meet all of these conditions: they belong to this
                // provider and matched patient, have no response yet, and their linked task is not
                // completed, not deleted and of type 'R'. The subquery maps the requesting
                // pharmacy's NCPDP id to a pharmacy row. Rows are ordered by pharmacy, then by
                // last fill date, so requests from the same pharmacy appear together.
                string sql = "SELECT request_med, sig, requested_amount, days_supply, ndc_id, "
                            + "      req_refill_qty, written_date, last_fill_date, notes, workflow_task_id, "
                            + "      requesting_ncpdp_id, rx_request_name, p.name, r.dea_class, "
                            + "      r.request_id, written_date, provider_id, requested_med_substitutions " 
                            + " FROM rx_refill_request r "
                            + " LEFT JOIN         (select erxpm.ncpdp_id, " + PharmacyDataDbHelper.GetPharmacyMstrColumnsForSELECT("pm") + "        from pharmacy_mstr pm inner join             erx_pharmacy_xref px on pm.pharmacy_id = px.pharmacy_id inner join             erx_pharmacy_mstr erxpm on erxpm.ncpdp_id = px.ncpdp_id) p "
                            + "     ON p.ncpdp_id = r.requesting_ncpdp_id "
                            + "  LEFT JOIN user_todo_list t ON t.task_id = r.workflow_task_id "
                            + "WHERE provider_id = param_provider "
                            + "  AND matched_person_id = param_person "
                            + "  AND refill_response is NULL "
                            + "  AND t.task_completed = 0 AND t.pat_item_type = 'R'  "
                            + "  AND t.task_deleted IS NULL "
                            + "ORDER BY p.ncpdp_id, last_fill_date";
                // Values are bound by the names used in the SQL text: param_provider and
                // param_person.
                List<SmartParam> SmartParams = new List<SmartParam>();
                SmartParams.Add(new SmartParam("param_provider", Helper.ProviderId));
                SmartParams.Add(new SmartParam("param_person", this.Helper.PersonId));

                using (DatabaseClient db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable dtRegistration = new SmartDataTable(sql, db, SmartParams.ToArray()))
                    {
                        // Each result row becomes one list item. Its sub-items follow the column
                        // order declared in the designer: status icon, response details,
                        // medication, SIG, quantity, days supply, refills, substitutions, date
                        // written, last filled, note and pharmacy.
                        for (int i=0; i< dtRegistration.Count; i++)
                        {
                            String request_med = dtRegistration[i]["request_med"].GetString();
                            String sig = dtRegistration[i]["sig"].GetString();
                            String requested_amount = dtRegistration[i]["requested_amount"].GetString();
                            String days_supply = dtRegistration[i]["days_supply"].GetString();
                            String req_refill_qty = dtRegistration[i]["req_refill_qty"].GetString();
                            String substitutions = dtRegistration[i]["requested_med_substitutions"].GetString();
                            String written_date = dtRegistration[i]["written_date"].GetString();
                            String last_fill_date = dtRegistration[i]["last_fill_date"].GetString();
                            // The name column is p.name from the pharmacy subquery. This variable
                            // therefore holds the pharmacy name shown in the Pharmacy column.
                            String last_name = dtRegistration[i]["name"].GetString();
                            String notes = dtRegistration[i]["notes"].GetString();
                            String workflow_task_id = dtRegistration[i]["workflow_task_id"].GetString();
                            String ncpdp_id = dtRegistration[i]["requesting_ncpdp_id"].GetString();
                            String ndc_id = dtRegistration[i]["ndc_id"].GetString();
                            String DeaClass = dtRegistration[i]["dea_class"].GetString();
                            String RequestID = dtRegistration[i]["request_id"].GetString();
                            String dateWritten = dtRegistration[i]["written_date"].GetString();
                            String row_provider_id = dtRegistration[i]["provider_id"].GetString();

                            // The item text and the first sub-item start empty. They are the
                            // status icon cell and the response detail cell that
                            // UpdateDisplayedStatuses fills later.
                            ListViewItem i2 = lvwMedications.Items.Add("");
                            i2.SubItems.Add("");
                            i2.SubItems.Add(request_med);
                            i2.SubItems.Add(sig);
                            i2.SubItems.Add(requested_amount);
                            i2.SubItems.Add(days_supply);
                            i2.SubItems.Add(req_refill_qty);
                            i2.SubItems.Add(substitutions);
                            // DateString turns "20091028" into "10/28/2009". Any value that is not
                            // exactly eight characters after trimming leaves the cell empty.
                            i2.SubItems.Add(DateString(written_date));
                            i2.SubItems.Add(DateString(last_fill_date));
                            i2.SubItems.Add(notes);
                            i2.SubItems.Add(last_name);

                            // A missing or non-numeric DEA class counts as 0, which means not
                            // controlled for every check in this form.
                            int deaClassValue = 0;
                            if (!Int32.TryParse(DeaClass, out deaClassValue))
                                deaClassValue = 0;

                            // The ResponseInfo is filled in advance with the request's drug, SIG,
                            // quantity, days supply and substitutions. The approve and deny calls
                            // then only need to add the decision.
                            TagInfo tagInfo = new TagInfo(RequestID);
                            tagInfo.PharmacyNcpdp = ncpdp_id;
                            tagInfo.DrugNdc_id = ndc_id;
                            tagInfo.DeaClass = deaClassValue;
                            tagInfo.RequestID = RequestID;
                            tagInfo.ResponseInfo.TaskId = workflow_task_id;
                            tagInfo.ResponseInfo.SearchedMedName = request_med;
                            tagInfo.ResponseInfo.Sig = sig;
                            tagInfo.ResponseInfo.Quantity = requested_amount;
                            // The start date comes from ConvertMedDate on the written date, while
                            // the list column uses DateString on the same value.
                            tagInfo.ResponseInfo.StartDate = BaseDbHelper.ConvertMedDate(dateWritten).ToShortDateString();
                            tagInfo.ResponseInfo.ProviderId = row_provider_id;
                            // Any class above 0 marks the row as controlled here. The
                            // approve-choice rule in EvaluateControls, by contrast, counts only
                            // class 2.
                            tagInfo.ResponseInfo.IsControlledSubstance = (deaClassValue > 0);
                            tagInfo.ResponseInfo.Ndc = ndc_id;
                            tagInfo.ResponseInfo.DaysSupply = days_supply;
                            tagInfo.ResponseInfo.Substitutions = substitutions;
                            i2.Tag = tagInfo;
                        }
                    }
                }
                // Runs only after all rows are in place, because LoadPharmacyInfo chooses which
                // pharmacy to show from the loaded rows. LoadPersonInfo throws unless exactly one
                // person row matches, and that lands in the catch below.
                LoadPersonInfo();
                LoadPharmacyInfo();
                LoadProviderInfo();
            }
            catch (Exception ex)
            {
                // Any failure while querying or filling labels shows the error, clears any rows
                // already added and returns 0.
                MessageBox.Show("Medication renewal data could not be loaded.\r\n\r\nError:\r\n" + ex.Message, "Medication Renewal");
                lvwMedications.Items.Clear();
                return 0;
            }
            finally
            {
                lvwMedications.EndUpdate();
                this.Cursor = Cursors.Default;
            }
            return lvwMedications.Items.Count;
        }

        /// <summary>
        /// Looks the provider up by the CurrentEnv enterprise, practice and provider ids, not by
        /// the ids passed to LoadData. When the lookup returns null, the labels keep their
        /// placeholder text.
        /// </summary>
        private void LoadProviderInfo()
        {
            ProviderDbHelper Helper = new GalraNo.EMR.Data.Medication.ProviderDbHelper();
            ProviderData provider = Helper.GetProviderBasicInfo(CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.provider_id);
            if (provider != null)
            {
                this.lblProviderName.Text = provider.FullName;
                this.lblProviderAddress.Text = provider.AddressLine1 + " " + provider.AddressLine2;
                this.lblCityStateZip.Text = provider.City + ", " + provider.State + " " + provider.Zip;
                this.lblProviderPhone.Text = provider.PhoneFormatted;
                this.lblProviderDEA.Text = "DEA Number: " + provider.DeaNbr;
            }

        }

        /// <summary>
        /// Fills the patient block from the person row. The address, DOB and phone values go
        /// through the local formatters, which return "" for values too short to format.
        /// </summary>
        private void LoadPersonInfo()
        {
            String sql
                = "SELECT last_name, first_name, middle_name, address_line_1, city, state, sex, zip, date_of_birth,"
                + " home_phone, day_phone "
                + " FROM person"
                + " WHERE person_id = param_ID";
            using (DatabaseClient db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable dt = new SmartDataTable(sql, db, new SmartParam[] { new SmartParam("param_ID", Helper.PersonId) }))
                {
                    // Zero matches or more than one match throw. LoadData catches this, shows the
                    // message and clears the list.
                    if (dt.Count != 1) throw new Exception("Exactly one person record was not found.\r\nCount=" + dt.Count);
                    // Built as the last name, a comma, the first name with the middle name
                    // appended directly, then the sex from GetNGSexFormatted in parentheses.
                    this.lblPatientName.Text = dt[0]["last_name"].GetString()
                                                + ", " + dt[0]["first_name"].GetString() + dt[0]["middle_name"].GetString()
                                                + "(" + dt[0]["sex"].GetNGSexFormatted() + ")";
                    this.lblPatientAddressLine1.Text = dt[0]["address_line_1"].GetString();
                    this.lblPatientAddressLine2.Text = FormatCityStateZip(dt[0]["city"].GetString(), dt[0]["state"].GetString(), dt[0]["zip"].GetString());
                    this.lblPatientDOB.Text = FormatDate(dt[0]["date_of_birth"].GetString());
                    this.lblPatientPhone1.Text = FormatPhoneNumber(dt[0]["home_phone"].GetString(), "H");
                    this.lblPatientPhone2.Text = FormatPhoneNumber(dt[0]["day_phone"].GetString(), "W");
                }
            }
        }

        /// <summary>
        /// Used to determine whether a single ncpdp is selected in the listview;
        /// if a single ncpdp exists, its pharmacy information should be displayed.
        /// </summary>
        /// <returns>"" if multiple ncpdp values in the selected items, 
        /// whether selected or not, if no items are selected;
        /// the common ncpdp otherwise</returns>
        private string GetDesiredPharmacyNcpdp()
        {
            string ncpdp = "";

            // An empty list falls through and returns "", which LoadPharmacyInfo shows as multiple
            // pharmacies.
            if (lvwMedications.Items.Count > 0)
            {
                // When some rows are selected, only those are compared; otherwise every row is.
                // The method returns "" at the first NCPDP that differs from the first row's.
                if (lvwMedications.SelectedItems.Count > 0)
                {
                    ncpdp = ((TagInfo)lvwMedications.SelectedItems[0].Tag).PharmacyNcpdp;
                    for (int i = 1; i < lvwMedications.SelectedItems.Count; i++)
                    {
                        TagInfo tagInfo = (TagInfo)lvwMedications.SelectedItems[i].Tag;
                        if (tagInfo.PharmacyNcpdp != ncpdp)
                            return "";
                    }
                }
                else
                {
                    ncpdp = ((TagInfo)lvwMedications.Items[0].Tag).PharmacyNcpdp;
                    for (int i = 1; i < lvwMedications.Items.Count; i++)
                    {
                        TagInfo tagInfo = (TagInfo)lvwMedications.Items[i].Tag;
                        if (tagInfo.PharmacyNcpdp != ncpdp)
                            return "";
                    }
                }
            }
            return ncpdp;
        }

        /// <summary>
        /// Remembers the NCPDP whose details are on screen, so repeated selection changes within
        /// one pharmacy skip the lookup. It is cleared whenever the labels show a placeholder
        /// instead.
        /// </summary>
        private string m_LastDisplayedNcpdp = "";
        private string LastDisplayedNcpdp
        { get { return m_LastDisplayedNcpdp; } set { m_LastDisplayedNcpdp = value; } }

        /// <summary>
        /// Called once after loading and again on every selection change.
        /// </summary>
        private void LoadPharmacyInfo()
        {
            string ncpdp = GetDesiredPharmacyNcpdp();
            // Covers both mixed pharmacies and an empty list.
            if (ncpdp == "")
            {
                this.lblPharmacyName.Text = "(multiple pharmacies found)";
                this.lblPharmacyAddressLine1.Text = "";
                this.lblPharmacyAddressLine2.Text = "";
                this.lblPharmacyPhone1.Text = "";
                this.lblPharmacyPhone2.Text = "";
                LastDisplayedNcpdp = "";
                return;
            }
            if (ncpdp == LastDisplayedNcpdp)
                return; // prevent unnecessary ui flicker, etc, when the database lookup isn't needed

            // A null result means the NCPDP has no mapped system pharmacy. LastDisplayedNcpdp is
            // reset, so the lookup runs again on the next call.
            PharmacyData pharmacy = PharmacyDataDbHelper.Instance.GetMappedSystemPharmacyFromErxPharmacy(ncpdp);
            if (pharmacy == null)
            {
                this.lblPharmacyName.Text = "(unknown pharmacy)";
                this.lblPharmacyAddressLine1.Text = "";
                this.lblPharmacyAddressLine2.Text = "";
                this.lblPharmacyPhone1.Text = "";
                this.lblPharmacyPhone2.Text = "";
                LastDisplayedNcpdp = "";
                return;
            }

            this.lblPharmacyName.Text = pharmacy.PharmacyName;
            this.lblPharmacyAddressLine1.Text = pharmacy.AddressLine1;
            this.lblPharmacyAddressLine2.Text = FormatCityStateZip(pharmacy.City, pharmacy.State, pharmacy.Zip);
            // The location argument is empty, so pharmacy numbers appear without the (H) or (W)
            // tag used for the patient.
            this.lblPharmacyPhone1.Text = FormatPhoneNumber(pharmacy.Phone, "");
            this.lblPharmacyPhone2.Text = FormatPhoneNumber(pharmacy.AlternatePhone, "");
            LastDisplayedNcpdp = ncpdp;
        }

        /// <summary>
        /// Returns "" if any part is null. Otherwise city "A", state "B" and zip "12345" give "A, B
        /// 12345".
        /// </summary>
        private string FormatCityStateZip(string city, string state, string zip)
        {
            if (city == null || state == null || zip == null)
                return "";
            return city + ", " + state + " " + zip;
        }

        /// <summary>
        /// Returns "" if either part is null, otherwise "last, first".
        /// </summary>
        private string FormatName(string last, string first)
        {
            if (last == null || first == null)
                return "";
            return last + ", " + first;
        }

        /// <summary>
        /// Reads the first eight characters as CCYYMMDD and ignores the rest. "20091028" becomes
        /// "10/28/2009"; null or shorter input gives "".
        /// </summary>
        private string FormatDate(string date)
        {
            //1234 56 78
            //CCYYMMDD
            if (date == null || date.Length < 8)
                return "";
            return date.Substring(4, 2) + "/" + date.Substring(6, 2) + "/" + date.Substring(0, 4);
        }

        /// <summary>
        /// "1234567890" with "H" gives "(123) 456-7890 (H)". Only the first ten characters are
        /// used, and null or shorter input gives "".
        /// </summary>
        private string FormatPhoneNumber(string phone, string location)
        {
            //1234567890
            if (phone == null || phone.Length < 10)
                return "";
            string result = "(" + phone.Substring(0, 3) + ") " + phone.Substring(3, 3) + "-" + phone.Substring(6, 4);
            if (location != null && location != "")
                result += " (" + location + ")";
            return result;
        }

        //20091028
        private string DateString(string date)
        {
            // Unlike FormatDate, this trims first and needs exactly eight characters, so a value
            // of any other length shows blank. If Substring throws, the catch returns the trimmed
            // input.
            try
            {
                //1234 56 78
                //CCYYMMDD
                if (date == null) return "";
                date = date.Trim();
                if (date.Length != 8)
                    return "";
                String retValue;
                retValue = String.Format("{1}{0}{2}{0}{3}", "/",
                         date.Substring(4, 2),
                         date.Substring(6, 2),
                         date.Substring(0, 4));
                return retValue;
            }
            catch (Exception exc)
            {
                return date;
            }
        }

        /// <summary>
        /// Ten characters become "(123) 456-7890" and seven become "123-4567"; any other length
        /// returns "". A null phone makes Trim throw, and the catch then returns the null input.
        /// </summary>
        public string PhoneString(string phone)
        {
            try
            {
                phone = phone.Trim();
                String retValue = String.Empty;
                if (phone.Length == 10)
                {
                    retValue = String.Format("({0}) {1}-{2}",
                                              phone.Substring(0, 3),
                                              phone.Substring(3, 3),
                                              phone.Substring(6, 4));
                }
                else if (phone.Length == 7)
                {
                    retValue = String.Format("{0}-{1}",
                                              phone.Substring(0, 3),
                                              phone.Substring(3, 4));
                }

                return retValue;
            }
            catch (Exception exc)
            {
                return phone;
            }
        }

        /// <summary>
        /// Joins the parts with ", " and skips empty ones. A nine-digit zip is split as 01234-5678,
        /// and the phone is added after three spaces through PhoneString. If any argument is null,
        /// a Length check throws and only strAddress1 is returned.
        /// </summary>
        private string AddressString(
            String strAddress1, String strAddress2,
            String strCity, String strState, String strZip,
            String strPhone
            )
        {
            try
            {
                String retValue = String.Empty;

                // 9-digits
                // 01234-5678 Format
                if (strZip.Length == 9)
                {
                    retValue = String.Format("{0}-{1}", strZip.Substring(0, 5), strZip.Substring(5, 4));
                }
                else
                {
                    retValue = strZip;
                }

                String Address = String.Format("{0}{1}{2}{3}{4}{5}",
                                                strAddress1,
                                                strAddress2.Length > 0 ? ", " + strAddress2 : "",
                                                strCity.Length > 0 ? ", " + strCity : "",
                                                strState.Length > 0 ? ", " + strState : "",
                                                retValue.Length > 0 ? " " + retValue : "",
                                                strPhone.Length > 0 ? "   " + PhoneString(strPhone) : ""
                                                );

                return Address;
            }
            catch (Exception exc)
            {
                return strAddress1;
            }
        }
        #endregion Properties

        #region Handlers
        /// <summary>
        /// A selection change can change which pharmacy applies and which actions are allowed, so
        /// both are recomputed.
        /// </summary>
        private void lvwMedications_SelectedIndexChanged(object sender, EventArgs e)
        {
            LoadPharmacyInfo();
            EvaluateControls();
        }

        /// <summary>
        /// Also runs once from OnLoad. Order matters here, because the controlled-substance check
        /// at the end overrides the approve states set earlier.
        /// </summary>
        private void EvaluateControls()
        {
            // Only evaluate status if we have the correct permission to renew a medication
            bool bOperationAllowed = false;
            bOperationAllowed = (mbERxPermission && lvwMedications.SelectedItems.Count > 0);

            int iNumControlled = 0;
            // Counts selected rows whose DEA class is exactly 2. Any such row disables the
            // fixed-refill approve choices.
            foreach (ListViewItem lvItem in lvwMedications.SelectedItems)
            {
                if (((TagInfo)lvItem.Tag).DeaClass == 2)
                {
                    iNumControlled++;
                }
            }
            bool bAllRegularMed = (iNumControlled == 0);

            btnApprove.Enabled = (bOperationAllowed && mbAddMedication);
            mnuApprove.Enabled = (bOperationAllowed && mbAddMedication);
            mnuRightClickApprove.Enabled = (bOperationAllowed && mbAddMedication);

            // Count - 2 leaves the last two entries untouched. With seven approve options, items 0
            // to 4 (11, 5, 3, 2 and 1 refills) follow bAllRegularMed, while "1 fill with no
            // refills" and "Other..." stay enabled.
            for (int i = 0; i < mnuApprove.DropDownItems.Count - 2; i++)
            {
                mnuApprove.DropDownItems[i].Enabled = bAllRegularMed;
            }

            for (int i = 0; i < btnApprove.DropDownItems.Count - 2; i++)
            {
                btnApprove.DropDownItems[i].Enabled = bAllRegularMed;
            }

            for (int i = 0; i < mnuRightClickApprove.DropDownItems.Count - 2; i++)
            {
                mnuRightClickApprove.DropDownItems[i].Enabled = bAllRegularMed;
            }

            // Deny and reset need only the eRx permission and a selection. Approve, above, also
            // needs the add-medication right.
            btnDeny.Enabled = (bOperationAllowed);
            mnuDeny.Enabled = (bOperationAllowed);
            mnuRightClickDeny.Enabled = (bOperationAllowed);
            btnReset.Enabled = (bOperationAllowed);
            mnuReset.Enabled = (bOperationAllowed);
            mnuRightClickReset.Enabled = (bOperationAllowed);

            // Select all is disabled when every row is already selected. This includes an empty
            // list, where both counts are 0.
            bool bAll = (lvwMedications.SelectedItems.Count == lvwMedications.Items.Count);
            btnAll.Enabled = (!bAll);
            mnuAll.Enabled = (!bAll);

            bool bNone = (lvwMedications.SelectedItems.Count == 0);
            btnNone.Enabled = (!bNone);
            mnuNone.Enabled = (!bNone);

            // Details opens a single request, so it needs exactly one selected row.
            this.btnDetails.Enabled = (lvwMedications.SelectedItems.Count == 1);
            this.mnuDetails.Enabled = (lvwMedications.SelectedItems.Count == 1);

            //Show a message at the bottom of the screen if the user does not have 
            //permissions to approve the selected medication
            bool cantApproveControlled = lvwMedications.Items.OfType<ListViewItem>()
                                      .Any(l => l.Selected == true
                                             && ((TagInfo)l.Tag).ResponseInfo.IsControlledSubstance == true
                                             && (string.IsNullOrEmpty(CurrentEnv.assigned_provider_id)                                                
                                                || ((TagInfo)l.Tag).ResponseInfo.ProviderId.ToUpper()
 != CurrentEnv.assigned_provider_id.ToUpper()
                                                ||  (((TagInfo)l.Tag).ResponseInfo.ProviderId.ToUpper()
                                                                       ==CurrentEnv.assigned_provider_id.ToUpper()
                                                                       && CurrentEnv.provider_relationship.ToLower()!="self"))
                                         );
            // A selected controlled row blocks approval in any of three cases: no provider is
            // assigned to the user, the row's provider differs from the assigned one ignoring
            // case, or they match but the relationship is not "self". Deny and reset are not
            // affected.
            if(cantApproveControlled)
            {
                btnApprove.Enabled =false;
                mnuRightClickApprove.Enabled =false;
                mnuApprove.Enabled = false;
                tsslToolStripStatusLabel.Text="The selected medication is a controlled substance and is not prescribed by the provider linked to your user ID. Only the prescribing provider is allowed to approve this refill.";
            }
            else
            {
                // Clearing the text hides the red message once no blocking row is selected.
                tsslToolStripStatusLabel.Text =string.Empty;
            }


        }

        /// <summary>
        /// Setting Selected on each item raises SelectedIndexChanged, which refreshes the pharmacy
        /// and control states. These helpers therefore need no extra calls.
        /// </summary>
        private void UnselectAllItems()
        {
            foreach (ListViewItem lvItem in lvwMedications.Items)
            {
                lvItem.Selected = false;
            }
            lvwMedications.Refresh();
        }

        private void SelectAllItems()
        {
            foreach (ListViewItem lvItem in lvwMedications.Items)
            {
                lvItem.Selected = true;
            }
            lvwMedications.Refresh();
        }

        private void mnuNone_Click(object sender, EventArgs e)
        {
            UnselectAllItems();
        }

        private void mnuAll_Click(object sender, EventArgs e)
        {
            SelectAllItems();
        }

        private void btnAll_Click(object sender, EventArgs e)
        {
            SelectAllItems();
        }

        private void btnNone_Click(object sender, EventArgs e)
        {
            UnselectAllItems();
        }

        /// <summary>
        /// The argument is the total number of fills: 12 is one fill plus 11 refills, matching the
        /// caption built in OnLoad.
        /// </summary>
        private void HandleApprove_12(object sender, EventArgs e)
        {
            SetStatus_Approve(12);
        }
        private void HandleApprove_6(object sender, EventArgs e)
        {
            SetStatus_Approve(6);
        }
        private void HandleApprove_4(object sender, EventArgs e)
        {
            SetStatus_Approve(4);
        }
        private void HandleApprove_3(object sender, EventArgs e)
        {
            SetStatus_Approve(3);
        }
        private void HandleApprove_2(object sender, EventArgs e)
        {
            SetStatus_Approve(2);
        }
        private void HandleApprove_1(object sender, EventArgs e)
        {
            SetStatus_Approve(1);
        }
        /// <summary>
        /// -1 tells SetStatus_Approve to open the approval form for each selected row instead of
        /// using a fixed count.
        /// </summary>
        private void HandleApprove_Other(object sender, EventArgs e)
        {
            SetStatus_Approve(-1);
        }
        /// <summary>
        /// Each deny handler passes its own fixed reason. Only HandleDeny_Other opens a form to get
        /// the reason and the text.
        /// </summary>
        private void HandleDeny_PersonUnknown(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.PERSON_UNKNOWN);
        }

        private void HandleDeny_NeverPatient(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.NEVER_PATIENT);
        }

        private void HandleDeny_NoLongerPatient(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.NO_LONGER_PATIENT);
        }

        private void HandleDeny_RefillTooSoon(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.REFILLED_TOO_SOON);
        }
        private void HandleDeny_NotPrescribed(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.NOT_PRESCRIBED_HERE);
        }

        private void HandleDeny_PatientContactProvider(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.PATIENT_CONTACT_PROVIDER);
        }

        private void HandleDeny_NotAppropriate(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.CHANGE_NOT_APPROPRIATE);
        }

        private void HandleDeny_Other(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.OTHER);
        }

        private void HandleDeny_AleadyResponded(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Already_Responded);
        }

        private void HandleDeny_PriorAuth(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Prior_Auth_Required);
        }

        private void HandleDeny_NotAssociated(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Not_Associated_With_Care);
        }

        private void HandleDeny_NeedsAppointment(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Needs_Appointment);
        }

        private void HandleDeny_ChangeNotAppropriate(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.CHANGE_NOT_APPROPRIATE_DUE_TO_SIG);
        }

        private void HandleDeny_ReturnToStock(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Returned_To_Stock);
        }

        private void HandleDeny_PickedUpPartial(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Patient_Picked_Up_Partial);
        }

        private void HandleDeny_PickedUpPrescription(object sender, EventArgs e)
        {
            SetStatus_Deny(enumSureScriptsDenyReason.Patient_Picked_Up_Prescription);
        }

        /// <summary>
        /// Shared by the toolbar, Actions menu and right-click Reset. Statuses go back to none,
        /// which can disable OK again.
        /// </summary>
        private void HandleReset(object sender, EventArgs e)
        {
            foreach (ListViewItem lvItem in lvwMedications.SelectedItems)
            {
                TagInfo tagInfo = (TagInfo)lvItem.Tag;
                tagInfo.ResponseInfo.ResetStatus();
            }
            UpdateDisplayedStatuses();
            EvaluateOkButton();
        }

        /// <summary>
        /// Applies one decision to every selected row. Rows with a DEA class above 0 are skipped
        /// for counts above 1, so for a controlled drug only "no refills" (1) and "Other..." (-1)
        /// take effect. For -1, the approval form opens once per selected row, and a false result
        /// leaves that row unchanged.
        /// </summary>
        private void SetStatus_Approve(int refills)
        {
            foreach (ListViewItem lvItem in lvwMedications.SelectedItems)
            {
                TagInfo tagInfo = (TagInfo)lvItem.Tag;
                if (tagInfo.DeaClass > 0 && refills > 1)
                    continue; // do not allow dea drugs with refills > 1
                if (refills == -1)
                {
                    string note = "";
                    string refillQuantity = "";
                    if (Helper.ShowApprovalResponseForm(tagInfo.ResponseInfo.RequestID, ref note, ref refillQuantity))
                        tagInfo.ResponseInfo.SetApproved(note, refillQuantity);
                }
                else
                    tagInfo.ResponseInfo.SetApproved(refills);
            }
            // Redraws every row, not only the selected ones, then rechecks whether OK can be used.
            UpdateDisplayedStatuses();
            EvaluateOkButton();
        }

        /// <summary>
        /// OTHER opens the denial form for each row, where the user picks the reason and writes
        /// text. The reason returned by the form, not OTHER, is what gets stored; a false result
        /// leaves the row unchanged.
        /// </summary>
        private void SetStatus_Deny(enumSureScriptsDenyReason reason)
        {
            foreach (ListViewItem lvItem in lvwMedications.SelectedItems)
            {
                TagInfo tagInfo = (TagInfo)lvItem.Tag;
                if (reason == enumSureScriptsDenyReason.OTHER)
                {
                    enumSureScriptsDenyReason denyReason = enumSureScriptsDenyReason.OTHER;
                    string otherReason = "";
                    if (Helper.ShowDenialResponseForm(tagInfo.ResponseInfo.RequestID, ref denyReason, ref otherReason))
                        tagInfo.ResponseInfo.SetDenied(denyReason, otherReason);
                }
                else
                    tagInfo.ResponseInfo.SetDenied(reason);
            }
            UpdateDisplayedStatuses();
            EvaluateOkButton();
        }

        /// <summary>
        /// OK is enabled as soon as any row, selected or not, has a response. Rows without one are
        /// handled by the prompt in btnOK_Click.
        /// </summary>
        private void EvaluateOkButton()
        {
            foreach (ListViewItem lvItem in lvwMedications.Items)
            {
                TagInfo tagInfo = (TagInfo)lvItem.Tag;
                if (tagInfo.ResponseInfo.Status != enumPrescriptionStatus.None)
                {
                    btnOK.Enabled = true;
                    return;
                }
            }
            btnOK.Enabled = false;
        }

        /// <summary>
        /// Rebuilds every row's status icon and detail text from its ResponseInfo. The image keys
        /// "Approve" and "Deny" match the names set on imageList1 in the designer.
        /// </summary>
        private void UpdateDisplayedStatuses()
        {
            lvwMedications.BeginUpdate();
            // Saves the current cursor so the finally block restores it even if a row throws.
            Cursor wait = Cursor;
            Cursor = Cursors.WaitCursor;
            try
            {
                foreach (ListViewItem lvItem in lvwMedications.Items)
                {
                    TagInfo tagInfo = (TagInfo)lvItem.Tag;
                    switch (tagInfo.ResponseInfo.Status)
                    {
                        case enumPrescriptionStatus.Approved:
                            lvItem.ImageKey = "Approve";
                            lvItem.SubItems[1].Text = "";
                            // ApprovedRefills holds the total number of fills. A stored "6" shows
                            // as "1 fill with 5 refills" and "1" as "1 fill with no refills".
                            // Non-numeric values, zero and negative values are shown as stored.
                            string strRefills = tagInfo.ResponseInfo.ApprovedRefills.Trim();
                            try
                            {
                                int numRefills = int.Parse(strRefills);
                                if (numRefills > 0)
                                {
                                    int realNumRefills = numRefills - 1;
                                    if (realNumRefills <= 0)
                                        strRefills = "1 fill with no refills";
                                    else
                                        strRefills = "1 fill with " + realNumRefills.ToString() + " refill" + (realNumRefills > 1 ? "s" : "");
                                }
                            }
                            catch
                            {
                            }
                            lvItem.SubItems[1].Text = strRefills;
                            // An asterisk in front of the detail text shows that notes to the
                            // pharmacy were entered.
                            if (tagInfo.ResponseInfo.NotesToPharmacy != null
                                && tagInfo.ResponseInfo.NotesToPharmacy.Length > 0)
                            {
                                lvItem.SubItems[1].Text = "*" + lvItem.SubItems[1].Text;
                            }
                            break;
                        case enumPrescriptionStatus.Denied:
                            lvItem.ImageKey = "Deny";
                            lvItem.SubItems[1].Text = "";
                            // Every deny option is compared, so the caption shown is the last one
                            // whose reason matches. A reason with no matching option leaves the
                            // cell blank.
                            foreach (ResponseOption option in DenyOptions)
                            {
                                if (tagInfo.ResponseInfo.DenyReason == option.Reason)
                                    lvItem.SubItems[1].Text = option.Text.Replace("...", "");
                            }
                            if (tagInfo.ResponseInfo.NotesToPharmacy != null
                                && tagInfo.ResponseInfo.NotesToPharmacy.Length > 0)
                            {
                                lvItem.SubItems[1].Text = "*" + lvItem.SubItems[1].Text;
                            }
                            break;
                        // Reset rows lose both the icon and the text.
                        case enumPrescriptionStatus.None:
                            lvItem.ImageKey = "";
                            lvItem.SubItems[1].Text = "";
                            break;
                    }
                }
            }
            finally
            {
                lvwMedications.EndUpdate();
                Cursor = wait;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// If some rows have no response, the user can cancel here. Otherwise only rows that have a
        /// response and are not yet processed are sent, in a single RefillMultiple call.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            int countNone = 0;
            foreach (ListViewItem lvItem in lvwMedications.Items)
            {
                TagInfo tagInfo = (TagInfo)lvItem.Tag;
                if (tagInfo.ResponseInfo.Status == enumPrescriptionStatus.None)
                    countNone++;
            }
            if (countNone > 0)
            {
                string message = countNone.ToString() + " " + (countNone > 1 ? "items have" : "item has")
                                 + " no response. Proceed anyway?";
                if (MessageBox.Show(message, this.Text, MessageBoxButtons.YesNo) == DialogResult.No)
                    return;
            }

            List<ResponseInfo> responses = new List<ResponseInfo>(lvwMedications.Items.Count);
            foreach (ListViewItem lvItem in lvwMedications.Items)
            {
                ResponseInfo info = ((TagInfo)lvItem.Tag).ResponseInfo;
                if (!info.Processed && info.Status != enumPrescriptionStatus.None)
                    responses.Add(info);
            }

            Cursor oldWait = Cursor;
            Cursor = Cursors.WaitCursor;
            try
            {
                // The cursor is restored even if RefillMultiple throws, but the exception itself
                // is not caught here.
                Helper.RefillMultiple(true, responses.ToArray());
            }
            finally
            {
                Cursor = oldWait;
            }

            // Rows the helper marked Processed are collected afterward. If fewer came back
            // processed than were sent, those rows are removed and the form stays open with the
            // rest. For example, 3 sent and 2 processed leaves the third row for another try.
            List<ListViewItem> processed = new List<ListViewItem>();
            foreach (ListViewItem lvItem in lvwMedications.Items)
            {
                TagInfo tagInfo = (TagInfo)lvItem.Tag;
                if (tagInfo.ResponseInfo.Processed)
                    processed.Add(lvItem);
            }
            if (processed.Count < responses.Count)
            {
                foreach (ListViewItem lvItem in processed)
                {
                    lvwMedications.Items.Remove(lvItem);
                }
                return;
            }
            // Reached when every sent response is processed, which includes the case where the
            // sent list was empty.
            this.Close();
        }

        private void btnDetails_Click(object sender, EventArgs e)
        {
            ShowDetailsDialog();
        }

        private void mnuDetails_Click(object sender, EventArgs e)
        {
            ShowDetailsDialog();
        }

        /// <summary>
        /// Opens the request details form modally for the first selected row's task id. Any
        /// exception is shown as a message instead of being passed on.
        /// </summary>
        private void ShowDetailsDialog()
        {
            try
            {
                if (this.lvwMedications.SelectedItems.Count > 0)
                {
                    ListViewItem item = this.lvwMedications.SelectedItems[0];
                    if (item != null)
                    {
                        frmRefillRequestDetails frm = new frmRefillRequestDetails();
                        frm.TaskID = ((TagInfo)item.Tag).ResponseInfo.TaskId;
                        frm.ShowDialog();
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        #endregion Handlers
    }
}
