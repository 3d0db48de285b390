/*
 * Windows Forms screen for setting up appointment reminders: event types on the left, a checklist
 * of resources for the selected event on the right, and a template drop-down for that event. The
 * presenter setters store arrays and lists, ignoring null. Edits are made in place on the items in
 * m_ListApptNotificationConfigItem and m_ListApptNotificationResourceItem; t_EPMEventsMain
 * normally refers to the same list as the former. Choosing an event rebinds the resource checklist
 * and the template combo. Check changes create or update resource rows keyed by event, practice
 * and resource, and template changes are written back onto the event. The firstrun flag mutes
 * handlers while controls are rebound, and saving stops while any active event still holds the
 * placeholder template.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.GaldaRel.ComInterop;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Utility;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmApptNotificationConfig : FormBase, IPresenterApptNotificationConfig, IPresenterMessage
    {
        #region Events
        /// <summary>
        /// Raised by SaveEventsAndResources with the stamped resource rows and the full event list.
        /// The constructor subscribes an empty handler, so after construction the delegate is never
        /// null and every other subscriber receives each save.
        /// </summary>
        public event EventSavingEventsAndResources m_EventSavingEventsAndResources;
        #endregion

        /// <summary>
        /// Set by the Exit menu item and by Ctrl-X after they have already asked for confirmation,
        /// so FormClosing skips its own prompt once; FormClosing clears it again.
        /// </summary>
        private bool blnCloseReminderX;
        /// <summary>
        /// While true, the template combo handler, lstEventSelectedIndex, SelectTemplateForEvent
        /// and the Resource* handlers return early, so binding and programmatic check changes are
        /// not recorded as edits. Code that sets it true must set it back to false.
        /// </summary>
        private bool firstrun;

        /// <summary>
        /// Id given to the placeholder template entry. An event whose email_template_id equals it
        /// counts as having no template and blocks saving.
        /// </summary>
        private string EmptyTemplateID;

        private ModelApptNotificationConfig m_aptConfigModel;
        private EPMResources[] m_EPMResources;
        private EPMEvents[] m_EPMEvents;
        /// <summary>
        /// Resource rows for all events. The ItemCheck handlers add to it and update it in place,
        /// matching rows by event_id, practice_id and resource_id.
        /// </summary>
        private List<ApptNotificationResourceItem> m_ListApptNotificationResourceItem;
        /// <summary>
        /// Event items handed to the save. After InitialDisplay and AddEventFull, t_EPMEventsMain
        /// refers to this same list, so flags set on lstEvent items reach the save path.
        /// </summary>
        private List<ApptNotificationConfigItem> m_ListApptNotificationConfigItem;
        private ICustomNotificationTemplate[] m_ListTemplates;
        private List<ApptNotificationConfigItem> PracticeEvents;
        /// <summary>
        /// True while there are unsaved changes. SetDirty turns it into the status text, and
        /// FormClosing uses it to decide whether to offer saving.
        /// </summary>
        private bool isDirty;
        /// <summary>
        /// FormClosing sets it false before calling SaveActions, which sets it true only when the
        /// template check passes. FormClosing reads it to learn whether the save went through.
        /// </summary>
        private bool m_CloseForm;
        private string CurrentEventID;
        private string CurrentResourceID;
        private string CurrentPractice;
        private string CurrentUser;
        private string CurrentEventName;
        /// <summary>
        /// Mode read by chkResources_ItemCheck: "CHECKED", "UNCHECKED" or "INVERT" during a bulk
        /// operation, and null for a single user click.
        /// </summary>
        private string ResourceAll;
        private string CurrentNXPracticeID;
        private List<ApptNotificationConfigItem> t_EPMEvents;
        private List<ApptNotificationConfigItem> t_EPMEventsMain;
        private List<ApptNotificationConfigItem> t_ApptNotificationConfigItem;
        private List<ApptNotificationResourceItem> t_ListApptNotificationResourceItem;
        private string t_emailTemplateID;

        public frmApptNotificationConfig()
        {
            // Starts true so that change events raised while InitializeComponent and
            // InitialDisplay bind controls are ignored; InitialDisplay clears it at its end.
            firstrun = true;

            EmptyTemplateID = "11111111-1111-1111-1111-111111111111";

            InitializeComponent();

            var sessGlobals = new GaldaRelSessionGlobals(){CurrentPractice =  Session.CurrentPractice, CurrentUser =  Session.CurrentUser};
            // The model receives this form as its presenter. InitialDisplay below reads
            // m_ListApptNotificationConfigItem and m_ListTemplates, which only the presenter
            // setters assign, so both must be filled before it runs or the LINQ calls on them
            // throw.
            m_aptConfigModel = new ModelApptNotificationConfig(this, ref sessGlobals);
            // Subscribing here keeps the event non-null, so SaveEventsAndResources always raises
            // it.
            m_EventSavingEventsAndResources += frmApptNotificationConfig__EventSavingEventsAndResources;
            FormClosing += frmApptNotificationConfig_FormClosing;


            InitializeTemp();
            InitialDisplay();
        }
    
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
        }

        private void frmApptNotificationConfig__EventSavingEventsAndResources(List<ApptNotificationResourceItem> listApptNotificationResourceItem, List<ApptNotificationConfigItem> listApptNotificationConfigItem)
        {
        }

        /// <summary>
        /// Copies the session practice and user ids into fields. CurrentPractice and CurrentUser
        /// are used when resource rows are created, and CurrentNXPracticeID is passed when the
        /// template combo is filled. t_ListApptNotificationResourceItem takes whatever reference
        /// m_ListApptNotificationResourceItem holds at this moment.
        /// </summary>
        private void InitializeTemp()
        {
            t_ListApptNotificationResourceItem = m_ListApptNotificationResourceItem;
            t_ApptNotificationConfigItem = new List<ApptNotificationConfigItem>();
            t_EPMEventsMain = new List<ApptNotificationConfigItem>();
            t_EPMEvents = new List<ApptNotificationConfigItem>();
            PracticeEvents = new List<ApptNotificationConfigItem>();
            CurrentPractice = Session.CurrentPractice.PracticeId;
            CurrentUser = Session.CurrentUser.Id;
            CurrentNXPracticeID = Session.CurrentPractice.Id;
        }

        private void InitialDisplay()
        {
            // Binds the event list to the items whose delete_ind is "N", ordered by Name, and
            // leaves it with no selection, so no resources or template are loaded yet.
            t_EPMEventsMain = m_ListApptNotificationConfigItem;
            lstEvent.DisplayMember = "eventname";
            lstEvent.ValueMember = "event_id";
            lstEvent.DataSource = GetEventsNotDeleted(t_EPMEventsMain);
            lstEvent.ClearSelected();
            // Only the check-all entry of the resource context menu stays visible.
            invertSelectionToolStripMenuItem.Visible = false;
            unCheckToolStripMenuItem.Visible = false;
            FillcomboBoxEmailTemplate(CurrentNXPracticeID);
            // Disabled after binding, because binding lstEvent runs lstEvent_SelectedIndexChanged,
            // which enables the combo. It is enabled again when the user selects an event.
            comboBoxEmailTemplate.Enabled = false;


            // From here on, selection and check changes are handled and recorded.
            firstrun = false;

            isDirty = false;
            SetDirty();

        }

        /// <summary>
        /// These interface setters throw their values away; the form does not display them.
        /// </summary>
        public string LabelEventType { set { } }
        public string LabelResource { set { } }
        public string LabelNotificationTemplate { set { } }
        public string LabelNotificationTemplateHtml { set {  } }
        public string TextNotificationTemplateHtml { set {  } }
        public string LabelNotificationTemplatePlaintext { set {  } }
        public string TextNotificationTemplatePlaintext { set {  } }
        public string LabelNotificationTemplateTextMsg { set {  } }
        public string TextNotificationTemplateTextMsg { set {  } }
        public EPMEvents[] EPMEvents
        {
            set
            {
                // Copies each event's Id into EventId before the array is stored, so code that
                // reads EventId (MakeNewEvents) sees the same value. A null value keeps the
                // previous array.
                if (value != null)
                {

                    foreach (var e in value)
                    {
                        e.EventId = e.Id;
                    }
                    m_EPMEvents = value;
                }
            }
        }
        
        public EPMResources[] EPMResources
        {
            set
            {
                if (value != null)
                {
                    m_EPMResources = value;
                }
            }
        }

        public EPMEvents SelectedEvent { set { } }
        public List<ApptNotificationResourceItem> EPMResourcesNotify { set { } }
        public List<ApptNotificationResourceItem> ApptNotificationResourceItem
        {
            set
            {
                // A non-null list is stored by reference, so the ItemCheck handlers edit the
                // caller's list in place; null keeps the current list.
                if (value != null)
                {
                    m_ListApptNotificationResourceItem = value;
                }
            }
        }
        public List<ApptNotificationConfigItem> ListApptNotificationConfigItem
        {
            set
            {
                if (value != null)
                {
                    m_ListApptNotificationConfigItem = value;
                }
            }
        }
        public bool OverrideStdTemplate { set { } }

         public void ShowMessage(string msg)
        {
            // A null or empty message shows nothing.
            if (!string.IsNullOrEmpty(msg))
            {
                MessageBox.Show(msg);
            }
        }

        public bool ShowYesNoMessage(string msg)
        {
            return false;
        }
        public void showErrorMessages(ValidationErrorsCollection errors)
        {

        }

       ICustomNotificationTemplate[] IPresenterApptNotificationConfig.TemplateList {
            set
            {
                if (value != null)
                {
                    m_ListTemplates = value;
                }
            }            
        }
        
        #region TOOLBAR IMPLEMENTATION


        private void toolStripButton2_Click(object sender, EventArgs e)
        {
            DeleteSelectedEvent2();
        }

        private void saveToolStripMenuItem_Click(object sender, EventArgs e)
        {

            // Stops when any active event still has the placeholder template; otherwise both lists
            // are handed to SaveEventsAndResources.
            if (GetEventsWithNoTemplate()) return;

            SaveEventsAndResources(m_ListApptNotificationConfigItem, m_ListApptNotificationResourceItem);
        }

       private void frmApptNotificationConfig_FormClosing(object sender, FormClosingEventArgs e)
       {
            // Only closes started by the user, an MDI parent or an owner form are checked here;
            // for any other close reason e.Cancel is left untouched.
            switch (e.CloseReason)
            {
                case CloseReason.MdiFormClosing:
                case CloseReason.UserClosing:
                case CloseReason.FormOwnerClosing:
                    if (isDirty)
                    {
                        // With unsaved changes, WarnClosingWhileDirty lets the user choose among
                        // saving, discarding and staying open.
                        switch (WarnClosingWhileDirty())
                        {
                            case UnsavedChangesOptions.SaveAndClose:
                                // Reset first, so that when SaveActions stops on the template
                                // check the flag stays false, the close is cancelled and the edits
                                // are kept.
                                m_CloseForm = false;
                                
                                SaveActions();
                               
                                if (m_CloseForm)
                                {
                               
                                    e.Cancel = false;
                                }
                                else
                                {
                                   
                                    e.Cancel = true;
                                }
                       
                                break;
                            case UnsavedChangesOptions.DiscardChangesAndClose:
                                e.Cancel = false;
                                break;
                            case UnsavedChangesOptions.RemainOpen:
                                e.Cancel = true;
                                break;
                        }
                    }
                    else
                    {
                        // Without unsaved changes, a plain confirmation is asked unless the Exit
                        // command already asked. The flag is cleared in both cases, so the next
                        // close asks again.
                        if (!blnCloseReminderX)
                        {
                            if (MessageBox.Show("Are you sure you want to exit?", "Appointment Reminder", MessageBoxButtons.YesNo) == DialogResult.Yes)
                            {
                                e.Cancel = false;
                            }
                            else
                            {
                                e.Cancel = true;
                            }
                        }
                        blnCloseReminderX = false;
                    }
                    break;
            }
        }

       /// <summary>
       /// Ctrl-A, Ctrl-S, Ctrl-D and Ctrl-X run the same actions as the toolbar and the Actions
       /// menu. Ctrl-X asks for confirmation itself and sets blnCloseReminderX so that FormClosing
       /// does not ask a second time.
       /// </summary>
       private void frmApptNotificationConfig_KeyDown(object sender, KeyEventArgs e)
       {
           //Ctrl-A Add
           if (e.Control && e.KeyCode == Keys.A)
           {
               addEventToolStripMenuItem1_Click(sender, e);
           }
           else if(e.Control && e.KeyCode == Keys.S)
           {
               toolStripButton1_Click(sender, e);
           }
           else if (e.Control && e.KeyCode == Keys.D)
           {
               toolStripButton2_Click(sender, e);
           }

           else if (e.Control && e.KeyCode == Keys.X)
           {
               if (MessageBox.Show("Are you sure you want to exit?", "Appointment Reminder", MessageBoxButtons.YesNo) == DialogResult.Yes)
               {
                   blnCloseReminderX = true;

                   Close();
               }
               
           }
       }

        private void deleteEventToolStripMenuItem_Click(object sender, EventArgs e)
        {

            DeleteSelectedEvent2();
        }

        private void toolStripButton1_Click(object sender, EventArgs e)
        {
           SaveActions();

        }

        /// <summary>
        /// Order matters. The template check returns before anything changes, so a blocked save
        /// keeps isDirty true and m_CloseForm false. Only a save that actually raises the event
        /// clears the dirty state and sets m_CloseForm.
        /// </summary>
        private void SaveActions()
        {
            if (GetEventsWithNoTemplate()) return;
            SaveEventsAndResources(m_ListApptNotificationConfigItem, m_ListApptNotificationResourceItem);
            isDirty = false;
            SetDirty();
            m_CloseForm = true;
        }
        #endregion

        #region COMBOBOX DROPDOWNS

        private bool GetEventsWithNoResources()
        {
            // For each active event, the count of its rows with selected_ind "N" is compared with
            // the count of all its rows, and equal counts mean nothing is selected. Example: an
            // event with three rows, all "N", gives 3 == 3 and is listed; an event with no rows
            // gives 0 == 0 and is listed too. It shows the collected text and returns true in
            // every case.
            var EventChoices = m_ListApptNotificationConfigItem.Where(qq => qq.delete_ind == "N").ToList();
            StringBuilder strBuild = new StringBuilder();

            foreach (var item in EventChoices)
            {
                var chkIND = m_ListApptNotificationResourceItem.Where(rr => rr.selected_ind == "N" && rr.event_id == item.event_id).ToList();
                var eventCount = m_ListApptNotificationResourceItem.Where(rr => rr.event_id == item.event_id).ToList();

                if (chkIND.Count == eventCount.Count)
                {
                    strBuild.Append(" - " + item.eventname + " has no resources selected. \n");
                }
            }
            MessageBox.Show(strBuild.ToString());
            return true;
        }

        private bool GetEventsWithNoTemplate()
        {
            // Only active events (delete_ind "N") that still hold the placeholder id are
            // collected. Example: two such events produce one message naming both and a return of
            // true, which callers treat as "stop saving"; deleted events are never checked.
            var EventChoices = m_ListApptNotificationConfigItem.Where(qq => qq.email_template_id == EmptyTemplateID && qq.delete_ind =="N").ToList();

            if (EventChoices.Count >= 1)
            {
                var str = new StringBuilder();

                str.Append("Appointment Reminder cannot proceed. \n");
                str.Append("The following Event Type(s) require a template: \n");

                foreach (ApptNotificationConfigItem item in EventChoices)
                {
                    str.Append("  - " + item.eventname + " \n");
                }
                
                MessageBox.Show(str.ToString(), "Required!");
                return true;
            }
            return false;
        }
        #endregion

        private void comboBoxEmailTemplate_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Ignored during binding and programmatic selection; otherwise the combo's value is
            // written onto the selected event.
            if (firstrun)
            {
                return;
            }
            UpdateEventsTemplate();
        }

        #region CONTROL: Available Events
        private void buttonLoadSelectedEvents_Click(object sender, EventArgs e)
        {
            // Moves the selected available events into the main list, then rebinds lstEvent from
            // t_EPMEventsMain.
            AddEvents();
            LoadPracticeEventUI();
        }
        #endregion


        #region CHECKBOXLIST : Resources

        private void invertSelectedToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Flips the selection state of every row in the available-events list.
            for (int i = 0; i < listBoxEvents.Items.Count; i++)
            {
                var selModel = listBoxEvents.GetSelected(i);
                listBoxEvents.SetSelected(i, !listBoxEvents.GetSelected(i));

            }
        }


        private void invertSelectionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The mode is set for the length of the loop so each ItemCheck it raises goes to
            // ResourceCheckedInvert. It is cleared afterwards so that later single clicks go to
            // ResourceChecked.
            ResourceAll = "INVERT";
            ResourceSetCheckInvert();
            ResourceAll = null;
        }


        private void lstEvent_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The combo is enabled even when firstrun makes the next two steps return early.
            comboBoxEmailTemplate.Enabled = true;
            // Runs first because it sets CurrentEventID and the resource checks; the template is
            // chosen after that.
            lstEventSelectedIndex();
            SelectTemplateForEvent();
        }

        #region check resource uncheck events

        /// <summary>
        /// ItemCheck fires before the item's check state changes, so e.NewValue is the incoming
        /// state and GetItemChecked still returns the old one. Every handler takes the resource
        /// from chkResources.SelectedItem rather than e.Index, which is why the bulk loops select
        /// each row before changing its check.
        /// </summary>
        private void chkResources_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (ResourceAll == "CHECKED")
            {
                ResourceCheckedAll();
            }
            else if (ResourceAll == "UNCHECKED")
            {
                ResourceUnCheckedAll();
            }
            else if (ResourceAll == "INVERT")
            {
                ResourceCheckedInvert();
            }
            else
            {
                ResourceChecked(e.NewValue);
            }
            // The handlers only set isDirty; this call refreshes the status text from it.
            SetDirty();
        }
        #endregion

        #endregion


        #region CONTROL: Current Events
        private void buttonNewEvent_Click(object sender, EventArgs e)
        {
            ToggleToNewForm();
        }

        private void buttonLoad_Click(object sender, EventArgs e)
        {
            LoadPracticeEventUI();
        }

        private void buttonAddEvent_Click(object sender, EventArgs e)
        {
            AddEvents();
        }

        private void buttonRemoveEvent_Click(object sender, EventArgs e)
        {
            RemoveEvent();
        }

        #endregion

        private void buttonSave_Click(object sender, EventArgs e)
        {

        }

        private void addEventToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToggleToNewForm();
        }

        private void checkAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The mode is set around the loop so each ItemCheck raised by ResourceSetCheckAll
            // records a selected row through ResourceCheckedAll.
            ResourceAll = "CHECKED";
            ResourceSetCheckAll(true);
            ResourceAll = null;
        }

        private void unCheckToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Same pattern as check-all, but each ItemCheck goes to ResourceUnCheckedAll.
            ResourceAll = "UNCHECKED";
            ResourceSetCheckAll(false);
            ResourceAll = null;
        }

        private void deleteSelectedEventsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DeleteSelectedEvent2();
        }

        #region popup events
        private void selectAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            SetSelectedListBoxEvent(true);
        }

        private void unSelectAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            SetSelectedListBoxEvent(false);
        }
        #endregion


        private void button1_Click(object sender, EventArgs e)
        {
            
        }

        private void chkResources_MouseUp(object sender, MouseEventArgs e)
        {
        }

        private void lstEvent_MouseUp(object sender, MouseEventArgs e)
        {

        }

        private void toolstripAddEvent_Click(object sender, EventArgs e)
        {
            ToggleToNewForm();
        }

        private void addEventToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            ToggleToNewForm();
        }

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to exit?", "Appointment Reminder", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                blnCloseReminderX = true;

                Close();
            }
        }

        private void setRemindersForResoucesAndResourceClassesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ResourceAll = "CHECKED";
            ResourceSetCheckAll(true);
            ResourceAll = null;
        }

        private void sendReminderForAllResourcesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ResourceAll = "CHECKED";
            ResourceSetCheckAll(true);
            ResourceAll = null;
        }


        #region Helper

        private List<ApptNotificationConfigItem> GetEventsNotDeleted(List<ApptNotificationConfigItem> AllEvents)
        {
            // Returns, as a new list, the items of t_EPMEventsMain whose delete_ind is "N",
            // ordered by Name. The items themselves are shared with t_EPMEventsMain.
            return t_EPMEventsMain.Where(qq => qq.delete_ind == "N").OrderBy(qq => qq.Name).ToList();
        }

        private void FillcomboBoxEmailTemplate(string nxPracticeID)
        {
  

            // Appends a placeholder entry carrying EmptyTemplateID to m_ListTemplates and binds
            // the combo. InitialDisplay calls it once; each further call would append another
            // placeholder.
            var itemsList = m_ListTemplates.ToList();

            var emptyem = new CustomNotificationTemplate();
            emptyem.Id = EmptyTemplateID;
            // SelectTemplateForEvent and UpdateEventsTemplate use index 0 for the no-template
            // case, which relies on this name sorting first under OrderBy(Name).
            emptyem.Name = " Please select a template";

            itemsList.Add(emptyem);
            m_ListTemplates = itemsList.ToArray();
            comboBoxEmailTemplateDatabind();
        }

        private void comboBoxEmailTemplateDatabind()
        {
            // Setting DataSource to null first drops the previous binding before the new list is
            // assigned.
            comboBoxEmailTemplate.DataSource = null;

            // Bound to a projection whose row_id is the template Id, so SelectedValue is the
            // template id string that UpdateEventsTemplate stores on events.
            var xEmailTemplate = m_ListTemplates.OrderBy(qq => qq.Name).Select(qq => new { name = qq.Name, row_id = qq.Id }).ToList();

            comboBoxEmailTemplate.DataSource = xEmailTemplate;
            comboBoxEmailTemplate.DisplayMember = "name";
            comboBoxEmailTemplate.ValueMember = "row_id";
        }


        #endregion

        
        #region Load Events

        private void SelectTemplateForEvent()
        {
            // No selected event gives index 0. An id that matches none of m_ListTemplates gives
            // the placeholder. Otherwise the combo is set by value. Because firstrun is false
            // here, each assignment that changes the combo's index runs UpdateEventsTemplate. So
            // when the combo was showing another template, an event whose stored id matches
            // nothing gets the placeholder id written back, and the form is marked dirty.
            if (firstrun) return;
            var selectedEvent = (ApptNotificationConfigItem)lstEvent.SelectedItem;

            if (selectedEvent == null)
            {
                comboBoxEmailTemplate.SelectedIndex = 0;
                return;
            }
            var tempchkEvents = m_ListTemplates.Where(qq => qq.Id == selectedEvent.email_template_id).ToList();
            string xEmailTemplate;
            if (tempchkEvents.Count == 0)
            {
                comboBoxEmailTemplate.SelectedValue = EmptyTemplateID;
                comboBoxEmailTemplate.SelectedIndex = 0;
                return;
            }           
            
            xEmailTemplate = selectedEvent.email_template_id;
            comboBoxEmailTemplate.SelectedValue = xEmailTemplate;

            if (xEmailTemplate == EmptyTemplateID)
            {
                comboBoxEmailTemplate.SelectedIndex = 0;
            }
        }

        private void UpdateEventsTemplate()
        {

            // With no event selected, the combo only moves back to index 0.
            var SelectedEventItem = (ApptNotificationConfigItem)lstEvent.SelectedItem;

            if (SelectedEventItem == null)
            {
                if (comboBoxEmailTemplate.Items.Count > 0)
                {
                    comboBoxEmailTemplate.SelectedIndex = 0;
                }
                return;
            }

           // The event is found in t_EPMEventsMain by event_id, and the form is marked dirty only
           // when the id really changes. Reselecting the same template, including a programmatic
           // reselect, leaves isDirty alone.
           var AvailEvent = t_EPMEventsMain.Where(qq => qq.event_id == SelectedEventItem.event_id).FirstOrDefault();
           var newTemplateId = comboBoxEmailTemplate.SelectedValue.ToString();
           if (AvailEvent.email_template_id != newTemplateId)
           {
               AvailEvent.email_template_id = newTemplateId;
               isDirty = true;
               SetDirty();
           }
        }

        private void SelectEventTemplate()
        {
            comboBoxEmailTemplate.DataSource = null;
        }

        private void lstEventSelectedIndex()
        {
            // Rebinds chkResources to every resource, then checks those whose row for the selected
            // event has selected_ind "Y".
            if (firstrun)
            {
                return;
            }
            var t_Event = ((ApptNotificationConfigItem)lstEvent.SelectedItem);

            if (t_Event == null) return;

            FillUIchkResources(m_EPMResources);
            CurrentEventID = t_Event.event_id;
            CurrentEventName = t_Event.eventname;
            var ids = (from ResSelInd in m_ListApptNotificationResourceItem
                       where ResSelInd.event_id == CurrentEventID && ResSelInd.selected_ind == "Y"
                       select ResSelInd).ToList();

            // Held true while checking so that the ItemCheck handlers do not record these
            // programmatic changes as edits.
            firstrun = true;
            if (ids.Count == 0)
            {
                for (int i = 0; i < chkResources.Items.Count; i++)
                {
                    chkResources.SetItemChecked(i, false);
                }
            }
            else
            {
                // For each row, the inner loop unchecks it, then checks it and stops at the first
                // matching resource_id. Example: rows A, B and C with only C selected leave A and
                // B unchecked after comparing them with C, while C is unchecked and then checked.
                // Matching is by Id, not position, so the display order does not matter.
                for (int i = 0; i < chkResources.Items.Count; i++)
                {
                    foreach (var key in ids)
                    {
                        var initSelInd = key.resource_id;
                        var itemSelInd = ((EPMResources)chkResources.Items[i]).Id;
                        chkResources.SetItemChecked(i, false);
                        if (initSelInd == itemSelInd)
                        {
                            chkResources.SetItemChecked(i, true);
                            break;
                        }

                    }
                }
            }
            // Leaves no row selected, so SelectedItem stays empty until the user clicks a
            // resource.
            chkResources.ClearSelected();
            firstrun = false;
        }
        private void FillUIchkResources(EPMResources[] ResourceList)
        {
            chkResources.DataSource = ResourceList;
            chkResources.DisplayMember = "Description";
        }

        #endregion

        #region DELETE EVENT

        private void DeleteSelectedEvent2()
        {
            // The event is flagged deleted in place (IsDeleted, IsSelected false, delete_ind "Y")
            // rather than removed. It therefore stays in t_EPMEventsMain and
            // m_ListApptNotificationConfigItem and goes out with the save. LoadLstEvent then drops
            // it from view, because the sorter keeps only IsSelected items.
            if (lstEvent.SelectedIndex > -1)
            {
                var current = (ApptNotificationConfigItem)lstEvent.SelectedItem;
                int selectedIndex = lstEvent.SelectedIndex;
                current.IsDeleted = true;
                current.IsSelected = !current.IsDeleted;
                current.delete_ind = "Y";

                LoadLstEvent(t_EPMEventsMain);

                // Picks a neighbour. Deleting index 3 of 4 leaves 3 items; Count equals the old
                // index, so index 2 is chosen. Deleting index 1 chooses the item that moved up
                // into index 1. Deleting the last event clears the list and unbinds the resources.
                // Each SetSelected runs lstEvent_SelectedIndexChanged, which reloads the resources
                // and template.
                if (lstEvent.Items.Count == 0 && selectedIndex == 0)
                {
                    lstEvent.ClearSelected();
                    chkResources.DataSource = null;
                }
                else if (selectedIndex == 0)
                {
                    selectedIndex = 0;
                    lstEvent.SetSelected(selectedIndex, true);
                }
                else if (lstEvent.Items.Count == selectedIndex)
                {
                    selectedIndex = selectedIndex - 1;
                    lstEvent.SetSelected(selectedIndex, true);
                }
                else
                {
                    lstEvent.SetSelected(selectedIndex, true);
                }

                isDirty = true;
                SetDirty();
            }

        }
        #endregion

        #region save

        private void SaveEventsAndResources(List<ApptNotificationConfigItem> SaveEvents, List<ApptNotificationResourceItem> SaveResources)
        {
            // Every event with IsSelected false, including those deleted through
            // DeleteSelectedEvent2, has its resource rows set to unselected. All rows are stamped,
            // and the event is raised with the resource list and the complete event list, deleted
            // items included.
            var toFire = SaveEvents.Where(qq => qq.IsSelected == false).ToList();
            var CurrentResources = SetDeletedResourceByEvent(SaveResources, toFire);

            if (m_EventSavingEventsAndResources != null)
            {
                m_EventSavingEventsAndResources(CurrentResources, SaveEvents);
            }
        }

        #endregion

        #region frmApptNotificationEvents

        private void ToggleToNewForm()
        {
           AddEventFull();
        }

        #region New Add Events form
        private void AddEventFull()
        {
            // Opens the event picker modally with the master event list and the current items.
            using (var frmApptNotificationEvents = Factory.CreateInstance<frmApptNotificationEvents>())
            {
                // If the factory returns null, the form stays unchanged.
                if (frmApptNotificationEvents == null) return;
                frmApptNotificationEvents.EventMasterList = m_EPMEvents.ToList();
                frmApptNotificationEvents.AddedEvents = m_ListApptNotificationConfigItem;
                var result = WinFormsUtility.ShowFormModal(frmApptNotificationEvents);
                if (result == DialogResult.OK)
                {
                    if (frmApptNotificationEvents.SelectedEvents.Count > 0)
                    {
                        isDirty = true;
                        SetDirty();
                    }


                    // On OK, the picker's SelectedEvents replaces both t_EPMEventsMain and
                    // m_ListApptNotificationConfigItem with one list, so they stay the same
                    // reference. Then lstEvent and the template combo are rebound.
                    t_EPMEventsMain = frmApptNotificationEvents.SelectedEvents;

                    m_ListApptNotificationConfigItem = t_EPMEventsMain;
                    LoadPracticeEventUI();
                    comboBoxEmailTemplateDatabind();

                    var iNewEvents = frmApptNotificationEvents.NewEventsAdded;
                    if (iNewEvents != null)
                    {
                        if (iNewEvents.event_id != null)
                        {
                            // Selecting the newly added event by value runs
                            // lstEvent_SelectedIndexChanged, which loads its resources and
                            // template.
                            lstEvent.SelectedValue = iNewEvents.event_id;
                            comboBoxEmailTemplate.SelectedItem = 0;
                        }

                        if (iNewEvents.event_id == EmptyTemplateID)
                        {
                          
                            comboBoxEmailTemplate.SelectedItem = 0;
                        }
                    }
                }
            }



        }
        #endregion

        #region popup events
        /// <summary>
        /// Index 0 is set once more after the loop when the list has items.
        /// </summary>
        private void SetSelectedListBoxEvent(bool IsSelected)
        {
            for (int i = 0; i < listBoxEvents.Items.Count; i++)
            {
                listBoxEvents.SetSelected(i, IsSelected);
            }
            if (listBoxEvents.Items.Count > 0)
            {
                listBoxEvents.SetSelected(0, IsSelected);
            }
        }
        #endregion

        private void SetDirty()
        {
            // Only reflects the state; callers set isDirty before calling it.
            m_StatusText.Text = (isDirty) ? "There are unsaved changes" : "Ready";
        }

        private void LoadPracticeEventUI()
        {
            // Held true while rebinding, so rebinding does not load resources or templates.
            // lstEvent shows the IsSelected items ordered by description; the selection is then
            // cleared and chkResources unbound, so no event is shown until the user picks one.
            firstrun = true;

            lstEvent.DataSource = null;
            lstEvent.DataSource = m_ListApptNotificationConfigItemSorter(t_EPMEventsMain);
            lstEvent.DisplayMember = "eventname";
            lstEvent.ValueMember = "event_id";
            lstEvent.ClearSelected();
            chkResources.DataSource = null;


            firstrun = false;
        }
        #endregion

        #region Resource functions
        private void ResourceCheckedAll()
        {
            if (firstrun == false)
            {
                // Marks the selected resource's row for the current event and practice as
                // selected.
                var item = ((EPMResources)chkResources.SelectedItem);
                CurrentResourceID = item.Id;
                var selectedSearch = m_ListApptNotificationResourceItem.Where(q => q.event_id == CurrentEventID && q.practice_id == CurrentPractice && q.resource_id == CurrentResourceID).FirstOrDefault();

                if (selectedSearch != null)
                {
                    selectedSearch.IsSelected = true;
                    selectedSearch.IsDeleted = false;
                    selectedSearch.selected_ind = "Y";
                }
                else
                {

                    // With no matching row, a new one is created with a fresh GUID as both row_id
                    // and Id. Because FirstOrDefault is used, only the first match is updated when
                    // several exist.
                    string lastID = Guid.NewGuid().ToString();

                    var current = new ApptNotificationResourceItem();
                    current.row_id = lastID;
                    current.Id = lastID;
                    current.resource_id = CurrentResourceID;
                    current.event_id = CurrentEventID;
                    current.practice_id = CurrentPractice;
                    current.IsSelected = true;
                    current.IsDeleted = false;
                    current.description = item.Description;
                    current.selected_ind = "Y";
                    current.delete_ind = "N";
                    current.CreatedBy = CurrentUser;
                    current.ModifiedBy = CurrentUser;
                    current.eventName = CurrentEventName;

                    m_ListApptNotificationResourceItem.Add(current);
                }
                isDirty = true;
            }
        }

        private void ResourceUnCheckedAll()
        {
            if (firstrun == false)
            {
                var item = ((EPMResources)chkResources.SelectedItem);
                CurrentResourceID = item.Id;


                var selectedSearch = m_ListApptNotificationResourceItem.Where(q => q.event_id == CurrentEventID && q.practice_id == CurrentPractice && q.resource_id == CurrentResourceID).FirstOrDefault();
                if (selectedSearch != null)
                {


                    // The existing row is removed and added back after being set to "N", which
                    // moves it to the end of m_ListApptNotificationResourceItem; its other fields
                    // are kept.
                    m_ListApptNotificationResourceItem.Remove(selectedSearch);

                    selectedSearch.IsSelected = false;
                    selectedSearch.selected_ind = "N";

                    m_ListApptNotificationResourceItem.Add(selectedSearch);
                }
                else
                {
                    // The new row gets only the ids, the description and the "N" state;
                    // SetDeletedResourceByEvent fills the user fields on save.
                    var lastID = Guid.NewGuid().ToString();
                    var current = new ApptNotificationResourceItem();
                    current.resource_id = CurrentResourceID;
                    current.event_id = CurrentEventID;
                    current.practice_id = CurrentPractice;
                    current.IsSelected = false;
                    current.description = item.Description;
                    current.row_id = lastID;
                    current.selected_ind = "N";
                    m_ListApptNotificationResourceItem.Add(current);
                }
                isDirty = true;
            }
        }

        private void ResourceCheckedInvert()
        {
            if (firstrun == false)
            {
                var item = ((EPMResources)chkResources.SelectedItem);
                // Read before ItemCheck applies the change, so the opposite value is stored.
                // Example: a checked resource gives ItemChecked true, so the row becomes
                // IsSelected false and "N".
                var ItemChecked = chkResources.GetItemChecked(chkResources.SelectedIndex);
                CurrentResourceID = item.Id;


                var selectedSearch = m_ListApptNotificationResourceItem.Where(q => q.event_id == CurrentEventID && q.practice_id == CurrentPractice && q.resource_id == CurrentResourceID).FirstOrDefault();
                if (selectedSearch != null)
                {


                    m_ListApptNotificationResourceItem.Remove(selectedSearch);

                    selectedSearch.IsSelected = !ItemChecked;
                    selectedSearch.selected_ind = (ItemChecked) ? "N" : "Y";

                    m_ListApptNotificationResourceItem.Add(selectedSearch);
                }
                else
                {
                    var lastID = Guid.NewGuid().ToString();
                    var current = new ApptNotificationResourceItem();
                    current.resource_id = CurrentResourceID;
                    current.event_id = CurrentEventID;
                    current.practice_id = CurrentPractice;
                    current.description = item.Description;
                    current.row_id = lastID;
                    current.IsSelected = !ItemChecked;
                    current.selected_ind = (ItemChecked) ? "N" : "Y";
                    m_ListApptNotificationResourceItem.Add(current);
                }
                isDirty = true;
            }
        }

        private void ResourceChecked(CheckState state)
        {
            if (firstrun == false)
            {
                var item = ((EPMResources)chkResources.SelectedItem);
                CurrentResourceID = item.Id;
                // state is the new value from ItemCheck; an existing row takes it directly and is
                // marked not deleted.
                var selectedSearch = m_ListApptNotificationResourceItem.Where(q => q.event_id == CurrentEventID && q.practice_id == CurrentPractice && q.resource_id == CurrentResourceID).FirstOrDefault();

                if (selectedSearch != null)
                {
                    selectedSearch.IsSelected = state == CheckState.Checked;
                    selectedSearch.IsDeleted = false;
                    selectedSearch.selected_ind = (state == CheckState.Checked) ? "Y" : "N";
                }
                else
                {
                    // Reached only for a resource that has no row yet. lstEventSelectedIndex shows
                    // such a resource unchecked, so this change is a check and the row starts as
                    // selected.
                    string lastID = Guid.NewGuid().ToString();

                    var current = new ApptNotificationResourceItem();
                    current.row_id = lastID;
                    current.Id = lastID;
                    current.resource_id = CurrentResourceID;
                    current.event_id = CurrentEventID;
                    current.practice_id = CurrentPractice;
                    current.NxPracticeId = null;
                    current.IsSelected = true;
                    current.IsDeleted = false;
                    current.description = item.Description;
                    current.selected_ind = "Y";
                    current.delete_ind = "N";
                    current.eventName = CurrentEventName;
                    m_ListApptNotificationResourceItem.Add(current);
                }
                isDirty = true;
            }
        }

        private void ResourceSetCheckAll(bool SetCheckFlag)
        {

            // An empty list returns at once.
            if (chkResources.Items.Count <= 0)
            {
                return;
            }
            // Hides the list for the loop and restores its visibility afterwards.
            chkResources.Visible = !chkResources.Visible;
            for (var i = 0; i < chkResources.Items.Count; i++)
            {
                // Each row is selected before its check changes so the ItemCheck handler reads the
                // right resource from SelectedItem. Selecting 0 and then clearing leaves no
                // selection.
                chkResources.SetSelected(i, true);
                chkResources.SetItemChecked(i, SetCheckFlag);
            }
            chkResources.SetSelected(0, true);
            chkResources.ClearSelected();
            chkResources.Visible = !chkResources.Visible;
        }

        private void ResourceSetCheckInvert()
        {

            if (chkResources.Items.Count <= 0)
            {
                return;
            }
            for (var i = 0; i < chkResources.Items.Count; i++)
            {
                // The old state is read before the row is selected, then the opposite is set;
                // ItemCheck in "INVERT" mode records it through ResourceCheckedInvert.
                var c_check = chkResources.GetItemChecked(i);
                chkResources.SetSelected(i, true);
                chkResources.SetItemChecked(i, !c_check);
            }
            chkResources.SetSelected(0, true);
            chkResources.ClearSelected();

        }
        #endregion


        #region Helper function

        #region TobeReUSED!!!

        private List<ApptNotificationConfigItem> MakeNewEvents()
        {
            // Builds one config item per master event, copying ids and practice and giving each a
            // fresh GUID as email_template_id. They are appended to t_ApptNotificationConfigItem,
            // which is not cleared first, so repeated calls add up.
            foreach (var item in m_EPMEvents)
            {
                 var eventID = Guid.NewGuid().ToString();

                var newEvntAdded = new ApptNotificationConfigItem();
                newEvntAdded.Id = item.Id;
                newEvntAdded.event_id = item.EventId;
                newEvntAdded.practice_id = CurrentPractice;
                newEvntAdded.nx_practice_id = item.NxPracticeId;
                newEvntAdded.NxPracticeId = item.NxPracticeId;
                newEvntAdded.eventname = item.Description;
                newEvntAdded.email_template_id = eventID;
                

                t_ApptNotificationConfigItem.Add(newEvntAdded);
            }

            return t_ApptNotificationConfigItem;
        }

        private List<ApptNotificationResourceItem> SetDeletedResourceByEvent(List<ApptNotificationResourceItem> SelectedResources, List<ApptNotificationConfigItem> DeletedEvents)
        {
            var count = 0;
            // Rows are edited in place and the same list is returned. Example: a row for event E1
            // with E1 in DeletedEvents becomes "N" with IsSelected false. Rows for other events
            // keep their state. Every row gets ModifyTimeStamp set to now and ModifiedBy and
            // CreatedBy set to the current user.
            foreach (var resItem in SelectedResources)
            {
                foreach (var eveItem in DeletedEvents)
                {
                    if (resItem.event_id == eveItem.event_id)
                    {
                        resItem.selected_ind = "N";
                        resItem.IsSelected = false;
                        resItem.IsDeleted = false;
                        count++;
                    }
                }
                resItem.ModifyTimeStamp = DateTime.Now;
                resItem.ModifiedBy = CurrentUser;
                resItem.CreatedBy = CurrentUser;
            }

            return SelectedResources;
        }


        private void InitializeUI(List<EPMEvents> events, List<ApptNotificationConfigItem> ListApptNotificationConfigItem)
        {
            t_ApptNotificationConfigItem = ListApptNotificationConfigItem;

            // Drops from t_EPMEvents any item whose Id appears in t_EPMEventsMain. Example:
            // available Ids {1, 2, 3} with main {2} leave {1, 3}.
            if (t_EPMEventsMain.Count >= 1)
            {
                t_EPMEvents = t_EPMEvents.Where(q => !t_EPMEventsMain.Select(r => r.Id).Contains(q.Id)).ToList();
            }

            // A null list makes a new t_emailTemplateID.
            if (t_ApptNotificationConfigItem == null)
            {
                t_emailTemplateID = Guid.NewGuid().ToString();
            }
            LoadListBoxEvents(t_EPMEvents);
            LoadListBoxMain(t_EPMEventsMain);
            listBoxEvents.ClearSelected();


        }

        private List<ApptNotificationConfigItem> m_ListApptNotificationConfigItemSorter(List<ApptNotificationConfigItem> ListEvents)
        {
            //Active rows ORDER by name
            ListEvents = ListEvents.OrderBy(q => q.description).Where(q => q.IsSelected == true).ToList();
            // Returns a new list of the IsSelected items ordered by description. The items are
            // shared, so edits to them show in the source, but adding or removing items needs a
            // rebind.
            return ListEvents;
        }
        #endregion

        #region LIST BOX SECTION

        #region load


        private void LoadListBoxMain(List<ApptNotificationConfigItem> mEPMEventsMain)
        {
            listBoxMain.DataSource = null;

            if (mEPMEventsMain != null)
            {
                listBoxMain.DataSource = null;
                mEPMEventsMain = m_ListApptNotificationConfigItemSorter(mEPMEventsMain);

            }
            // A null argument leaves the box unbound; otherwise it is bound to a sorted, filtered
            // copy.
            listBoxMain.DataSource = mEPMEventsMain;
            listBoxMain.DisplayMember = "Event";

        }

        private void LoadLstEvent(List<ApptNotificationConfigItem> mEPMEventsMain)
        {
            lstEvent.DataSource = null;

            if (mEPMEventsMain != null)
            {
                lstEvent.DataSource = null;
                mEPMEventsMain = m_ListApptNotificationConfigItemSorter(mEPMEventsMain);

            }

            lstEvent.DataSource = mEPMEventsMain;
            lstEvent.DisplayMember = "eventname";
            lstEvent.ValueMember   = "event_id";

        }

        private void LoadListBoxEvents(List<ApptNotificationConfigItem> mEPMEvents)
        {
            listBoxEvents.DataSource = null;

            if (mEPMEvents != null)
            {
                listBoxEvents.DataSource = null;
                mEPMEvents = m_ListApptNotificationConfigItemSorter(mEPMEvents);
            }

            listBoxEvents.DataSource = mEPMEvents;
            listBoxEvents.DisplayMember = "Event";
        }


        private List<ApptNotificationConfigItem> FilterBySelectedEvents(List<ApptNotificationConfigItem> EventsList, bool IsDeleted)
        {
            
            // true returns the rows with delete_ind "Y" and false the rows with "N"; rows with any
            // other value are in neither result.
            if (IsDeleted)
            {
                return EventsList.Where(rr => rr.delete_ind == "Y").ToList<ApptNotificationConfigItem>();
            }

            return EventsList.Where(rr => rr.delete_ind == "N").ToList<ApptNotificationConfigItem>();
        }

        private void FillSelectedEvents(List<ApptNotificationConfigItem> EventsList)
        {
            listBoxMain.DisplayMember = "eventname";
            // After this, t_EPMEventsMain holds a filtered copy and no longer shares a reference
            // with m_ListApptNotificationConfigItem.
            t_EPMEventsMain = FilterBySelectedEvents(EventsList, false);
            listBoxMain.DataSource = t_EPMEventsMain;

        }

        private void FilllNotSelectedEvents(List<ApptNotificationConfigItem> EventsList)
        {

            listBoxEvents.DisplayMember = "eventname";
            t_EPMEvents = FilterBySelectedEvents(EventsList, true);
            listBoxEvents.DataSource = t_EPMEvents;

        }


        #endregion

        private void RemoveEvent()
        {
            // Moves the selected item from t_EPMEventsMain to t_EPMEvents, flags it IsDeleted and
            // rebinds both boxes. A neighbour is then reselected by the same index rules as
            // DeleteSelectedEvent2. When t_EPMEventsMain is m_ListApptNotificationConfigItem, the
            // item also leaves the list that gets saved.
            if (listBoxMain.SelectedIndex > -1)
            {
                var current = (ApptNotificationConfigItem)listBoxMain.SelectedItem;
                current.IsDeleted = true;

                int selectedIndex = listBoxMain.SelectedIndex;

                //add back to list
                t_EPMEvents.Add(current);

                //removed from main list
                t_EPMEventsMain.Remove(current);

                LoadListBoxEvents(t_EPMEvents);
                LoadListBoxMain(t_EPMEventsMain);

                if (listBoxMain.Items.Count == 0 && selectedIndex == 0)
                {
                    listBoxMain.ClearSelected();
                }
                else if (selectedIndex == 0)
                {
                    selectedIndex = 0;
                    listBoxMain.SetSelected(selectedIndex, true);
                }
                else if (listBoxMain.Items.Count == selectedIndex)
                {
                    selectedIndex = selectedIndex - 1;
                    listBoxMain.SetSelected(selectedIndex, true);
                }
                else
                {
                    listBoxMain.SetSelected(selectedIndex, true);
                }

                listBoxEvents.ClearSelected();

                isDirty = true;
                SetDirty();
         
            }
        }

        private void AddEvents()
        {
            //get selectedItems

            var selected = listBoxEvents.SelectedItems;
            // With nothing selected, nothing changes.
            if (selected.Count == 0)
            {
                return;
            }


            //clear the Deleted flag on each item
            foreach (var item in selected)
            {
                // Items can be removed from t_EPMEvents while SelectedItems is enumerated, because
                // the box is bound to the sorter's separate list. Rebinding happens once, after
                // the loop.
                var current = (ApptNotificationConfigItem)item;
                current.IsDeleted = false;
                //add to MAIN list
                t_EPMEvents.Remove(current);
                t_EPMEventsMain.Add(current);

            }

            LoadListBoxEvents(t_EPMEvents);
            LoadListBoxMain(t_EPMEventsMain);
            listBoxMain.ClearSelected();
            listBoxEvents.ClearSelected();
        }


        #endregion
        #endregion
    }
}
