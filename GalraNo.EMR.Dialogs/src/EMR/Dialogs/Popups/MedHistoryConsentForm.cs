/*
 * Drives the medication history consent dialog. A person's consent history is either loaded or
 * handed in, and its first entry becomes the current consent; with no history, a not-requested
 * consent expiring in three years is built instead. Load shows that consent read-only until the
 * user picks a status. The status combo, the expiry date picker and the amount-plus-unit pair are
 * kept in step by handlers that detach all four sync handlers while they write to the other
 * controls, so one edit never bounces back. Accept copies status, memo and expiry into the current
 * consent and saves it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using GalraNo.EMR.Dialogs.Properties;
using GalraNo.Controls.Grids;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.Popups
{
    public partial class MedHistoryConsentForm : Form, IDisposable
    {
        #region Private Method data
        private string      m_EnterpriseID = string.Empty;
        private string      m_PracticeID = string.Empty;
        private string      m_PersonID = string.Empty;
        private string      m_UserID = string.Empty;
        /// <summary>
        /// The consent that Load displays and Accept saves, set by SetNGOLD_DataSource; Load
        /// dereferences it, so it must be set before the form is shown.
        /// </summary>
        private MedHistoryConsent   m_CurrentConsent = null;
        private ConsentStatus       m_ConsentStatus = null;
        /// <summary>
        /// Consent history whose element 0 is treated as the current consent; element order comes
        /// from the loader or from SetParentData's caller.
        /// </summary>
        private List<MedHistoryConsent> m_ConsentHistoryList = null;
        /// <summary>
        /// Collapsed form height captured in Load; btnHistory_Click compares against it to decide
        /// whether to expand or collapse.
        /// </summary>
        private int         m_FormHeight = 0;
        /// <summary>
        /// Default expiry span in years, used for a new consent and whenever a granted status is
        /// picked.
        /// </summary>
        private int m_ConstDefaultYears = 3;
        /// <summary>
        /// Values match the order Load adds "Years", "Months", "Days" to cboUOM, so a unit is
        /// compared directly with cboUOM.SelectedIndex.
        /// </summary>
        private enum DateUOM { Year,Month, Day};
        #endregion

        #region Constructors
        /// <summary cref="MedHistoryConsentForm.MedHistoryConsentForm">
        /// Constructors
        /// </summary>
        public MedHistoryConsentForm()
        {
            // With this constructor no consent exists yet, so SetParentData has to run before the
            // form loads.
            InitializeComponent();
        }

        public MedHistoryConsentForm(string EnterpriseID,string PracticeID,string PersonID,string UserID)
        {
            try
            {
                InitializeComponent();

                m_EnterpriseID = EnterpriseID;
                m_PersonID = PersonID;
                m_PracticeID = PracticeID;
                m_UserID = UserID;

                // get the consent list
                MedHistoryConsentLoader consentLoader = new MedHistoryConsentLoader();
                // The history button is enabled only when this returns a non-empty list.
                m_ConsentHistoryList = consentLoader.GetAllListByPersonID(m_PersonID, m_EnterpriseID, m_PracticeID);

                // disable the show history button, if list is empty
                this.btnHistory.Enabled = (m_ConsentHistoryList != null && m_ConsentHistoryList.Count > 0);

                // Create the objects and broad cast the bindings
                SetNGOLD_DataSource();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("MedHistoryConsentForm Ex: " + ex.ToString());
                // The exception is traced and then passed to the caller, so a failed load means no
                // form is created.
                throw ex;
            }
        }

        // <summary>
        // destructor
        // </summary>
        ~MedHistoryConsentForm()
        {
            // Finalizer path: runs Form's Dispose(false), which skips releasing managed
            // components.
            Dispose(false);
        }

        /// <summary>
        /// Releases the designer components through Dispose(true) and suppresses the finalizer,
        /// since cleanup has already run.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary cref="MedHistoryConsentForm.SetParentData">
        /// To set paretn grid data
        /// </summary>
        public void SetParentData(List<MedHistoryConsent> ConsentHistoryList,string EnterpriseID,
                                string PracticeID, string PersonID, string UserID)
        {
            // Same setup as the loading constructor, but with a list supplied by the caller;
            // unlike that constructor, failures here are only traced, not rethrown.
            try
            {
                m_EnterpriseID = EnterpriseID;
                m_PersonID = PersonID;
                m_PracticeID = PracticeID;
                m_UserID = UserID;

                // Set the datat member before calling the private method
                m_ConsentHistoryList = ConsentHistoryList;

                // disable the show history button, if list is empty
                this.btnHistory.Enabled = (m_ConsentHistoryList != null && m_ConsentHistoryList.Count > 0);

                // Create the objects and broad cast the bindings
                SetNGOLD_DataSource();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("SetParentData Ex: " + ex.ToString());
            }
        }

        // <summary>
        // To create/Set the datasource from the present data
        // </summary>
        private void SetNGOLD_DataSource()
        {
            try
            {
                // With no history a fresh consent is built: not requested, empty memo, created and
                // modified by the current user, expiring three years from today.
                if (m_ConsentHistoryList == null || m_ConsentHistoryList.Count == 0)
                {
                    // create new 
                    m_CurrentConsent = new MedHistoryConsent();
                    m_CurrentConsent.EnterpriseID = m_EnterpriseID;
                    m_CurrentConsent.PracticeID = m_PracticeID;
                    m_CurrentConsent.PersonID = m_PersonID;
                    // m_UserID must hold a number; any other text throws, and the exception is
                    // only traced below.
                    m_CurrentConsent.ModifiedBy = Convert.ToInt32(m_UserID);
                    m_CurrentConsent.CreatedBy = m_CurrentConsent.ModifiedBy;
                    m_CurrentConsent.Memo = "";
                    m_CurrentConsent.Status = ConsentStatus.eConsentStatus.CONSENT_NOT_REQUESTED;
                    m_CurrentConsent.Expiry = System.DateTime.Today.AddYears(this.m_ConstDefaultYears);
                }
                else
                {
                    // The first history entry becomes the consent that is shown and later saved
                    // again by Accept.
                    m_CurrentConsent = m_ConsentHistoryList[0];
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("SetNGOLD_DataSource Ex: " + ex.ToString());
            }
        }


        // <summary>
        // To set the correspondinf expiry date based on the expiry string and utomation of expiry
        // </summary>
        private void SetExpiryDate()
        {
            System.Diagnostics.Trace.WriteLine("SetExpiryDate...");

            // Stays 0 when the text is empty or not a number, which skips the whole update below.
            Int32 intExpiry = 0;
            try
            {
                intExpiry = Convert.ToInt32(this.txtExpiresInDays.Text);
            }
            catch(Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("cboStatusString_SelectedIndexChanged:Convert.ToInt32 Ex: " + ex.ToString());
            }
            
            // if we have a valid number
            if (intExpiry > 0 )
            {
                try
                {
                    // the largest span the date picker can still show
                    TimeSpan maxSpan = this.dtExpiryDate.MaxDate.Subtract(System.DateTime.Today);

                    // A SelectedIndex of -1 (no unit) matches no case, so the date is left as it
                    // is.
                    switch(cboUOM.SelectedIndex)
                    {
                        case (int)DateUOM.Year:
                            // Checks the span against the picker's MaxDate before setting Value.
                            // Months divide by 31, so the month limit errs on the low side; for
                            // example, 3 in Years gives today plus 3 years.
                            if (intExpiry < maxSpan.TotalDays / 365d)
                            {
                                this.dtExpiryDate.Value = System.DateTime.Today.AddYears(intExpiry);
                            }
                            else
                            {
                                MessageBox.Show("Please check the expiration date.", "Invalid Date Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            break;

                        case (int)DateUOM.Month:
                            if (intExpiry < maxSpan.TotalDays / 31d)
                            {
                                this.dtExpiryDate.Value = System.DateTime.Today.AddMonths(intExpiry);
                            }
                            else
                            {
                                MessageBox.Show("Please check the expiration date.", "Invalid Date Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            break;

                        case (int)DateUOM.Day:
                            if (intExpiry < maxSpan.TotalDays)
                            {
                                this.dtExpiryDate.Value = System.DateTime.Today.AddDays(intExpiry);
                            }
                            else
                            {
                                MessageBox.Show("Please check the expiration date.", "Invalid Date Entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }

                            break;
                    }
                }
                catch(Exception)
                {
                    // Reached if setting the picker value itself throws.
                    MessageBox.Show("Invalid Date Entered.", "Please check your input data.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // <summary>
        // To  show the expiration duration based on the selected UOM and specific date
        // </summary>
        private void RecalculateExpiryDate()
        {
            System.Diagnostics.Trace.WriteLine("RecalculateExpiryDate...");
            try
            {
                // An expiry of today or earlier has no positive span, so the amount and unit are
                // cleared rather than shown as zero or negative.
                if (this.dtExpiryDate.Value <= System.DateTime.Today)
                {
                    this.txtExpiresInDays.Text = "";
                    this.cboUOM.SelectedIndex = -1;
                    return;
                }

                TimeSpan dateDiff =  this.dtExpiryDate.Value - System.DateTime.Today ;

                bool addedYears = false;
                // if 365 or more number of days
                if (dateDiff.Days >= 365)
                {
                    // A year count is shown only when the days are an exact multiple of 365. For
                    // example, 730 days shows as 2 Years, while 400 days, or a 3-year span of 1096
                    // days that crosses a leap day, shows in Days; Months is never chosen here.
                    double numDaysRemaining = dateDiff.Days % 365;
                    if (numDaysRemaining>0) // then has some day remaining
                    {
                        this.txtExpiresInDays.Text = dateDiff.Days.ToString();
                        this.cboUOM.SelectedIndex = (int)DateUOM.Day;
                    }
                    else
                    {
                        int numYears = dateDiff.Days/365;
                        this.cboUOM.SelectedIndex = (int)DateUOM.Year;
                        this.txtExpiresInDays.Text = numYears.ToString();
                        addedYears = true;
                    }
                }

                // Covers both spans under 365 days and spans with leftover days; both are shown as
                // a day count.
                if (!addedYears)
                {
                    this.txtExpiresInDays.Text = dateDiff.Days.ToString();
                    this.cboUOM.SelectedIndex = (int)DateUOM.Day;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("RecalculateExpiryDate Ex: " + ex.ToString());
            }
        }
        #endregion

        #region Public Properties
        private GalraNo.Controls.Grids.NG_OLDataGridViewData[] ConsentHistory
        {
            get
            {
                GalraNo.Controls.Grids.NG_OLDataGridViewData[] retArray = null;
                try
                {
                    // Creates one grid row for each history entry, with Tag holding the entry's
                    // list index so a row can be traced back to it.
                    Int32 totalHistoryItems     = (m_ConsentHistoryList == null ? 0: m_ConsentHistoryList.Count);
                    retArray            = new GalraNo.Controls.Grids.NG_OLDataGridViewData[totalHistoryItems];
                    // The grid is cleared first, so it stays empty if building the rows fails.
                    nG_OLDataGridViewConsentHistory.Data = null;
                    Int32       Counter = 0;
                    PairedSimpleDBValueLoader objIDNameList = new PairedSimpleDBValueLoader();

                    List<PairedSimpleDBValue> arrIDNameList = new List<PairedSimpleDBValue>();
                    // For more than 100 entries, all active users are fetched in one query up
                    // front. Otherwise the name cache starts empty and fills one user at a time
                    // below.
                    if (totalHistoryItems > 100)
                    {
                        arrIDNameList = objIDNameList.GetValueList("user_id", "first_name + ' ' + last_name AS Name", "user_mstr",
                                                        "DELETE_IND = 'N' AND user_id > 0 ORDER BY user_id",
                                                        false, false);
                    }
                    for (int i = 0; i < totalHistoryItems; i++)
                    {
                        GalraNo.Controls.Grids.NG_OLDataGridViewData    item = new GalraNo.Controls.Grids.NG_OLDataGridViewData();

                        Int32   iCount          = 0;
                        string  userName        = string.Empty;
                        string  strSimpleValue  = string.Empty;

                        // speed up the name get operation
                        for (iCount = 0; iCount < arrIDNameList.Count; iCount++)
                        {
                            if (Convert.ToInt32(arrIDNameList[iCount].Key) == m_ConsentHistoryList[i].CreatedBy)
                            {
                                strSimpleValue = arrIDNameList[iCount].SimpleValue.ToString();
                                userName = strSimpleValue;
                                break;
                            }
                        }

                        // if user name is not found, use the old expensive mechanism
                        if (userName == string.Empty)
                        {
                            // A creator not yet in the cache costs one query, and the result is
                            // added to the cache. For example, five entries by two users cost two
                            // queries.
                            PairedSimpleDBValue localSimpleValue
                                                = objIDNameList.GetValue ("user_id", "first_name + ' ' + last_name AS Name", "user_mstr",
                                                        "user_id = " + m_ConsentHistoryList[i].CreatedBy);

                            arrIDNameList.Add(localSimpleValue);
                            strSimpleValue  = localSimpleValue.SimpleValue.ToString();
                            userName = strSimpleValue;
                        }

                        string  sDateTime   = string.Format("On {0} by {1}", m_ConsentHistoryList[i].CreatedWhen.ToShortDateString(), userName);
                        string  sTitle      = m_ConsentHistoryList[i].Summary;
                        if (sTitle == null || sTitle.Length==0)
                        {
                            sTitle = m_ConsentHistoryList[i].ToString();
                        }

                        item.Title          = sTitle; 
                        item.Description    = m_ConsentHistoryList[i].Memo;
                        item.Description2   = sDateTime;

                        // DateTime.MinValue marks "no expiry", so such rows keep the item's
                        // default date.
                        if (m_ConsentHistoryList[i].Expiry > DateTime.MinValue)
                        {
                            item.DateTime       = m_ConsentHistoryList[i].Expiry; // "Date Column Header";
                        }
                        
                        
                        item.Tag            = i.ToString();
                        
                        retArray[Counter++] = item;
                    }

                    // The property fills the grid itself and also returns the array, which Load
                    // assigns to the grid again.
                    nG_OLDataGridViewConsentHistory.Data = retArray;
                }
                catch (Exception ex)
                {
                    System.Diagnostics.Trace.WriteLine("ConsentHistory get Ex: " + ex.ToString());
                    // Returns null on failure, which leaves the grid empty.
                    retArray = null;
                }
                return retArray;
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Removes the four sync handlers so that code writing to these controls does not set off
        /// the other handlers. Removing a handler that is not attached does nothing, so the first
        /// call leaves TextChanged as it is.
        /// </summary>
        private void DisableEventHandlers()
        {
            try
            {
                System.Diagnostics.Trace.WriteLine("Disabling event handler...");
                this.txtExpiresInDays.TextChanged -= OnExpirationDurationValueChanged;
                this.cboUOM.SelectedIndexChanged -= cboUOM_SelectedIndexChanged;
                this.dtExpiryDate.ValueChanged -= dtExpiryDate_ValueChanged;
                this.cboStatusString.SelectedIndexChanged -= cboStatusString_SelectedIndexChanged;

            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("DisableEventHandlers Ex: " + ex.ToString());
            }
        }

        /// <summary>
        /// Must be paired with exactly one DisableEventHandlers call. The designer attaches three
        /// of these handlers once, so an unpaired call would attach them twice or leave them
        /// detached.
        /// </summary>
        private void EnableEventHandlers()
        {
            try
            {
                System.Diagnostics.Trace.WriteLine("Enabling event handler...");
                this.txtExpiresInDays.TextChanged += OnExpirationDurationValueChanged;
                this.cboUOM.SelectedIndexChanged += cboUOM_SelectedIndexChanged;
                this.dtExpiryDate.ValueChanged += dtExpiryDate_ValueChanged;
                this.cboStatusString.SelectedIndexChanged += cboStatusString_SelectedIndexChanged;
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("EnableEventHandlers Ex: " + ex.ToString());
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                // Maps the combo index straight onto eConsentStatus, which relies on Load filling
                // the combo from StatusStringList in enum order.
                this.m_CurrentConsent.Reset((ConsentStatus.eConsentStatus) this.cboStatusString.SelectedIndex);

                m_CurrentConsent.Memo = this.txtMemo.Text.Trim();
                // An unchecked or disabled date picker saves DateTime.MinValue, the same "no
                // expiry" marker that Load and ConsentHistory test for.
                if (this.dtExpiryDate.Checked && this.dtExpiryDate.Enabled)
                {
                    m_CurrentConsent.Expiry = this.dtExpiryDate.Value;
                }
                else
                {
                    m_CurrentConsent.Expiry = DateTime.MinValue;
                }

                // The saved record is attributed to the current user both as creator and as
                // modifier.
                this.m_CurrentConsent.CreatedBy = Convert.ToInt32(this.m_UserID);
                this.m_CurrentConsent.ModifiedBy = Convert.ToInt32(this.m_UserID);

                /* save in the database */
                this.m_CurrentConsent.Save();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("MedHistoryConsentForm btnOK_Click Ex: " + ex.ToString());
                // The button's DialogResult of OK would close the dialog; resetting it to None
                // keeps the form open so the user can retry after the error.
                this.DialogResult = DialogResult.None;
                MessageBox.Show(ex.Message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
        }

        private void btnHistory_Click(object sender, EventArgs e)
        {
            try
            {
                // Expanding sets height 435 and stretches the grid from its top (Y 190, below the
                // collapsed 180-pixel client area) down to 10 pixels above the panel bottom.
                if (this.Height <= this.m_FormHeight)
                {
                    this.Height = 435;
                    this.btnHistory.Text = "Hide History";
                    this.nG_OLDataGridViewConsentHistory.Height = this.gradientPanel1.Height - this.nG_OLDataGridViewConsentHistory.Location.Y - 10;
                    this.btnHistory.Image = Resources.collapse;
                }
                else
                {
                    this.Height = this.m_FormHeight;
                    this.btnHistory.Text = "Show History";
                    this.btnHistory.Image = Resources.expand;
                }
                this.Invalidate();
                this.Refresh();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("btnHistory_Click Ex: " + ex.ToString());
            }
        }

        private void MedHistoryConsentForm_Load(object sender, EventArgs e)
        {
            try
            {
                m_ConsentStatus = new ConsentStatus();

                // Handlers stay detached while the controls are filled, so setting SelectedIndex
                // and Value below does not reset the memo or the expiry.
                DisableEventHandlers();

                // Recorded before any expansion, this is the collapsed height used by the history
                // toggle.
                this.m_FormHeight = this.Height;
                this.cboStatusString.Items.Clear();
                this.cboStatusString.Items.AddRange(this.m_ConsentStatus.StatusStringList);
                // Because the change handler is detached here, Accept stays disabled (as set in
                // the designer) until the user picks a status.
                this.cboStatusString.SelectedIndex = (Int32)this.m_CurrentConsent.Status;

                this.cboUOM.Items.Clear();
                this.cboUOM.Items.Add("Years");
                this.cboUOM.Items.Add("Months");
                this.cboUOM.Items.Add("Days");

                if (this.m_CurrentConsent == null)
                {
                    this.txtExpiresInDays.Text = this.m_ConstDefaultYears.ToString();
                    this.cboUOM.SelectedIndex = (int)DateUOM.Year;
                }
                else
                {
                    // If an expiry is set, show it, otherwise leave the date unchecked
                    if (this.m_CurrentConsent.Expiry > DateTime.MinValue)
                    {
                        this.dtExpiryDate.Value = this.m_CurrentConsent.Expiry;
                        RecalculateExpiryDate();
                    }
                    else
                    {
                        this.dtExpiryDate.Checked = false;
                    }
                    this.txtMemo.Text = this.m_CurrentConsent.Memo;
                    // The loaded consent is shown read-only; cboStatusString_SelectedIndexChanged
                    // re-enables these fields according to the new status.
                    this.txtMemo.Enabled = false;
                    this.txtExpiresInDays.Enabled = false;
                    this.dtExpiryDate.Enabled = false;
                    this.cboUOM.Enabled = false;
                }
                

                // The ConsentHistory getter rebuilds all rows each time it is read, including the
                // user-name lookups.
                this.nG_OLDataGridViewConsentHistory.Data = this.ConsentHistory;
                this.nG_OLDataGridViewConsentHistory.Refresh();

                this.lblCurrentStatus.Text = string.Format("Status: {0}", this.m_CurrentConsent.ToString());

                EnableEventHandlers();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("MedHistoryConsentForm_Load Ex: " + ex.ToString());
                MessageBox.Show(ex.Message, ex.TargetSite.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }

        private void OnFormClosed(object sender, FormClosedEventArgs e)
        {
        }

        private void cboStatusString_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Detached so that the writes below to the date, unit and amount do not recompute
                // one another in a loop.
                DisableEventHandlers();

                if (this.cboStatusString.SelectedIndex == (int)ConsentStatus.eConsentStatus.CONSENT_NOT_REQUESTED)
                {
                    this.btnOK.Enabled = false;
                }
                else
                {
                    this.btnOK.Enabled = true;
                }

                // ConsentStatus decides from the chosen status whether an expiry applies; only a
                // granted status enables the expiry controls.
                this.m_ConsentStatus.CurrentStatus = (ConsentStatus.eConsentStatus)this.cboStatusString.SelectedIndex;
                bool isConsentGranted = this.m_ConsentStatus.IsConsentGranted;
                if (isConsentGranted == false)
                {
                    this.dtExpiryDate.Checked   = false;
                    this.txtExpiresInDays.Text  = "";
                }
                else
                {
                    // A granted status always resets the expiry to the three-year default and
                    // drops any earlier entry; the unit, date and amount are all set together.
                    this.dtExpiryDate.Checked   = true;
                    this.cboUOM.SelectedIndex = (int)DateUOM.Year;
                    this.dtExpiryDate.Value     = System.DateTime.Today.AddYears(this.m_ConstDefaultYears);
                    this.txtExpiresInDays.Text  = this.m_ConstDefaultYears.ToString();
                }
                
                // For a status that is not granted, the expiry controls are disabled and the
                // picker is unchecked, so Accept saves no expiry.
                this.dtExpiryDate.Enabled   = isConsentGranted;
                this.txtExpiresInDays.Enabled = isConsentGranted;
                this.cboUOM.Enabled = isConsentGranted;

                // The memo is cleared on every status change and can be edited for every status
                // except not requested.
                this.txtMemo.Text = "";
                if (this.cboStatusString.SelectedIndex == (int)ConsentStatus.eConsentStatus.CONSENT_NOT_REQUESTED)
                {
                    this.txtMemo.Enabled = false;
                }
                else
                {
                    this.txtMemo.Enabled = true;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("cboStatusString_SelectedIndexChanged Ex: " + ex.ToString());
            }
            finally
            {
                // Runs even after an exception, keeping the handlers paired with the call at the
                // start.
                EnableEventHandlers();
            }
        }

        private void dtExpiryDate_ValueChanged(object sender, EventArgs e)
        {
            System.Diagnostics.Trace.WriteLine("dtExpiryDate value changed");

            DisableEventHandlers();
            
            // Turns the newly picked date into an amount and unit; handlers are detached so the
            // amount's TextChanged does not set the date again.
            RecalculateExpiryDate();
            
            EnableEventHandlers();
        }

        private void OnExpirationDurationValueChanged(object sender, EventArgs e)
        {

            // An empty amount is ignored, so clearing the field changes no date and shows no
            // warning.
            if (this.txtExpiresInDays.Text == string.Empty)
                return;

            System.Diagnostics.Trace.WriteLine("txtExpiresInDays.txt changed");
            DisableEventHandlers();

            SetExpiryDate();

            EnableEventHandlers();
        }



        private void cboUOM_SelectedIndexChanged(object sender, EventArgs e)
        {
            DisableEventHandlers();
            // Applies the same amount in the new unit; for example, "3" switched from Years to
            // Months gives today plus 3 months.
            SetExpiryDate();
            EnableEventHandlers();
        }

        private void nG_OLDataGridViewConsentHistory_ItemDoubleClickedEvent(object sender, NG_OLDataGridViewData item)
        {
            try 
            {
                if ( item != null)
                {
                    // Shows the row's status summary, memo and "On date by user" line, one per
                    // line.
                    string message = string.Format("{0}\r\n{1}\r\n{2}", item.Title, item.Description, item.Description2);
                    MessageBox.Show (message, this.Text,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.None,
                                    MessageBoxDefaultButton.Button1);
                }
                else throw new Exception ("item parameter is NULL");
            }
            catch(Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("nG_OLDataGridViewConsentHistory_ItemDoubleClickedEvent: " + ex.ToString());
                MessageBox.Show(ex.Message, ex.TargetSite.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
        }
        #endregion
    }
}
