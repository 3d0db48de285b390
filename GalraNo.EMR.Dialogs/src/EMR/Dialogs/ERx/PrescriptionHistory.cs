/*
 * Shows a patient's prescription history pulled from outside services, one pharmacy benefit
 * manager (PBM) at a time, as pages of grid rows. Load starts a background thread that hands the
 * request to a SureScriptsWorker. The worker runs once per PBM key, or once for the PBM picked in
 * the combo box. Results come back through the public delegate fields wired in Load, whose
 * handlers fill the grid, status label, PBM selection and buttons. StopThread and ThreadFinished
 * share the two reset events, the thread reference and the PBM counter, so every new request must
 * first stop the previous one.
 */
#region References

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;

using GalraNo.Controls;
using GalraNo.Controls.Grids;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.EMR.Dialogs.Popups;

#endregion

namespace GalraNo.EMR.Dialogs.ERx
{
    public partial class PrescriptionHistory : System.Windows.Forms.Form
    {
        #region Members

        /// <summary>
        /// Set by StopThread to ask the worker to quit; reset before each new request so an old
        /// signal does not end the new run at once.
        /// </summary>
        private ManualResetEvent m_EventStopThread;
        /// <summary>
        /// Waited on by StopThread as the sign that the worker has quit; it is also reset before
        /// each request.
        /// </summary>
        private ManualResetEvent m_EventThreadStopped;
        /// <summary>
        /// Cleared by ThreadFinished, so each request creates a fresh Thread, because a Thread
        /// object cannot be started a second time.
        /// </summary>
        private Thread m_WorkerThread;
        /// <summary>
        /// Pages of grid rows, one array per page; this class only reads, clears and pages through
        /// it, and the grid shows m_GridViewDataList[m_nCurrentIndex].
        /// </summary>
        public List<NG_OLDataGridViewData[]> m_GridViewDataList;
        /// <summary>
        /// Zero-based page index; the title shows it plus one.
        /// </summary>
        private int m_nCurrentIndex;
        /// <summary>
        /// Message id from the last successful response; it is passed to the worker only when the
        /// worker is first built.
        /// </summary>
        private string m_ResponseIDFromSS;
        private SureScriptsRequestInputData m_SSRequestInputData;
        /// <summary>
        /// Built once in WorkerThreadFunction and reused by every later request.
        /// </summary>
        private SureScriptsWorker m_SSWorkerThread;
        private bool mbLanteToEnabled;
        private string m_PBMID;
        /// <summary>
        /// Maps PBM keys to display names; the combo lists the values, and requests send the
        /// upper-cased keys.
        /// </summary>
        private Dictionary<string, string> m_PBMList;
        /// <summary>
        /// Counts ThreadFinished calls since Load; the combo is re-enabled once this equals the
        /// number of PBMs.
        /// </summary>
        private int m_PBMCount;
        private readonly string _locationId;
        private readonly string _providerId;
        private readonly bool _reviewmode;
        /// <summary>
        /// Start and end colours of the vertical gradient drawn in OnPaintBackground.
        /// </summary>
        private Color m_BackgroundColor = Color.White;
        private Color m_ForegroundColor = Color.FromArgb(192, 211, 243);
        private readonly IntPtr _mfcParentHandle = IntPtr.Zero;

        /// <summary>
        /// Copied onto the worker at the start of every worker run, so a change applies from the
        /// next request.
        /// </summary>
        public bool LanteToEnabled
        {
            get { return mbLanteToEnabled; }
            set { mbLanteToEnabled = value; }
        }

        #endregion

        #region Construction

