using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Models;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI.Plugins;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// A grid of patients' enrollment requests: the enrollment inbox model (EnrollmentRequestsInbox) fills it
    /// by the Include flags and the inbox type; a double click opens the selected request.
    /// </summary>
    public class ocxEnrollmentRequestGrid : ocxUserControlBase, IInboxPresenter
    {
        private DataGridView m_grdRequests;
        private EnrollmentRequestsInbox m_Model;
        private List<IEnrollmentRequest> m_Requests = new List<IEnrollmentRequest>();

        public event OpenSelected OnItemOpened;
        public event InboxPluginBaseRefreshEvent OnDataRefresh;

        public ocxEnrollmentRequestGrid()
        {
            m_grdRequests = new DataGridView();
            m_grdRequests.Name = "m_grdRequests";
            m_grdRequests.Dock = DockStyle.Fill;
            m_grdRequests.ReadOnly = true;
            m_grdRequests.AllowUserToAddRows = false;
            m_grdRequests.AllowUserToDeleteRows = false;
            m_grdRequests.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            m_grdRequests.AutoGenerateColumns = true;
            m_grdRequests.CellDoubleClick += delegate(object sender, DataGridViewCellEventArgs e) { if (e.RowIndex >= 0) OpenSelectedItem(); };
            Controls.Add(m_grdRequests);
        }

        public InboxType InboxType { get; set; }
        public bool IncludeNewAndPendingItems { get; set; }
        public bool IncludeDeletedItems { get; set; }
        public bool IncludeRejectedItems { get; set; }
        public bool IncludeAcceptedItems { get; set; }
        public bool IncludeForwardedItems { get; set; }

        public Font AwaitingPatientActionFont { get; set; }
        public Font AwaitingPracticeActionFont { get; set; }
        public Font BookedFont { get; set; }
        public Font CanceledFont { get; set; }
        public Font PendingFont { get; set; }
        public Font RestrictedItemsFont { get; set; }

        /// <summary>The requests the model lists.</summary>
        public IEnumerable<IEnrollmentRequest> Requests
        {
            set
            {
                m_Requests = value == null ? new List<IEnrollmentRequest>() : value.ToList();
                m_grdRequests.DataSource = null;
                m_grdRequests.DataSource = m_Requests;
            }
        }

        public IEnumerable<IEnrollmentRequest> SelectedItems
        {
            get
            {
                List<IEnrollmentRequest> selected = new List<IEnrollmentRequest>();
                foreach (DataGridViewRow row in m_grdRequests.SelectedRows)
                    if (row.Index >= 0 && row.Index < m_Requests.Count)
                        selected.Add(m_Requests[row.Index]);
                return selected;
            }
        }

        /// <summary>The unread requests listed.</summary>
        public int UnreadItemsCount
        {
            get { return m_Requests.Count(r => !r.IsReviewed); }
        }

        public void SetSelection(int[] indexes)
        {
            m_grdRequests.ClearSelection();
            foreach (int index in indexes)
                if (index >= 0 && index < m_grdRequests.Rows.Count)
                    m_grdRequests.Rows[index].Selected = true;
        }

        public void PopulateInitially()
        {
            RefreshData();
        }

        /// <summary>Fetches the requests again (the model is made on the first call).</summary>
        public void RefreshData()
        {
            if (m_Model == null)
            {
                NextMDSessionGlobals session = Session;
                m_Model = new EnrollmentRequestsInbox(this, ref session);
            }
            else
                m_Model.RefreshItems();
            if (OnDataRefresh != null)
                OnDataRefresh();
        }

        public IEnrollmentRequest GetSelectedItem()
        {
            return SelectedItems.FirstOrDefault();
        }

        public void OpenSelectedItem()
        {
            IEnrollmentRequest item = GetSelectedItem();
            if (item != null && OnItemOpened != null)
                OnItemOpened(item);
        }

        public void DeleteSelectedItems()
        {
            if (m_Model != null)
                m_Model.DeleteSelectedItems();
        }

        public void SaveGridSettings(int forUserId)
        {
            try
            {
                this.SaveGridControlSettings(m_grdRequests, forUserId, this.Name, m_grdRequests.Name);
            }
            catch
            {
            }
        }

        public void RecallGridSettings(int forUserId)
        {
            try
            {
                this.RecallGridControlSettings(m_grdRequests, forUserId, this.Name, m_grdRequests.Name);
            }
            catch
            {
            }
        }
    }
}
