using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Picks the practice management events that appointment notifications are sent for: the events of
    /// EventMasterList, those of AddedEvents checked. OK gives the checked ones as SelectedEvents (the items
    /// already added kept as they are, new items for the others, those unchecked marked deleted) and the last new one as NewEventsAdded.
    /// </summary>
    internal class frmApptNotificationEvents : FormBase
    {
        private readonly CheckedListBox m_lstEvents = new CheckedListBox();
        private readonly Button m_btnOK = new Button();
        private readonly Button m_btnCancel = new Button();

        public frmApptNotificationEvents()
        {
            Text = "Notification Events";
            Name = "frmApptNotificationEvents";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(320, 300);
            m_lstEvents.CheckOnClick = true;
            m_lstEvents.DisplayMember = "Description";
            m_lstEvents.SetBounds(8, 8, 304, 250);
            m_lstEvents.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            m_btnOK.Text = "OK";
            m_btnOK.SetBounds(156, 267, 75, 25);
            m_btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            m_btnOK.Click += m_btnOK_Click;
            m_btnCancel.Text = "Cancel";
            m_btnCancel.DialogResult = DialogResult.Cancel;
            m_btnCancel.SetBounds(237, 267, 75, 25);
            m_btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            Controls.AddRange(new Control[] { m_lstEvents, m_btnOK, m_btnCancel });
            CancelButton = m_btnCancel;
            SelectedEvents = new List<ApptNotificationConfigItem>();
        }

        public List<EPMEvents> EventMasterList { get; set; }

        public List<ApptNotificationConfigItem> AddedEvents { get; set; }

        public List<ApptNotificationConfigItem> SelectedEvents { get; private set; }

        public ApptNotificationConfigItem NewEventsAdded { get; private set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (EventMasterList == null)
                return;
            foreach (EPMEvents item in EventMasterList)
            {
                bool added = AddedEvents != null && AddedEvents.Any(a => a.event_id == item.EventId && a.delete_ind != "Y");
                m_lstEvents.Items.Add(item, added);
            }
        }

        private void m_btnOK_Click(object sender, EventArgs e)
        {
            SelectedEvents = new List<ApptNotificationConfigItem>();
            NewEventsAdded = null;
            foreach (EPMEvents item in m_lstEvents.CheckedItems)
            {
                ApptNotificationConfigItem existing = AddedEvents == null ? null : AddedEvents.FirstOrDefault(a => a.event_id == item.EventId);
                if (existing != null)
                {
                    existing.delete_ind = "N";
                    SelectedEvents.Add(existing);
                    continue;
                }
                ApptNotificationConfigItem added = new ApptNotificationConfigItem();
                added.Id = Guid.NewGuid().ToString();
                added.event_id = item.EventId;
                added.NxPracticeId = item.NxPracticeId;
                added.nx_practice_id = item.NxPracticeId;
                added.eventname = item.Description;
                added.delete_ind = "N";
                SelectedEvents.Add(added);
                NewEventsAdded = added;
            }
            // The events added before and no longer checked stay in the list, marked deleted.
            if (AddedEvents != null)
            {
                foreach (ApptNotificationConfigItem removed in AddedEvents.Where(a => !SelectedEvents.Contains(a)))
                {
                    removed.delete_ind = "Y";
                    SelectedEvents.Add(removed);
                }
            }
            DialogResult = DialogResult.OK;
        }
    }
}