        /// <summary>
        /// Builds the form from prepared request data and IDs for the reconciliation dialog; only
        /// this constructor adds the interaction checkbox column, so the Interactions button stays
        /// disabled when the other constructor is used.
        /// </summary>
        public PrescriptionHistory(SureScriptsRequestInputData SSInputData, IntPtr hwndParent, string locationId, string providerId, bool bReadOnlyMode)
        {
            System.Diagnostics.Trace.WriteLine("PrescriptionHistory w/ SureScriptsRequestInputData");
            InitializeComponent();
            // Clears the sample row that InitializeComponent assigns to the grid.
            this.nG_OLDataGridView.Data = null;
            _mfcParentHandle = hwndParent;
            _providerId = providerId;
            _locationId = locationId;
            _reviewmode = bReadOnlyMode;

            // Columns 1, 3, 4 and 5 are set up below by position, so the grid's own columns and
            // the three added here must stay in this order.
            this.nG_OLDataGridView.DataGridView.Columns.Add("_Prescriber", "Prescriber");
            this.nG_OLDataGridView.DataGridView.Columns.Add("_Pharmacy", "Pharmacy");
            DataGridViewCheckBoxColumn checkColumn = new DataGridViewCheckBoxColumn();
            checkColumn.Name = "colCheckInteractions";
            checkColumn.HeaderText = "Check for Interactions";
            checkColumn.DataPropertyName = "None";
            checkColumn.ReadOnly = false;
            this.nG_OLDataGridView.DataGridView.Columns.Add(checkColumn);
            // Non-virtual and editable, so the checkbox cells can be ticked; the other text
            // columns are made read-only below.
            this.nG_OLDataGridView.DataGridView.VirtualMode = false;
            this.nG_OLDataGridView.DataGridView.ReadOnly = false;

            this.m_GridViewDataList = new List<NG_OLDataGridViewData[]>();
            this.m_SSRequestInputData = new SureScriptsRequestInputData();
            this.m_nCurrentIndex = 0;
            this.m_ResponseIDFromSS = "";
            // Replaces the empty object created two lines above; the caller's instance is used as
            // is.
            this.m_SSRequestInputData = SSInputData;

            this.nG_OLDataGridView.DataGridView.Columns[1].HeaderText = "Medication";
            this.nG_OLDataGridView.DataGridView.Columns[1].ReadOnly = true;
            this.nG_OLDataGridView.DataGridView.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.nG_OLDataGridView.DataGridView.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.nG_OLDataGridView.DataGridView.Columns[3].ReadOnly = true;
            this.nG_OLDataGridView.DataGridView.Columns[4].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.nG_OLDataGridView.DataGridView.Columns[4].ReadOnly = true;
            System.Diagnostics.Trace.WriteLine("~PrescriptionHistory SureScriptsRequestInputData");
            this.nG_OLDataGridView.DataGridView.Columns[5].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.mbLanteToEnabled = false;
        }

        /// <summary>
        /// Builds the request from separate prescriber and patient strings plus the gradient
        /// colours; location, provider and parent handle stay unset here, so the reconciliation
        /// dialog receives null IDs and a zero handle.
        /// </summary>
        public PrescriptionHistory(string PrescriberLastName, string PrescriberFirstName, string PrescriberSPI, string LastName, string FirstName, string Gender, string DOB, string Address1, string City, string State, string Zip, string PhoneNumber, Color Background, Color Foreground)
        {
            System.Diagnostics.Trace.WriteLine("PrescriptionHistory w/ string input");
            InitializeComponent();
            this.nG_OLDataGridView.Data = null;
            this.m_GridViewDataList = new List<NG_OLDataGridViewData[]>();
            this.m_SSRequestInputData = new SureScriptsRequestInputData();
            this.m_nCurrentIndex = 0;
            this.m_BackgroundColor = Background;
            this.m_ForegroundColor = Foreground;
            this.m_ResponseIDFromSS = "";

            this.m_SSRequestInputData.PrescriberFirstName = PrescriberFirstName;
            this.m_SSRequestInputData.PrescriberLastName = PrescriberLastName;
            this.m_SSRequestInputData.PatientFirstName = FirstName;
            this.m_SSRequestInputData.PatientLastName = LastName;
            this.m_SSRequestInputData.Gender = Gender;
            this.m_SSRequestInputData.DateOfBirth = DOB;
            this.m_SSRequestInputData.Street = Address1;
            this.m_SSRequestInputData.City = City;
            this.m_SSRequestInputData.State = State;
            this.m_SSRequestInputData.ZipCode = Zip;
            this.m_SSRequestInputData.PhoneNumber = PhoneNumber;
            this.m_SSRequestInputData.PrescriberSPI = PrescriberSPI;
            // The sender header of the request is the prescriber's SPI.
            this.m_SSRequestInputData.HeaderFrom = this.m_SSRequestInputData.PrescriberSPI;
            System.Diagnostics.Trace.WriteLine("~PrescriptionHistory w/ string input");
            this.mbLanteToEnabled = false;
        }

