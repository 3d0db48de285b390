using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.UI.Plugins;
using GalraNo.NextMD;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
    /// <summary>
    /// A grid of patients' appointment requests: one row a request (priority, received, patient, reason,
    /// status), its Tag the request; a double click reports the selected requests.
    /// </summary>
    public class ocxApptRequestGrid : ocxUserControlBase
    {
        private GaldaRelAppointmentRequestCollection m_Data;
        private DataGridView m_Grid;
        private DataGridViewTextBoxColumn m_colUnread;
        private DataGridViewTextBoxColumn m_colReceived;
        private DataGridViewTextBoxColumn m_colPatient;
        private DataGridViewTextBoxColumn m_colProvider;
        private DataGridViewTextBoxColumn m_colReason;
        private DataGridViewTextBoxColumn m_colStatus;

        public event ApptRequestGridEventHandler ItemsDoubleClick;
        public event InboxPluginBaseRefreshEvent OnDataRefresh;

        public ocxApptRequestGrid()
        {
            m_Grid = new DataGridView();
            m_Grid.Name = "m_Grid";
            m_Grid.Dock = DockStyle.Fill;
            m_Grid.ReadOnly = true;
            m_Grid.AllowUserToAddRows = false;
            m_Grid.AllowUserToDeleteRows = false;
            m_Grid.RowHeadersVisible = false;
            m_Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            m_colUnread = Column("m_colUnread", string.Empty);
            m_colReceived = Column("m_colReceived", "Received");
            m_colPatient = Column("m_colPatient", "Patient");
            m_colProvider = Column("m_colProvider", "Provider");
            m_colReason = Column("m_colReason", "Reason");
            m_colStatus = Column("m_colStatus", "Status");
            m_Grid.CellDoubleClick += m_Grid_CellDoubleClick;
            m_Grid.SelectionChanged += delegate(object sender, EventArgs e) { FireOnInboxSelected(); };
            Controls.Add(m_Grid);
        }

        private DataGridViewTextBoxColumn Column(string name, string header)
        {
            DataGridViewTextBoxColumn column = new DataGridViewTextBoxColumn();
            column.Name = name;
            column.HeaderText = header;
            m_Grid.Columns.Add(column);
            return column;
        }

        public Font AwaitingPatientActionFont { get; set; }
        public Font AwaitingPracticeActionFont { get; set; }
        public Font BookedFont { get; set; }
        public Font CanceledFont { get; set; }
        public Font PendingFont { get; set; }

        public bool HideProviderField
        {
            get { return !m_colProvider.Visible; }
            set { m_colProvider.Visible = !value; }
        }

        public bool HideUnreadIconField
        {
            get { return !m_colUnread.Visible; }
            set { m_colUnread.Visible = !value; }
        }

        /// <summary>The requests shown; setting it fills the grid again.</summary>
        public GaldaRelAppointmentRequestCollection Data
        {
            get { return m_Data; }
            set
            {
                m_Data = value;
                RefreshData();
            }
        }

        /// <summary>The requests still pending (not yet read by the practice).</summary>
        public int NumberUnreadItems
        {
            get
            {
                int count = 0;
                if (m_Data != null)
                    foreach (GaldaRelAppointmentRequest request in m_Data)
                        if (request.Status == AppointmentStatuses.Pending)
                            count++;
                return count;
            }
        }

        public void RefreshData()
        {
            m_Grid.Rows.Clear();
            if (m_Data != null)
            {
                foreach (GaldaRelAppointmentRequest request in m_Data)
                {
                    int index = m_Grid.Rows.Add();
                    DataGridViewRow row = m_Grid.Rows[index];
                    row.Tag = request;
                    row.Cells[m_colUnread.Index].Value = request.Status == AppointmentStatuses.Pending ? "*" : string.Empty;
                    row.Cells[m_colReceived.Index].Value = request.ReceivedWhen.HasValue ? request.ReceivedWhen.Value.ToString() : string.Empty;
                    row.Cells[m_colPatient.Index].Value = request.PatientId;
                    row.Cells[m_colReason.Index].Value = request.RequestText;
                    row.Cells[m_colStatus.Index].Value = request.Status.ToString();
                    Font font = request.Status == AppointmentStatuses.Pending ? PendingFont : null;
                    if (font != null)
                        row.DefaultCellStyle.Font = font;
                }
            }
            if (OnDataRefresh != null)
                OnDataRefresh();
        }

        /// <summary>The requests of the selected rows.</summary>
        public GaldaRelAppointmentRequestCollection SelectedItems
        {
            get
            {
                GaldaRelAppointmentRequestCollection selected = new GaldaRelAppointmentRequestCollection();
                foreach (DataGridViewRow row in m_Grid.SelectedRows)
                    selected.Add((GaldaRelAppointmentRequest)row.Tag);
                return selected;
            }
        }

        private void m_Grid_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0 && ItemsDoubleClick != null)
                ItemsDoubleClick(this, new ApptRequestGridEventArgs(SelectedItems));
        }

        /// <summary>Tells the host which patient's request is selected (none where no row is current).</summary>
        public virtual void FireOnInboxSelected()
        {
            try
            {
                INextMDServices services = GetService(typeof(INextMDServices)) as INextMDServices;
                if (services == null)
                    return;
                if (m_Grid.CurrentRow != null)
                {
                    GaldaRelAppointmentRequest request = (GaldaRelAppointmentRequest)m_Grid.CurrentRow.Tag;
                    services.FireInboxItemSelected(request.PatientId, request);
                }
                else
                    services.FireInboxItemSelected(String.Empty, null);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        public void SaveGridSettings(int userId)
        {
            try
            {
                this.SaveGridControlSettings(m_Grid, userId, this.Name, m_Grid.Name);
            }
            catch
            {
            }
        }

        public void RecallGridSettings(int userId)
        {
            try
            {
                this.RecallGridControlSettings(m_Grid, userId, this.Name, m_Grid.Name);
            }
            catch
            {
            }
        }
    }
}
