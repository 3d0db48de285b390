/*
 * Shows a split view: a list of online identities, sorted into groups with and without pending
 * appointment requests, and a grid of pending requests for the selected identity. OnLoad builds
 * the data model and list, then attaches the selection handler and selects the first item, which
 * fills the grid and starts a five-minute timer. Each tick re-fetches overviews, updates list
 * counts, drops grid rows no longer pending and appends new ones in italics. Handled-request
 * events strike rows, and double-clicking a row opens a request form queued with that row and all
 * rows below it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using GalraNo.NextMD.Appointments;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.UI.Properties;

namespace GalraNo.NextMD.UI
{
    partial class frmAppointmentRequestList : FormBase
    {
        #region Constructor

        public frmAppointmentRequestList()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        #endregion

        #region Event Overrides

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Keeps the designer text as a prefix, because PopulateGrid overwrites the label with
            // a name appended.
            m_PendingRequestsFor = m_lblPendingApptReqsFor.Text;
            m_colPriority.DefaultCellStyle.NullValue = null;
            m_Data = new AppointmentRequestListDataModel();
            m_Data.NxPracticeId = Session.CurrentPractice.Id;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                m_Data.FetchOverviewRecords(cdb);
            }

            // Runs while the handler is still detached, so its own selection of item 0 does not
            // fill the grid yet.
            PopulateListView();

            // Clears that selection and forces the field false so the setter sees a change and
            // attaches the handler exactly once; selecting item 0 below then fires it and fills
            // the grid.
            m_lvOnlineIds.SelectedItems.Clear();
            m_ListViewEventsEnabled = false;
            ListViewEventsEnabled = true;

            // With no items both controls are disabled and PopulateGrid never runs, so the refresh
            // timer is not started.
            if (m_lvOnlineIds.Items.Count > 0)
            {
                m_lvOnlineIds.Enabled = true;
                m_grdPendingApptReqs.Enabled = true;
                m_lvOnlineIds.Items[0].Selected = true;
            }
            else
            {
                m_lvOnlineIds.Enabled = false;
                m_grdPendingApptReqs.Enabled = false;
            }

            m_grdPendingApptReqs.CellDoubleClick += m_grdPendingApptReqs_CellDoubleClick;
            // Paired with the unsubscribe in OnClosing.
            NextMDEvents.AppointmentRequestHandled.Subscribe(AppointmentRequestHandled);
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            NextMDEvents.AppointmentRequestHandled.Unsubscribe(AppointmentRequestHandled);
            base.OnClosing(e);
        }

        #endregion

        #region Constants

        /// <summary>
        /// Names of the two list-view groups, looked up by name in m_lvOnlineIds.Groups.
        /// </summary>
        private const string LVGROUP_WITHOUT = "m_lvgProvidersWithout";
        private const string LVGROUP_WITH = "m_lvgProvidersWith";

        #endregion

        #region Fields

        private AppointmentRequestListDataModel m_Data;
        private bool m_ListViewEventsEnabled;
        private string m_PendingRequestsFor;

        /// <summary>
        /// Lets AddItemToGrid re-invoke itself on the grid's UI thread.
        /// </summary>
        private delegate void AddItemToGridDelegate(NextMDAppointmentRequest item, bool isRefreshItem);

        #endregion

        #region Event Handlers

        /// <summary>
        /// RowIndex -1 is the header row. The queue holds the clicked row and every row after it in
        /// grid order: double-clicking row 2 of 5 queues the ids of rows 2, 3 and 4.
        /// </summary>
        void m_grdPendingApptReqs_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex > -1)
            {
                var selectedRow = m_grdPendingApptReqs.Rows[e.RowIndex];
                var selectedRequest = (NextMDAppointmentRequest)selectedRow.Tag;
                var apptReqForm = (frmAppointmentRequest)CreateComponent(typeof(frmAppointmentRequest));
                apptReqForm.AppointmentQueue.Add(selectedRequest.Id);
                for (var i = e.RowIndex +1; i < m_grdPendingApptReqs.Rows.Count; i++)
                {
                    selectedRequest = (NextMDAppointmentRequest)m_grdPendingApptReqs.Rows[i].Tag;
                    apptReqForm.AppointmentQueue.Add(selectedRequest.Id);                
                }

                apptReqForm.Show();                   
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Sums Count over the group and labels it with the first record's name: counts 2 and 3
        /// under Smith give "Smith (5)". Needs a non-empty collection.
        /// </summary>
        String BuildItemText(NextMDApptReqOverviewCollection item)
        {
            var count = 0;
            foreach (var onlineIdRecord in item)
            {
                count += onlineIdRecord.Count;
            }
            return item[0].OnlineIdName + " (" + count + ")";
        }

        /// <summary>
        /// The text goes into SubItems[1] because column 0 is an empty row-header column; other
        /// code updates SubItems[1] for this reason. A zero total puts the item in the group
        /// without requests.
        /// </summary>
        void AddItemToList(NextMDApptReqOverviewCollection item)
        {
            ListViewItem newItem;
            var count = 0;
            newItem = new ListViewItem();
            foreach (var onlineIdRecord in item)
            {
                count += onlineIdRecord.Count;
            }

            newItem.SubItems.Add(BuildItemText(item));
            newItem.Tag = item;
            if (count == 0)
                newItem.Group = m_lvOnlineIds.Groups[LVGROUP_WITHOUT];
            else
                newItem.Group = m_lvOnlineIds.Groups[LVGROUP_WITH];

            m_lvOnlineIds.Items.Add(newItem);

        }

        /// <summary>
        /// The handler is detached while items are added so the list changes do not refresh the
        /// grid; the finally restores the previous state even if grouping throws.
        /// </summary>
        void PopulateListView()
        {
            var old = ListViewEventsEnabled;
            ListViewEventsEnabled = false;
            try
            {
                var groups = m_Data.GetGroupedOverviews();
                foreach (var kvp in groups)
                {
                    AddItemToList(kvp.Value);
                }
            }
            finally
            {
                ListViewEventsEnabled = old;
            }

            // Fires the selection handler only if events were enabled on entry.
            if (m_lvOnlineIds.Items.Count > 0)
                m_lvOnlineIds.Items[0].Selected = true;
        }

        void PopulateGrid()
        {
            // An empty name shows the any-provider wording after the prefix.
            if (string.IsNullOrEmpty(m_Data.CurrentOnlineIdentityName))
                m_lblPendingApptReqsFor.Text = m_PendingRequestsFor + " " + m_sAnyProvider.Value;
            else
                m_lblPendingApptReqsFor.Text = m_PendingRequestsFor + " " + m_Data.CurrentOnlineIdentityName;

            // The grid is cleared and rebuilt from a fresh query, so rows added in italics by the
            // timer lose that styling.
            m_grdPendingApptReqs.Rows.Clear();

            NextMDAppointmentRequestCollection pendingRequests;
            using (var cdb = new ClientDatabaseConnection())
            {
                pendingRequests = m_Data.GetPendingRequests(cdb);
            }
            foreach (var pendingRequest in pendingRequests)
            {
                AddItemToGrid(pendingRequest, false);
            }
            m_tmrAutoRefresh.Start();


        }

        #endregion

        #region Properties

        /// <summary>
        /// Adds or removes the handler only on a real change, so setting true twice never
        /// subscribes it twice.
        /// </summary>
        bool ListViewEventsEnabled 
        {
            get { return m_ListViewEventsEnabled; }
            set
            {
                if (value != m_ListViewEventsEnabled)
                {
                    if (value)
                        m_lvOnlineIds.SelectedIndexChanged += m_lvOnlineIds_SelectedIndexChanged;
                    else
                        m_lvOnlineIds.SelectedIndexChanged -= m_lvOnlineIds_SelectedIndexChanged;
                }
                m_ListViewEventsEnabled = value;
            }
        }

        #endregion

        #region Event Handlers

        /// <summary>
        /// Detaches itself while working so selection changes made here cannot recurse. With
        /// nothing selected the grid is rebuilt from the previous CurrentItems and name.
        /// </summary>
        void m_lvOnlineIds_SelectedIndexChanged(object sender, EventArgs e)
        {
            var old = ListViewEventsEnabled;
            ListViewEventsEnabled = false;

            try
            {
                if (m_lvOnlineIds.SelectedItems.Count > 0)
                {
                    var overviewRecordSet = (NextMDApptReqOverviewCollection)m_lvOnlineIds.SelectedItems[0].Tag;
                    m_Data.CurrentItems = overviewRecordSet;
                    m_Data.CurrentOnlineIdentityName = overviewRecordSet[0].OnlineIdName;
                }
                PopulateGrid();
            }
            finally
            {
                ListViewEventsEnabled = old;
            }
        }

        ListViewItem FindOverviewItemInList(NextMDApptReqOverviewCollection overviewItem)
        {

            // Matches on the first record's name ignoring case, unlike the case-sensitive keys
            // from GetGroupedOverviews.
            var key = overviewItem[0].OnlineIdName;
            foreach (ListViewItem item in m_lvOnlineIds.Items)
            {
                var old = ((NextMDApptReqOverviewCollection)item.Tag);
                if (string.Compare(old[0].OnlineIdName, key, StringComparison.InvariantCultureIgnoreCase) == 0)
                    return item;
            }
            return null;
        }

        NextMDAppointmentRequest FindItemInDataModel(ClientDatabaseConnection cdb, DataGridViewRow row)
        {
            var apptReq = (NextMDAppointmentRequest)row.Tag;
            // Runs the pending-request queries anew on each call, so the tick's removal loop
            // queries once per grid row.
            var model = m_Data.GetPendingRequests(cdb);
            foreach (var r in model)
            {
                if (r.Equals(apptReq))
                    return r;
            }
            return null;
        }

        DataGridViewRow FindApptReqInGrid(NextMDAppointmentRequest request)
        {
            // Rows is cast to the non-generic enumerable so foreach can yield DataGridViewRow
            // values.
            foreach (DataGridViewRow row in (System.Collections.IEnumerable)m_grdPendingApptReqs.Rows)
            {
                var xReq = (NextMDAppointmentRequest)row.Tag;
                if (xReq.Equals(request))
                    return row;
            }
            return null;
        }

        /// <summary>
        /// Order matters: re-fetch overviews, sync list labels, remove rows no longer pending, then
        /// add new requests. Existing list items keep their old Tag collections and group; only
        /// their text is updated.
        /// </summary>
        void m_tmrAutoRefresh_Tick(object sender, EventArgs e)
        {
            GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new ClientDatabaseConnection();
            try
            {
                m_Data.FetchOverviewRecords(cdb);
                    
                //Synchronize the overview list
                foreach (var recOverview in m_Data.GetGroupedOverviews())
                {
                    ListViewItem itemOverview = null;
                    itemOverview = FindOverviewItemInList(recOverview.Value);
                    if (itemOverview == null)
                    {
                        AddItemToList(recOverview.Value);                            
                    }
                    else
                    {
                        itemOverview.SubItems[1].Text = BuildItemText(recOverview.Value);
                    }

                }
                    
                //Take care of removing outdated entries.
                var i = 0;
                // The index advances only when a row is kept, because RemoveAt shifts later rows
                // down: with rows a, b, c and b gone, c moves to index 1 and is checked next.
                while (i < m_grdPendingApptReqs.Rows.Count)
                {
                    // This check uses the CurrentItems set by the last selection or tick, not the
                    // fresh overview records.
                    var foundItem = FindItemInDataModel(cdb, m_grdPendingApptReqs.Rows[i]);
                    if (foundItem == null)
                    {
                        m_grdPendingApptReqs.Rows.RemoveAt(i);
                        continue;
                    }
                    i++;
                }

                if (m_lvOnlineIds.SelectedItems.Count > 0)
                {
                    ListViewItem selectedItem = m_lvOnlineIds.SelectedItems[0];
                    NextMDApptReqOverviewCollection overviewRecordSet = (NextMDApptReqOverviewCollection)selectedItem.Tag;
                    // CurrentItems is reset from the selection before querying for requests to
                    // add.
                    m_Data.CurrentItems = overviewRecordSet;

                    //Add any new requests
                    foreach (var newApptReq in m_Data.GetPendingRequests(cdb))
                    {
                        var newRow = FindApptReqInGrid(newApptReq);
                        if (newRow == null)
                        {
                            // Rows added here are italicized and announced through NewApptRequest.
                            AddItemToGrid(newApptReq, true);
                            NextMDEvents.NewApptRequest.Raise(this, new AppointmentEventArgs(newApptReq.Id));                             
                        }
                    }
                }
            }
            finally
            {
                if (cdb != null)
                    cdb.Dispose();
            }
            
        }

        void AddItemToGrid(NextMDAppointmentRequest item, bool isRefreshItem)
        {
            // Called off the UI thread, it re-enters through Invoke with the same arguments and
            // stops.
            if (m_grdPendingApptReqs.InvokeRequired)
            {
                m_grdPendingApptReqs.Invoke(new AddItemToGridDelegate(AddItemToGrid), new object[] { item, isRefreshItem });
                return;
            }

            //Create a blank row and get the index
            var newRowIndex = m_grdPendingApptReqs.Rows.Add();
            //Set the row tag
            var row = m_grdPendingApptReqs.Rows[newRowIndex];
            row.Tag = item;  
            row.Cells[m_colPatientName.Index].Value = string.Format("{0}, {1}", item.PatientLastName, item.PatientFirstName);
            // Reasons longer than 100 characters are cut to their first 100.
            if (!string.IsNullOrEmpty(item.RequestedReason) && item.RequestedReason.Length > 100)
                row.Cells[m_colReason.Index].Value = item.RequestedReason.Substring(0, 100);
            else
                row.Cells[m_colReason.Index].Value = item.RequestedReason;
            if (item.RequestedWhen != null)
                row.Cells[m_colRequested.Index].Value = UtilityFunctions.GetLocalDateTime(item.RequestedWhen).Value.ToString();
            row.Cells[m_colRequestedProvider.Index].Value = item.RequestedOnlineIdName;
            // Only High and Low get text, read from resources named AppointmentPriorities_High or
            // AppointmentPriorities_Low; other priorities leave the cell empty.
            if (item.Priority == AppointmentPriorities.High || item.Priority == AppointmentPriorities.Low)
            {
                var priorityText = "AppointmentPriorities_" + item.Priority;
                row.Cells[m_colPriority.Index].Value = Resources.ResourceManager.GetString(priorityText);
            }
            if (isRefreshItem)
            {
                //italicize the row to signify it is new
                if (row.DefaultCellStyle != null && row.DefaultCellStyle.Font != null)
                {
                    row.DefaultCellStyle.Font = new Font(row.DefaultCellStyle.Font, FontStyle.Italic);
                }
                else
                {
                    row.DefaultCellStyle.Font = new Font(m_grdPendingApptReqs.Font, FontStyle.Italic);
                }
            }
        }

        void StrikeItemFromGrid(string itemId)
        {
            // Removes every row whose request Id matches ignoring case, with the same
            // index-only-on-keep loop as the timer.
            var i = 0;
            while (i < m_grdPendingApptReqs.Rows.Count)
            {
                var apR = (NextMDAppointmentRequest)m_grdPendingApptReqs.Rows[i].Tag;
                if (string.Equals(apR.Id, itemId, StringComparison.InvariantCultureIgnoreCase))
                {
                    m_grdPendingApptReqs.Rows.RemoveAt(i);
                    continue;
                }
                i++;
            }

            // Nothing more to update when no identity is selected.
            if (m_lvOnlineIds.SelectedItems.Count <= 0) return;
            var selectedItem = m_lvOnlineIds.SelectedItems[0];
            var overviewRecordSet = (NextMDApptReqOverviewCollection)selectedItem.Tag;
            // Rebuilds the label from the item's stored overview collection, and moves the item to
            // the group without requests once the grid is empty.
            selectedItem.SubItems[1].Text = BuildItemText(overviewRecordSet);
            if (m_grdPendingApptReqs.Rows.Count == 0)
            {
                selectedItem.Group = m_lvOnlineIds.Groups[LVGROUP_WITHOUT];
            }
        }


        /// <summary>
        /// Handler for AppointmentRequestHandled, subscribed in OnLoad and removed in OnClosing.
        /// </summary>
        void AppointmentRequestHandled(object sender, AppointmentEventArgs e)
        {
            StrikeItemFromGrid(e.AppointmentId);
        }

        #endregion
    }
}