        /// <summary>
        /// Must be assigned before the form loads, because the first request loops over its keys;
        /// assigning it refills the combo.
        /// </summary>
        public Dictionary<string, string> PBMList
        {
            get { return m_PBMList; }
            set
            {
                m_PBMList = value;
                PopulatePBMList();
            }
        }

        /// <summary>
        /// Fills the combo with the PBM display names and preselects one without starting a
        /// request; the combo is always left disabled until a worker run finishes.
        /// </summary>
        private void PopulatePBMList()
        {
            if (m_PBMList != null && m_PBMList.Count > 0)
            {
                this.cboEligibilityList.Items.Clear();
                foreach (KeyValuePair<string, string> pbm in m_PBMList)
                {
                    this.cboEligibilityList.Items.Add(pbm.Value.ToString());
                }

                // Index 0 is chosen first, and any later "Retail" entry overrides it; for example,
                // "Mail", "Retail", "Specialty" selects 1.
                int selectedIndex = -1;
                for (int i = 0; i < this.cboEligibilityList.Items.Count; i++)
                {
                    if (this.cboEligibilityList.Items[i].ToString() == "Retail" || i == 0)
                    {
                        selectedIndex = i;
                    }
                }

                // The handler is detached while the index is set, because selecting a PBM would
                // otherwise clear the pages and start a new request.
                this.cboEligibilityList.SelectedIndexChanged -= new System.EventHandler(this.cboEligibilityList_SelectedIndexChanged);
                this.cboEligibilityList.SelectedIndex = selectedIndex;
                this.cboEligibilityList.SelectedIndexChanged += new System.EventHandler(this.cboEligibilityList_SelectedIndexChanged);
            }
            // Also disables the combo when the list is null or empty, leaving its old items in
            // place.
            this.cboEligibilityList.Enabled = false;
        }

        #endregion

        #region Form Event Handlers

        /// <summary>
        /// Wires the worker callbacks and starts the first request for all PBMs; a null m_PBMID
        /// means every key in m_PBMList is queried.
        /// </summary>
        private void PrescriptionHistory_Load(object sender, EventArgs e)
        {
            System.Diagnostics.Trace.WriteLine("PrescriptionHistory_Load");
            this.nG_OLDataGridView.DisplayAlternatingRowColors = true;
            this.nG_OLDataGridView.DataGridView.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(241, 245, 250);
            this.nG_OLDataGridView.AlternatingRowColor = Color.FromArgb(241, 245, 250);

            // These are multicast delegate fields, and += adds to whatever is already attached.
            OnSetSureScriptData += new DelegateSetData(SetData4NGOLView);
            OnSetStatus += new DelegateSetInfo(SetWorkerStatus);
            OnThreadFinished += new DelegateThreadFinished(ThreadFinished);
            OnSetPBM += new DelegateSetPBM(SetPBM);

            m_PBMID = null;
            m_PBMCount = 0;
            GetMedHistory();
            System.Diagnostics.Trace.WriteLine("~PrescriptionHistory_Load");
        }

        /// <summary>
        /// Restarts paging and asks again for the one PBM whose display name matches the selection;
        /// if no name matches, no request is made, but the pages are still cleared.
        /// </summary>
        private void cboEligibilityList_SelectedIndexChanged(object sender, EventArgs e)
        {
            m_nCurrentIndex = 0;
            m_GridViewDataList.Clear();
            string selectedPBM = this.cboEligibilityList.SelectedItem.ToString();
            foreach (KeyValuePair<string, string> pbm in m_PBMList)
            {
                if (pbm.Value.ToString() == selectedPBM)
                {
                    // Stored upper-cased, the same form WorkerThreadFunction sends when it loops
                    // over all keys.
                    m_PBMID = pbm.Key.ToUpper();
                    GetMedHistory();
                    return;
                }
            }
        }

        /// <summary>
        /// Stops any running request and shows a cancelling message before the form closes.
        /// </summary>
        private void _doneButton_Click(object sender, EventArgs e)
        {
            StopThread(true);
            Close();
        }

        /// <summary>
        /// Moves one page forward if there is one, then refreshes the buttons and the title; for
        /// example, with 3 pages at index 1 it shows page index 2, disables Next and sets
        /// "Prescription History 3 of 3".
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            if (m_nCurrentIndex < m_GridViewDataList.Count - 1)
            {
                this.nG_OLDataGridView.Data = m_GridViewDataList[++m_nCurrentIndex];
            }
            this.btnNext.Enabled = m_nCurrentIndex < m_GridViewDataList.Count - 1;
            this.btnPrevious.Enabled = m_nCurrentIndex != 0;
            // Recomputes the Interactions and Reconciliation buttons from the rows of the newly
            // shown page.
            this.EnableButtons();
            this.Text = string.Format("Prescription History {0} of {1}", (m_nCurrentIndex + 1), m_GridViewDataList.Count);
        }

        /// <summary>
        /// Moves one page back; it does nothing on the first page, so the index never goes below
        /// zero.
        /// </summary>
        private void btnPrevious_Click(object sender, EventArgs e)
        {
            if (m_nCurrentIndex <= 0)
            {
                return;
            }
            if (m_nCurrentIndex > 0)
            {
                this.nG_OLDataGridView.Data = m_GridViewDataList[--m_nCurrentIndex];
            }
            this.btnNext.Enabled = (m_nCurrentIndex + 1) != m_GridViewDataList.Count;
            this.btnPrevious.Enabled = m_nCurrentIndex != 0;
            this.EnableButtons();
            this.Text = string.Format("Prescription History {0} of {1}", (m_nCurrentIndex + 1), m_GridViewDataList.Count);
        }

        #endregion

        #region Delegate To Worker Thread For Updating Status

        public DelegateSetInfo OnSetStatus;

        /// <summary>
        /// Shows a status message from the worker. It touches controls, so it must run on the UI
        /// thread.
        /// </summary>
        private void SetWorkerStatus(string StatusString)
        {
            try
            {
                if (StatusString != String.Empty)
                {
                    // The message replaces the wait text only while no page is shown or the wait
                    // label is up, so a displayed page is not covered by a late status.
                    if ((nG_OLDataGridView.DataGridView.RowCount == 0) || (this.WaitMessageLabel.Visible))
                    {
                        this.btnNext.Enabled = false;
                        this.btnPrevious.Enabled = false;
                        this.cmdDUR.Enabled = false;
                        this.btnRecon.Enabled = false;
                        this.Text = "Prescription History 1 of 1";
                        this.WaitMessageLabel.Text = StatusString;
                    }
                }
                this.Cursor = System.Windows.Forms.Cursors.Default;
            }
            catch (System.Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "SetWorkerStatus");
            }
        }

        #endregion

        #region delegate to worker thread to update data

        public DelegateSetData OnSetSureScriptData;

        /// <summary>
        /// Handles a finished response from the worker. On success it shows the first page already
        /// in m_GridViewDataList; on failure it drops all pages, shows the status text and stops
        /// the thread.
        /// </summary>
        private void SetData4NGOLView(NG_OLDataGridViewData[] Data, bool bSuccessfulResponse, string StatusString, string MessageIDFromSS, string PBMName)
        {
            try
            {
                // A non-null name moves the combo to the PBM that answered, through SetPBM.
                if (PBMName != null)
                {
                    SetPBM(PBMName);
                }
                System.Diagnostics.Trace.WriteLine(string.Format("SetData4NGOLView {0} {1} {2}", bSuccessfulResponse.ToString(), StatusString, MessageIDFromSS));

                if (m_GridViewDataList == null)
                {
                    System.Diagnostics.Trace.Write("GridViewDataList is empty...");
                    throw new Exception("m_GridViewDataList is not set!");
                }

                if (bSuccessfulResponse)
                {
                    int i = 0;
                    System.Diagnostics.Trace.WriteLine("SetData4NGOLView: Data added to grid view " + i.ToString());

                    // With an empty list the grid stays cleared, but the wait label is still
                    // hidden below.
                    if (m_GridViewDataList.Count > 0)
                    {
                        m_nCurrentIndex = i;
                        nG_OLDataGridView.Data = m_GridViewDataList[i];
                    }

                    System.Diagnostics.Trace.WriteLine("Gridview Data set from the m_GridViewDataList");

                    this.WaitMessageLabel.Visible = false;
                    this.Cursor = System.Windows.Forms.Cursors.Default;
                    // The first page is shown, so Next is needed only when there are two or more
                    // pages.
                    this.btnNext.Enabled = (this.m_GridViewDataList.Count > 1) ? true : false;
                    this.btnPrevious.Enabled = (this.m_nCurrentIndex >= 1);
                    this.EnableButtons();

                    // Kept for the next time a SureScriptsWorker is constructed.
                    m_ResponseIDFromSS = MessageIDFromSS;
                    this.Text = string.Format("Prescription History {0} of {1}", (this.m_nCurrentIndex + 1), this.m_GridViewDataList.Count);
                }
                else
                {
                    if (this.m_GridViewDataList != null)
                    {
                        // All pages are dropped on any failure, including pages from PBMs that
                        // answered earlier.
                        this.m_GridViewDataList.Clear();
                    }

                    // The wait label stays visible from the request start, so this text is what
                    // the user sees.
                    if (StatusString != String.Empty)
                    {
                        this.WaitMessageLabel.Text = StatusString;
                    }

                    this.Cursor = System.Windows.Forms.Cursors.Default;
                    // False keeps the failure text instead of replacing it with the cancelling
                    // message.
                    this.StopThread(false);
                    System.Diagnostics.Trace.Write("Failure response received..." + this.m_GridViewDataList.Count);
                }

                System.Diagnostics.Trace.WriteLine("~SetData4NGOLView");
            }
            catch (System.Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "SetData4NGOLView");
            }
        }

        #endregion

        #region Delegate To Worker Thread For Setting PBM

        public DelegateSetPBM OnSetPBM;

        /// <summary>
        /// Moves the combo to the PBM named in a response, given either as a display name or as a
        /// key. The text is lower-cased first, and ContainsValue compares strings exactly, so a
        /// display name matches only if it is stored in lower case.
        /// </summary>
        private void SetPBM(string PBMID)
        {
            try
            {
                PBMID = PBMID.ToLower();
                string PBM = string.Empty;
                if (!this.m_PBMList.ContainsValue(PBMID))
                {
                    if (!this.m_PBMList.ContainsKey(PBMID))
                    {
                        Trace.WriteLine("Response Object contained PBM Key that is unknown to this Patient.");
                        return;
                    }
                    // A key match is turned into its display name before it is shown.
                    PBM = this.m_PBMList[PBMID].ToString();
                }
                else
                {
                    PBM = PBMID;
                }
                if (PBM != String.Empty)
                {
                    // Detached so that changing the displayed entry does not clear the pages and
                    // start another request.
                    this.cboEligibilityList.SelectedIndexChanged -= new System.EventHandler(this.cboEligibilityList_SelectedIndexChanged);
                    this.cboEligibilityList.SelectedText = PBM;
                    this.cboEligibilityList.Text = PBM;
                    this.cboEligibilityList.SelectedIndexChanged += new System.EventHandler(this.cboEligibilityList_SelectedIndexChanged);
                }
            }
            catch (System.Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "SetPBM");
            }
        }
        #endregion

        #region Delegate to Worker Thread to updated threadfinished

        public DelegateThreadFinished OnThreadFinished;

        /// <summary>
        /// Called once per finished worker run and also from every StopThread. It re-enables the
        /// combo once a single PBM was asked for, or once the calls equal the number of PBMs; for
        /// example, with 2 PBMs and m_PBMID null, the second call enables it.
        /// </summary>
        private void ThreadFinished()
        {
            this.Cursor = System.Windows.Forms.Cursors.Default;
            Trace.WriteLine("Worker thread Finished....");

            m_PBMCount++;
            if (this.m_PBMID != null || m_PBMCount == this.m_PBMList.Count)
            {
                this.cboEligibilityList.Enabled = true;
            }
            // Clearing the reference makes RequestDataFromWebService build a new Thread next time.
            m_WorkerThread = null;
        }

        #endregion


        #region Request data from SureScripts

        /// <summary>
        /// Any exception from starting the request is caught here and ignored.
        /// </summary>
        private void GetMedHistory()
        {
            try
            {
                this.cboEligibilityList.Enabled = false;
                RequestDataFromWebService();
            }
            catch (System.Exception)
            {
                // do nothing here
            }
        }

        /// <summary>
        /// Resets the view to its waiting state and starts a new worker thread. Any previous thread
        /// is stopped first, and through ThreadFinished that also clears m_WorkerThread, so a fresh
        /// Thread is created below.
        /// </summary>
        private void RequestDataFromWebService()
        {
            try
            {
                Trace.WriteLine("RequestDataFromWebService");
                this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
                if (m_WorkerThread != null)
                {
                    Trace.WriteLine(DateTime.Now.ToString() + ": Trying to stop previous worker thread " + m_WorkerThread.ManagedThreadId.ToString());
                    this.StopThread(false);
                }
                this.nG_OLDataGridView.Data = null;
                this.WaitMessageLabel.Visible = true;

                btnNext.Enabled = false;
                btnPrevious.Enabled = false;
                cmdDUR.Enabled = false;
                btnRecon.Enabled = false;

                // initialize the worker thread as needed
                if (m_EventStopThread == null)
                {
                    m_EventStopThread = new ManualResetEvent(false);
                }

                if (m_EventThreadStopped == null)
                {
                    m_EventThreadStopped = new ManualResetEvent(false);
                }

                // Both events are reset so a signal left from the previous run neither stops the
                // new worker nor reports it stopped.
                this.m_EventStopThread.Reset();
                this.m_EventThreadStopped.Reset();

                if (m_WorkerThread == null)
                {
                    m_WorkerThread = new Thread(WorkerThreadFunction);
                }

                m_WorkerThread.Name = "ePrescribing Worker Thread...";
                m_WorkerThread.Start();
                Trace.WriteLine("~RequestDataFromWebService");
            }
            catch (System.Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "RequestDataFromWebService");
            }
        }

        /// <summary>
        /// Asks the worker to quit and waits for it for up to about 5 seconds, 50 polls of 100 ms
        /// each, while pumping UI messages. It then always calls ThreadFinished, which counts one
        /// more finished run and clears the thread reference.
        /// </summary>
        private void StopThread(bool DisplayStatus)
        {
            try
            {
                Trace.WriteLine(DateTime.Now.ToString() + ": StopThread");
                if (DisplayStatus)
                {
                    WaitMessageLabel.Visible = true;
                    WaitMessageLabel.Text = "Cancelling Current Request...";
                }

                if (this.m_WorkerThread != null)
                {
                    if (m_WorkerThread.IsAlive)
                    {
                        this.m_EventStopThread.Set();
                        int i = 0;

                        while (m_WorkerThread.IsAlive)
                        {
                            // Returns true as soon as the worker signals m_EventThreadStopped,
                            // which ends the wait early.
                            if (WaitHandle.WaitAll(new ManualResetEvent[] { m_EventThreadStopped }, 100, true))
                            {
                                break;
                            }

                            // Pumps the message queue so UI work queued during the wait can run;
                            // if ThreadFinished runs in that time and clears the thread, the loop
                            // ends.
                            Application.DoEvents();
                            if (m_WorkerThread == null)
                            {
                                break;
                            }

                            i++;
                            if (i >= 50)
                            {
                                // After 50 polls the method gives up, and the thread is treated as
                                // finished anyway.
                                Trace.WriteLine(DateTime.Now.ToString() + ": Failed to stop worker thread... :(");
                                break;
                            }
                        }
                    }
                }
                ThreadFinished();
                Trace.WriteLine(DateTime.Now.ToString() + "~StopThread");
            }
            catch (System.Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "StopThread");
            }
        }

        /// <summary>
        /// Runs on the background thread. It builds the worker once with both events, this form,
        /// the last response id and the request data, then runs one GetMedHistory per PBM key in
        /// turn, or only the selected PBM.
        /// </summary>
        private void WorkerThreadFunction()
        {
            try
            {
                System.Diagnostics.Trace.WriteLine("WorkerThreadFunction");
                if (this.m_SSWorkerThread == null)
                {
                    this.m_SSWorkerThread = new SureScriptsWorker(this.m_EventStopThread, this.m_EventThreadStopped,
                                                                          this, this.m_ResponseIDFromSS, this.m_SSRequestInputData);
                }
                // Copied on every run so changes to LanteToEnabled made between requests apply.
                this.m_SSWorkerThread.LanteToEnabled = this.mbLanteToEnabled;
                if (m_PBMID == null)
                {
                    foreach (string PBMID in this.m_PBMList.Keys)
                    {
                        this.m_SSWorkerThread.GetMedHistory(PBMID.ToUpper());
                    }
                }
                else
                {
                    this.m_SSWorkerThread.GetMedHistory(this.m_PBMID);
                }
                System.Diagnostics.Trace.WriteLine("~WorkerThreadFunction");
            }
            catch (Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "WorkerThreadFunction");
            }
        }

        /// <summary>
        /// Opens the interaction check once for each ticked row, using the product code of the
        /// dispensed medication kept in the row's Tag.
        /// </summary>
        private void cmdDUR_Click(object sender, EventArgs e)
        {
            try
            {
                IDrugInteraction drugInteraction = new DrugIneractionImpl();
                foreach (DataGridViewRow row in this.nG_OLDataGridView.DataGridView.Rows)
                {
                    DataGridViewCheckBoxCell checkCell = (DataGridViewCheckBoxCell)row.Cells["colCheckInteractions"];
                    // EnableDUR sets a bool on every row, so the cast relies on EnableButtons
                    // having run for the rows shown.
                    bool isChecked = (bool)checkCell.Value;
                    if (isChecked)
                    {
                        DispensedMedication dispensedMedication = (DispensedMedication)((NG_OLDataGridViewData)row.DataBoundItem).Tag;
                        drugInteraction.ShowMedHistoryInteractions(dispensedMedication.DrugCoded.ProductCode);
                    }
                }
            }
            catch (System.Exception exp)
            {
                GalraNo.Erx.Utility.CatchHandler(exp, "cmdDUR_Click");
            }
        }

        /// <summary>
        /// Sorting rebuilds the row order, so the checkbox state and buttons are recomputed.
        /// </summary>
        private void nG_OLDataGridView_Sorted(object sender, EventArgs e)
        {
            EnableButtons();
        }

        private void EnableButtons()
        {
            EnableDUR();
            EnableRecon();
        }

        private void EnableRecon()
        {
            // Reconciliation is offered only when the current page has rows.
            this.btnRecon.Enabled = this.nG_OLDataGridView.DataGridView.RowCount > 0;
        }

        /// <summary>
        /// Ticks and unlocks the checkbox only for rows whose Tag holds a DispensedMedication, and
        /// enables Interactions if at least one row does. Every call re-ticks all medication rows,
        /// so a page change or sort undoes any unticking.
        /// </summary>
        private void EnableDUR()
        {
            bool enableDUR = false;
            // The string-input constructor never adds this column, so the button stays off for
            // forms built that way.
            if (!this.nG_OLDataGridView.DataGridView.Columns.Contains("colCheckInteractions"))
            {
                this.cmdDUR.Enabled = false;
                return;
            }
            foreach (DataGridViewRow row in this.nG_OLDataGridView.DataGridView.Rows)
            {
                DataGridViewCheckBoxCell checkCell = (DataGridViewCheckBoxCell)row.Cells["colCheckInteractions"];
                DispensedMedication dispensedMedication = (DispensedMedication)((NG_OLDataGridViewData)row.DataBoundItem).Tag;
                bool hasMedication = dispensedMedication != null;
                checkCell.Value = hasMedication;
                // Rows without a medication are left unticked and locked.
                checkCell.ReadOnly = !hasMedication;
                if (!enableDUR && hasMedication)
                {
                    enableDUR = true;
                }
            }
            this.cmdDUR.Enabled = enableDUR;
        }

        /// <summary>
        /// Opens the modal reconciliation dialog for medications, using the patient, enterprise,
        /// practice and user IDs from the request data, plus the location, provider, parent handle
        /// and review mode passed to the constructor.
        /// </summary>
        private void btnRecon_Click(object sender, EventArgs e)
        {
            ClinicalInformationRecon crec = new ClinicalInformationRecon(_mfcParentHandle, DisplayEnum.Medications, m_SSRequestInputData.PatientID, m_SSRequestInputData.EnterpriseID, m_SSRequestInputData.PracticeID, _locationId, _providerId, m_SSRequestInputData.UserID, _reviewmode);
            crec.ShowDialog();
        }
        #endregion
    }
}
