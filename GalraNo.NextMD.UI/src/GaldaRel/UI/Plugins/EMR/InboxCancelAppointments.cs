/*
 * Shows the current user's cancelled appointment requests for the current practice as an inbox
 * plugin. PopulateGrid loads them from the database, drops rows according to three checkable menu
 * filters and hands the rest to the embedded request grid. The context menu, double-click and the
 * host's overridden actions (Open, Delete, GoToChart, AddToChart, CreateTaskItem) work on the
 * selected requests; the open, chart and add-to-encounter paths check for restricted items through
 * the base class and Session. Event handlers are attached through change-only properties, so each
 * is wired at most once and can be suspended while filter settings are loaded or saved. The first
 * Activate restores the filters and grid layout and fills the grid; Deactivate and handle
 * destruction save the layout per user, and published appointment events trigger a refresh.
 */
using System;
using System.Windows.Forms;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Currency;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using ExceptionHandler = GalraNo.Core.ExceptionHandling.ExceptionHandler;
using GalraNo.GaldaRel.Appointments;
using GalraNo.Core.Configuration;

namespace GalraNo.GaldaRel.UI.Plugins.EMR
{
    internal partial class InboxCancelAppointments : InboxPluginBase, IServiceConsumer, IServiceProvider
    {
        #region Members
        /// <summary>
        /// Cleared while an event-driven refresh runs and restored afterwards, even if that refresh
        /// throws.
        /// </summary>
        private bool m_AutoRefreshEnabled;
        /// <summary>
        /// Holds the last filtered collection fetched by PopulateGrid; the grid is given this same
        /// collection.
        /// </summary>
        private GaldaRelAppointmentRequestCollection m_Data;
        /// <summary>
        /// Starts true in the constructor and is cleared by the first Activate, so settings are
        /// loaded and the database query runs on the first activation rather than at construction.
        /// </summary>
        private bool m_FirstActivation;
        /// <summary>
        /// Backing field for GridEventsEnabled; it tracks whether the double-click handler is
        /// currently attached to the grid.
        /// </summary>
        private bool m_GridEventsEnabled;
        /// <summary>
        /// Backing field for RefreshMenuEnabled; it tracks whether the Refresh Now click handler is
        /// attached.
        /// </summary>
        private bool m_RefreshMenuEnabled;
        /// <summary>
        /// Outer service provider supplied through IServiceConsumer; GetService falls back to it
        /// when the base class finds nothing.
        /// </summary>
        private IServiceProvider m_ServiceProvider;
        /// <summary>
        /// Backing field for ShowItemsEventsEnabled; true while the three filter items'
        /// CheckedChanged handlers are attached.
        /// </summary>
        private bool m_ShowItemsEventsEnabled;
        private const string LVGROUP_WITHOUT = "m_lvgProvidersWithout";
        private const string LVGROUP_WITH = "m_lvgProvidersWith";
        #endregion

        #region Delegates
        /// <summary>
        /// Raised whenever the embedded grid raises its own OnDataRefresh, so the host hears about
        /// grid refreshes through this control.
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh;
        #endregion

        #region Constructors
        public InboxCancelAppointments()
        {
            // The designer call must come first because every field used below, the grid included,
            // is created inside it.
            InitializeComponent();
            m_AutoRefreshEnabled = true;
            m_FirstActivation = true;
            m_ocxApptRequestGrid.OnDataRefresh += new InboxPluginBaseRefreshEvent(m_ocxApptRequestGrid_OnDataRefresh);
            // The backing field starts false, so this assignment counts as a change and attaches
            // the CheckedChanged handlers of all three filter menu items.
            this.ShowItemsEventsEnabled = true;
        }
        #endregion

        #region Methods
        /// <summary>
        /// Subscribes to handled-request events and, in the EPM host, hides the new-encounter and
        /// send-task items; errors are logged without a dialog.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            try
            {
                base.OnLoad(e);

                if (this.DesignMode)
                {
                    return;
                }

                // Any published AppointmentRequestHandled event will now rebuild the grid through
                // AppointmentRequestHandled.
                GaldaRelEvents.AppointmentRequestHandled.Subscribe(this.AppointmentRequestHandled);

                // In the EPM host these two items are hidden for good; m_Menu_Opening also keeps
                // the new-encounter items disabled there.
                if (this.GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM)
                {
                    m_mnuAddToNewEncounter.Visible = false;
                    m_mnuSendTaskTo.Visible = false;
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Passes the grid's refresh notification on to this control's subscribers, doing nothing
        /// when none are attached.
        /// </summary>
        private void m_ocxApptRequestGrid_OnDataRefresh()
        {
            if (OnDataRefresh != null)
            {
                OnDataRefresh();
            }
        }

        /// <summary>
        /// Re-wires grid and menu event handlers after new data is bound; PopulateGrid calls it
        /// after each load.
        /// </summary>
        public void PopulateWithData()
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // Setting false then true detaches the double-click and refresh handlers if
                // attached and then attaches them once. On the first call false is no change and
                // only the true step attaches, so handlers never stack however often the grid is
                // reloaded.
                this.GridEventsEnabled = false;
                this.GridEventsEnabled = true;

                this.RefreshMenuEnabled = false;
                this.RefreshMenuEnabled = true;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Saves the grid layout under the current user's numeric id before the window handle goes
        /// away; a user id that does not parse as an int saves under -1.
        /// </summary>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                int currUserId;
                if (int.TryParse(Session.CurrentUserId, out currUserId))
                {
                    m_ocxApptRequestGrid.SaveGridSettings(currUserId);
                }
                else
                {
                    m_ocxApptRequestGrid.SaveGridSettings(-1);
                }

                // The base handler runs only after the settings are saved, and is skipped if
                // saving throws.
                base.OnHandleDestroyed(e);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Refreshes the grid whenever another part of the program publishes
        /// AppointmentRequestHandled; the auto-refresh flag is turned off for the duration and put
        /// back in the finally block.
        /// </summary>
        private void AppointmentRequestHandled(object sender, AppointmentEventArgs e)
        {
            bool tmp = m_AutoRefreshEnabled;
            m_AutoRefreshEnabled = false;
            try
            {
                this.OnAutoRefresh();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                m_AutoRefreshEnabled = tmp;
            }
        }

        /// <summary>
        /// Builds a label of the first entry's OnlineIdName followed by the summed Count of all
        /// entries, e.g. entries with counts 2 and 3 give "Name (5)"; any exception is logged
        /// silently and an empty string is returned.
        /// </summary>
        private string BuildItemText(GaldaRelApptReqOverviewCollection item)
        {
            int count;
            try
            {
                count = 0;
                foreach (var x in item)
                {
                    count += x.Count;
                }
                return string.Format("{0} ({1})", item[0].OnlineIdName, count);
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            { }
            return string.Empty;
        }

        /// <summary>
        /// Opens the first request of the double-clicked rows in a cancel-notification form; only
        /// attached while GridEventsEnabled is true.
        /// </summary>
        private void m_ocxApptRequestGrid_ItemsDoubleClick(object sender, ApptRequestGridEventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // Only the first request in the event is used, even when several rows are part of
                // the double-click.
                GaldaRelAppointmentRequest item = e.AppointmentRequests[0];
                if (item != null)
                {
                    // If any restricted items are found, show the restricted item message. EPM-3859
                    if (base.RestrictedItemsFound(item, false))
                    {
                        // For a restricted item the normal form never opens; the base-class prompt
                        // decides whether the item is forwarded instead, and the handler returns
                        // in either case.
                        if (ForwardRestrictedItem())
                        {
                            ForwardMessage();
                        }
                        return;
                    }
                    // The form is created through this control's factory interface and given the
                    // single request id to show.
                    frmCancelNotification frm = ((IGaldaRelFactory)this).CreateInstance<frmCancelNotification>();
                    frm.AppointmentQueue.Add(item.Id);
                    this.GaldaRelServices.ShowForm(frm);
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            { }
        }

        /// <summary>
        /// Fetches the cancelled requests for the current practice, practice EMR id and user,
        /// applies the three menu filters and binds the result to the grid.
        /// </summary>
        private void PopulateGrid()
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // The connection lives only for the fetch; filtering below works on the in-memory
                // collection.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    m_Data = GaldaRelAppointmentRequestCollection.GetCancelledByPracticeAndUser(cdb, Session.CurrentPractice.PracticeId,
                                Session.CurrentPracticeEmrId, Session.CurrentUser.Id);
                }

                // With Include Read Items unchecked, requests that have a ReadWhen value are
                // removed unless their status is Canceled.
                if (!m_mnuShowReadItems.Checked)
                {
                    int i = 0;
                    // The index only advances when nothing was removed, because RemoveAt shifts
                    // the next element into slot i. E.g. [read, read, unread]: i=0 removes the
                    // first, the second moves to 0 and is removed, the unread one moves to 0 and
                    // is kept, i becomes 1 and the loop ends.
                    while (i < m_Data.Count)
                    {
                        if (m_Data[i].ReadWhen.HasValue && m_Data[i].Status != AppointmentStatuses.Canceled)
                        {
                            m_Data.RemoveAt(i);
                        }
                        else
                        {
                            ++i;
                        }
                    }
                }

                // With Include Replied-To Items unchecked, requests whose status is Approved are
                // removed, using the same index-stepping loop.
                if (!m_mnuShowRepliedToItems.Checked)
                {
                    int i = 0;
                    while (i < m_Data.Count)
                    {
                        if (m_Data[i].Status == AppointmentStatuses.Approved && m_Data[i].Status != AppointmentStatuses.Canceled)
                        {
                            m_Data.RemoveAt(i);
                        }
                        else
                        {
                            ++i;
                        }
                    }
                }

                // With Include Cancelled Items unchecked, requests cancelled by the patient are
                // removed; this box starts unchecked in the designer, so they are hidden by
                // default.
                if (!m_mnuShowCancelledItems.Checked)
                {
                    int i = 0;
                    while (i < m_Data.Count)
                    {
                        if (m_Data[i].Status == AppointmentStatuses.PatientCanceled)
                        {
                            m_Data.RemoveAt(i);
                        }
                        else
                        {
                            ++i;
                        }
                    }
                }

                // After binding, handlers are re-wired and the provider and unread-icon columns
                // are hidden, overriding the designer's false settings.
                m_ocxApptRequestGrid.Data = m_Data;
                this.PopulateWithData();
                m_ocxApptRequestGrid.HideProviderField = true;
                m_ocxApptRequestGrid.HideUnreadIconField = true;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            { }
        }

        /// <summary>
        /// Periodic and event-driven refresh entry point; it reloads the grid from the database
        /// unless in design mode.
        /// </summary>
        public override void OnAutoRefresh()
        {
            if (this.DesignMode)
            {
                return;
            }

            PopulateGrid();
        }
        #endregion

        #region Properties
        /// <summary>
        /// Asks the base class first and only consults the injected provider when the base returns
        /// null and a provider has been set.
        /// </summary>
        protected override object GetService(Type service)
        {
            object retVal = base.GetService(service);
            if (retVal == null && m_ServiceProvider != null)
            {
                retVal = m_ServiceProvider.GetService(service);
            }
            return retVal;
        }

        #endregion

        /// <summary>
        /// Lets the host inject the fallback provider that GetService consults.
        /// </summary>
        IServiceProvider IServiceConsumer.ServiceProvider { get { return m_ServiceProvider; } set { m_ServiceProvider = value; } }
        /// <summary>
        /// Explicit IServiceProvider calls are routed through the overridden GetService, so they
        /// get the same base-then-injected lookup.
        /// </summary>
        object IServiceProvider.GetService(Type serviceType)
        {
            return this.GetService(serviceType);
        }

        /// <summary>
        /// Attached and detached through RefreshMenuEnabled rather than in the designer, so F5 or a
        /// click reloads the grid only while that property is true.
        /// </summary>
        private void m_mnuRefreshNow_Click(object sender, EventArgs e)
        {
            this.PopulateGrid();
        }

        /// <summary>
        /// Queues every selected request into one cancel-notification form and shows it; errors
        /// here are shown to the user. Open() calls this with null event args, which are not used.
        /// </summary>
        private void m_mnuOpen_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    // If any restricted items are found, show the restricted item message. EPM-3859
                    if (base.RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, false))
                    {
                        if (ForwardRestrictedItem())
                        {
                            ForwardMessage();
                        }
                        return;
                    }

                    GaldaRelAppointmentRequestCollection items = m_ocxApptRequestGrid.SelectedItems;
                    frmCancelNotification frm = ((IGaldaRelFactory)this).CreateInstance<frmCancelNotification>();
                    // Ids are added from the last selected item to the first, so the form's queue
                    // holds the selection in reverse order.
                    for (int i = items.Count - 1; i >= 0; i--)
                    {
                        frm.AppointmentQueue.Add(items[i].Id);
                    }
                    if (frm.AppointmentQueue.Count > 0)
                    {
                        this.GaldaRelServices.ShowForm(frm);
                    }
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Refreshes the context menu each time it opens: the encounter submenu gets the session's
        /// user, practice, enterprise, provider and location, and items are enabled or hidden by
        /// selection size, host application and restriction.
        /// </summary>
        private void m_Menu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                // These values must be set before CustomizeMenu so the submenu builds its entries
                // for the current session and selection.
                m_mnuAddToChart.CurrentUser = Session.CurrentUser;
                m_mnuAddToChart.CurrentUserId = Session.CurrentUserId;
                m_mnuAddToChart.CurrentPracticeEmrId = Session.CurrentPracticeEmrId;
                m_mnuAddToChart.CurrentEnterpriseEmrId = Session.CurrentEnterpriseEmrId;
                m_mnuAddToChart.CurrentEmrProviderId = Session.CurrentEmrProviderId;
                m_mnuAddToChart.CurrentEmrLocationId = Session.CurrentEmrLocationId;
                m_mnuAddToChart.CustomizeMenu(m_ocxApptRequestGrid.SelectedItems.Count, m_ocxApptRequestGrid.SelectedItems.ToArray());
                m_mnuAddToChart.ShowUpdateOriginalEnc = true;

                // Chained assignment sets all three to true right to left; this re-shows Add To
                // Encounter on every opening, since a previous restricted selection may have
                // hidden it.
                m_mnuAddToChart.Enabled = m_mnuAddToEncounter.Visible = m_mnuAddToEncounter.Enabled = true;

                // With nothing selected, open, send-task, delete and both add-to-chart items are
                // disabled; Go To Chart, Forward and Add To Encounter stay enabled.
                if (m_ocxApptRequestGrid.SelectedItems.Count == 0)
                {
                    m_mnuAddToExistingEncounter.Enabled = false;
                    m_mnuAddToNewEncounter.Enabled = false;
                    m_mnuOpen.Enabled = false;
                    m_mnuSendTaskTo.Enabled = false;
                    m_mnuDelete.Enabled = false;
                }
                else
                {
                    // In the EPM host the encounter submenu hides its new-encounter options and
                    // both direct add-to-chart items stay disabled.
                    if (this.GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM)
                    {
                        m_mnuAddToChart.ShowNewEncUnlocked = false;
                        m_mnuAddToChart.ShowNewEncLocked = false;
                        m_mnuAddToExistingEncounter.Enabled = false;
                        m_mnuAddToNewEncounter.Enabled = false;
                    }
                    else
                    {
                        m_mnuAddToExistingEncounter.Enabled = true;
                        m_mnuAddToNewEncounter.Enabled = true;
                    }

                    m_mnuOpen.Enabled = true;
                    m_mnuSendTaskTo.Enabled = true;
                    m_mnuDelete.Enabled = true;

                    // Check to see if any selected items are restricted items.  If even one is restricted, disable some functionality. EPM-3859
                    foreach (GaldaRelAppointmentRequest item in m_ocxApptRequestGrid.SelectedItems)
                    {
                        if (Session.IsRestrictedItem(item))
                        {
                            m_mnuAddToExistingEncounter.Visible = m_mnuAddToExistingEncounter.Enabled = 
                                m_mnuAddToChart.Visible = m_mnuAddToChart.Enabled =
                                m_mnuAddToEncounter.Visible = m_mnuAddToEncounter.Enabled =
                                m_mnuAddToNewEncounter.Visible = m_mnuAddToNewEncounter.Enabled = false;
                            break;
                        }
                    }
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Thin handler; the work, including the restricted-item check, is in
        /// AddSelectedToNewEncounter.
        /// </summary>
        private void m_mnuAddToNewEncounter_Click(object sender, EventArgs e)
        {
            if (this.DesignMode)
            {
                return;
            }

            this.AddSelectedToNewEncounter();
        }

        /// <summary>
        /// For each selected, non-restricted request, asks the user to pick an encounter in a modal
        /// dialog and attaches the request to it, sharing one database connection across the loop.
        /// Errors are shown to the user.
        /// </summary>
        private void m_mnuAddToExistingEncounter_Click(object sender, EventArgs e)
        {
            if (this.DesignMode)
            {
                return;
            }

            try
            {

                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    // If any restricted items are found, show the restricted item message. EPM-3859
                    if (base.RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                    {
                        return;
                    }

                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        foreach (GaldaRelAppointmentRequest request in m_ocxApptRequestGrid.SelectedItems)
                        {
                            // Don't copy restricted items. EPM-3859
                            if (Session.IsRestrictedItem(request))
                            {
                                continue;
                            }
                            using (var frmAddMsgToEncounter = ((IGaldaRelFactory)this).CreateInstance<frmAddMsgToEncounter>())
                            {
                                // The picker is limited to the request's patient and EMR practice,
                                // so the chosen encounter belongs to that patient.
                                frmAddMsgToEncounter.PatientId = request.PatientId;
                                frmAddMsgToEncounter.PracticeId = request.EmrPracticeId;

                                if (frmAddMsgToEncounter.ShowFormModal(this.FindForm()) == DialogResult.OK)
                                {
                                    PatientChart.AddApptRequest(cdb, Session.CurrentUser, frmAddMsgToEncounter.SelectedItem.Id, Session.CurrentEnterpriseEmrId, request);
                                }
                                else
                                {
                                    // Cancelling the picker for one request stops the remaining
                                    // requests too; those already added stay added.
                                    break;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(err);
            }
            finally
            { }
        }

        /// <summary>
        /// Adds every selected, non-restricted request to a new encounter using the session's
        /// provider and location. Both the menu handler and the host's AddToChart use this.
        /// </summary>
        private void AddSelectedToNewEncounter()
        {
            if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
            {
                // If any restricted items are found, show the restricted item message. EPM-3859
                if (base.RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                {
                    return;
                }

                // The wait cursor is shown and the control repainted before the database work
                // starts; the finally block puts the default cursor back even on failure.
                this.Cursor = Cursors.WaitCursor;
                this.Refresh();
                try
                {
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        foreach (GaldaRelAppointmentRequest request in m_ocxApptRequestGrid.SelectedItems)
                        {
                            // Don't copy restricted items. EPM-3859
                            if (Session.IsRestrictedItem(request))
                            {
                                continue;
                            }
                            PatientChart.AddApptRequestToNewEncounter(cdb, Session.CurrentUser, Session.CurrentEnterpriseEmrId, request, Session.CurrentEmrProviderId, Session.CurrentEmrLocationId);
                        }
                    }
                }
                catch (Exception err)
                {
                    ExceptionHandler.ShowGUI = true;
                    ExceptionHandler.HandleException(err);
                }
                finally
                {
                    this.Cursor = Cursors.Default;
                }
            }
        }

        /// <summary>
        /// On the first activation loads the filter preferences, restores the per-user grid layout
        /// (user id -1 when it does not parse) and fills the grid; every activation subscribes to
        /// AppointmentRequestOpened.
        /// </summary>
        public override void Activate()
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                base.Activate();

                if (m_FirstActivation)
                {
                    // Preferences are loaded before the grid is filled so PopulateGrid applies the
                    // user's saved filters instead of the designer defaults.
                    this.LoadSettings();
                    int currUserId;
                    if (int.TryParse(Session.CurrentUserId, out currUserId))
                    {
                        m_ocxApptRequestGrid.RecallGridSettings(currUserId);
                    }
                    else
                    {
                        m_ocxApptRequestGrid.RecallGridSettings(-1);
                    }

                    // Cleared before PopulateGrid so that later activations skip this block even
                    // if the load fails.
                    m_FirstActivation = false;
                    this.PopulateGrid();
                }

                // Items do not update when a response is made from the Authorization patient list. EPM-3527
                GaldaRelEvents.AppointmentRequestOpened.Subscribe(this.AppointmentRequestOpened);
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Saves the grid layout under the user's id (-1 if unparsable) and unsubscribes from
        /// AppointmentRequestOpened, pairing with the subscription made in Activate.
        /// </summary>
        public override void Deactivate()
        {
            try
            {
                if (this.DesignMode)
                {
                    return;
                }

                base.Deactivate();
                int currUserId;
                if (int.TryParse(Session.CurrentUserId, out currUserId))
                {
                    m_ocxApptRequestGrid.SaveGridSettings(currUserId);
                }
                else
                {
                    m_ocxApptRequestGrid.SaveGridSettings(-1);
                }

                GaldaRelEvents.AppointmentRequestOpened.Unsubscribe(this.AppointmentRequestOpened);
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Same refresh as AppointmentRequestHandled but for opened requests, and only received
        /// between Activate and Deactivate.
        /// </summary>
        private void AppointmentRequestOpened(object sender, AppointmentEventArgs e)
        {
            if (this.DesignMode)
            {
                return;
            }

            bool tmp = m_AutoRefreshEnabled;
            m_AutoRefreshEnabled = false;
            try
            {
                this.OnAutoRefresh();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                m_AutoRefreshEnabled = tmp;
            }
        }

        #region Send Tasks
        /// <summary>
        /// Menu entry for task creation; errors are shown to the user here, while the host's
        /// CreateTaskItem path logs them silently.
        /// </summary>
        private void m_mnuSendTaskTo_Click(object sender, EventArgs e)
        {
            try
            {
                this.SendSelectedTask();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Opens a new-task dialog for each selected request in turn, passing the patient id, a
        /// fixed subject, a fixed identifier string, the request's text and its restricted flag;
        /// cancelling one dialog stops the rest.
        /// </summary>
        private void SendSelectedTask()
        {
            try
            {
                foreach (GaldaRelAppointmentRequest request in this.m_ocxApptRequestGrid.SelectedItems)
                {
                    DialogResult result = this.GaldaRelServices.CreateNewTask(new string[1] { request.PatientId }, "Appointment request",
                        "c1836f42-f079-4fc3-8167-83e621deb88d", request.ToString(), Session.IsRestrictedItem(request));
                    if (result == DialogResult.Cancel)
                    {
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
            }
        }

        #endregion

        /// <summary>
        /// Menu and Delete-key entry point; errors are shown, unlike the host's Delete override.
        /// </summary>
        private void m_mnuDelete_Click(object sender, EventArgs e)
        {
            try
            {
                this.DeleteSelectedItems();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Builds a confirmation message for the selection, deletes the selected requests from the
        /// database if the user answers Yes, then reloads the grid whatever the answer.
        /// </summary>
        private void DeleteSelectedItems()
        {
            try
            {
                string msg;
                string appendStat = string.Empty;
                // A single item is named by its RequestedReason, or the no-request placeholder
                // when that is empty; a restricted item instead gets the restricted message, which
                // does not include the reason.
                if (m_ocxApptRequestGrid.SelectedItems.Count == 1)
                {
                    msg = m_ocxApptRequestGrid.SelectedItems[0].RequestedReason;
                    if (string.IsNullOrEmpty(msg))
                    {
                        msg = m_sNoRequestMsg.Value;
                    }
                    msg = Session.IsRestrictedItem(m_ocxApptRequestGrid.SelectedItems[0]) ? m_sDeleteRestrictedMsg.Value : String.Format(m_sDeleteMsgSingle.Value, msg);

                    // A Pending request triggers a warning line appended below the question.
                    if (m_ocxApptRequestGrid.SelectedItems[0].Status == AppointmentStatuses.Pending)
                    {
                        appendStat = "Please be aware that selected request has not been responded to.";
                    }
                }
                else
                {
                    // Inform the users that one of more of the responses have not been opened yet.
                    foreach (GaldaRelAppointmentRequest item in m_ocxApptRequestGrid.SelectedItems)
                    {
                        if (item.Status == AppointmentStatuses.Pending)
                        {
                            appendStat = "Please be aware that some of the selected requests have not been responded to.";
                        }
                    }
                    // E.g. three selected items give "Are you sure you want to delete 3 items?".
                    // With no selection this branch also runs and the count shown is 0.
                    msg = String.Format(m_sDeleteMsgMulti.Value, m_ocxApptRequestGrid.SelectedItems.Count);
                }

                if (!string.IsNullOrEmpty(appendStat))
                {
                    msg = msg + "\r\n" + appendStat;
                }

                if (MessageBox.Show(msg,
                   GalraNo.GaldaRel.UI.Properties.Resources.GalraNo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        GaldaRelAppointmentRequestCollection items = m_ocxApptRequestGrid.SelectedItems;
                        if (items != null)
                        {
                            // Items are flagged as deleted first, then DeleteSubset applies that
                            // to the database for the current user.
                            items.MarkAllDeleted();
                            items.DeleteSubset(cdb, Session.CurrentUser);
                        }
                    }
                }
                this.PopulateGrid();
            }
            catch (Exception ex)
            {
                // Errors are logged silently, and the handler's previous ShowGUI setting is put
                // back afterwards.
                bool beSilent = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = beSilent;
            }
            finally
            {
            }
        }

        #region IGaldaRelPluginBaseWrapper interface members

        /// <summary>
        /// Attaching only on a real change keeps the double-click handler from being added twice.
        /// In design mode the setter returns without touching the handler or the field.
        /// </summary>
        private bool GridEventsEnabled
        {
            get { return m_GridEventsEnabled; }
            set
            {
                if (this.DesignMode)
                {
                    return;
                }

                if (value != m_GridEventsEnabled)
                {
                    if (value != false)
                    {
                        m_ocxApptRequestGrid.ItemsDoubleClick += new ApptRequestGridEventHandler(this.m_ocxApptRequestGrid_ItemsDoubleClick);
                    }
                    else
                    {
                        m_ocxApptRequestGrid.ItemsDoubleClick -= new ApptRequestGridEventHandler(this.m_ocxApptRequestGrid_ItemsDoubleClick);
                    }
                }

                m_GridEventsEnabled = value;
            }
        }

        /// <summary>
        /// Same change-only pattern for the Refresh Now click handler, without the design-mode
        /// guard.
        /// </summary>
        public bool RefreshMenuEnabled
        {
            get { return m_RefreshMenuEnabled; }
            set
            {
                if (value != m_RefreshMenuEnabled)
                {
                    if (value != false)
                    {
                        m_mnuRefreshNow.Click += new EventHandler(this.m_mnuRefreshNow_Click);
                    }
                    else
                    {
                        m_mnuRefreshNow.Click -= new EventHandler(this.m_mnuRefreshNow_Click);
                    }
                }

                m_RefreshMenuEnabled = value;
            }
        }

        /// <summary>
        /// The unread count comes straight from the grid.
        /// </summary>
        public override int NumberUnreadItems
        {
            get
            {
                return m_ocxApptRequestGrid.NumberUnreadItems;
            }
        }

        /// <summary>
        /// Host-driven delete; same work as the menu item, but errors are logged without a dialog.
        /// </summary>
        public override void Delete()
        {
            try
            {
                this.DeleteSelectedItems();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            { }
        }
        /// <summary>
        /// Host-driven task creation through SendSelectedTask, with errors logged silently.
        /// </summary>
        public override void CreateTaskItem()
        {
            try
            {
                this.SendSelectedTask();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            { }
        }
        /// <summary>
        /// Host-driven add to chart, which always uses a new encounter.
        /// </summary>
        public override void AddToChart()
        {
            try
            {
                this.AddSelectedToNewEncounter();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
            }
        }
        /// <summary>
        /// Navigates to the chart of the first selected request's patient once the restricted-item
        /// check passes; with nothing selected it does nothing.
        /// </summary>
        public override void GoToChart()
        {
            try
            {
                if (m_ocxApptRequestGrid.SelectedItems.Count > 0)
                {
                    // If any restricted items are found, show the restricted item message. EPM-3859
                    if (base.RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                    {
                        return;
                    }

                    this.GaldaRelServices.FireGoToPatientChart(m_ocxApptRequestGrid.SelectedItems[0].PatientId);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
            }
        }
        /// <summary>
        /// Reuses the Open menu handler; the null event args are never read there.
        /// </summary>
        public override void Open()
        {
            try
            {
                m_mnuOpen_Click(this, null);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
            }
        }

        /// <summary>
        /// Goes to the chart of the first selected request that has a patient id and is not
        /// restricted, then stops; errors are shown to the user.
        /// </summary>
        private void m_mnuGoToChart_Click(object sender, EventArgs e)
        {
            try
            {
                // Don't update a restricted chart. EPM-3859
                if (base.RestrictedItemsFound(m_ocxApptRequestGrid.SelectedItems, true))
                {
                    return;
                }
                foreach (GaldaRelAppointmentRequest msg in m_ocxApptRequestGrid.SelectedItems)
                {
                    if (!String.IsNullOrEmpty(msg.PatientId))
                    {
                        // Don't update patient chart which is marked as restricted. EPM-3859
                        if (Session.IsRestrictedItem(msg)) { continue; }

                        this.GaldaRelServices.FireGoToPatientChart(msg.PatientId);
                        break;
                    }
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(err);
            }
            finally { }
        }
        #endregion

        #region Auto Refresh Settings 

        /// <summary>
        /// Reads the three filter preferences stored under the user's login id and applies them to
        /// the menu check marks. A missing or unparsable value leaves the designer default (read
        /// and replied-to shown, cancelled hidden).
        /// </summary>
        private void LoadSettings()
        {
             string temp;
             bool v;
             bool tmp = this.ShowItemsEventsEnabled;
            // CheckedChanged handlers are detached first so these programmatic changes do not save
            // settings and reload the grid; the previous state is restored in finally.
            this.ShowItemsEventsEnabled = false;
            try
            {
                //Show Read Items
                temp = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId,
                        "ApptInbox/Include Read Items");
                if (bool.TryParse(temp, out v))
                {
                    m_mnuShowReadItems.Checked = v;
                }

                //Show Replied-To Items
                temp = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId,
                        "ApptInbox/Include Replied-To Items");
                if (bool.TryParse(temp, out v))
                {
                    m_mnuShowRepliedToItems.Checked = v;
                }

                //Show Cancelled Items
                temp = Session.CurrentUserPreferences.GetItem("GaldaRel", Session.CurrentUser.LoginId,
                        "ApptInbox/Include Cancelled Items");
                if (bool.TryParse(temp, out v))
                {
                    m_mnuShowCancelledItems.Checked = v;
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
                this.ShowItemsEventsEnabled = tmp;
            }
        }

        /// <summary>
        /// Writes the three check states as "True" or "False" under the user's login id, then
        /// persists the preference set through a fresh database connection.
        /// </summary>
        private void SaveSettings()
        {
            bool tmp = this.ShowItemsEventsEnabled;
            this.ShowItemsEventsEnabled = false;
            try
            {
                Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId,
                    "ApptInbox/Include Read Items", m_mnuShowReadItems.Checked.ToString(), Session.CurrentUserId);

                Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId,
                    "ApptInbox/Include Replied-To Items", m_mnuShowRepliedToItems.Checked.ToString(), Session.CurrentUserId);

                Session.CurrentUserPreferences.SetItem("GaldaRel", Session.CurrentUser.LoginId,
                    "ApptInbox/Include Cancelled Items", m_mnuShowCancelledItems.Checked.ToString(), Session.CurrentUserId);

                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    Session.CurrentUserPreferences.Save(cdb, Session.CurrentUser);
                }
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
                this.ShowItemsEventsEnabled = tmp;
            }
        }

        /// <summary>
        /// Runs when a filter item is toggled: saves all three preferences and reloads the grid
        /// with the new filter. Handlers are detached meanwhile so nothing in the save or reload
        /// re-enters this method.
        /// </summary>
        private void ShowItems_CheckedChanged(object sender, EventArgs e)
        {
            if (this.DesignMode)
            {
                return;
            }

            bool tmp = this.ShowItemsEventsEnabled;
            this.ShowItemsEventsEnabled = false;
            try
            {
                this.SaveSettings();
                this.PopulateGrid();
            }
            catch (Exception err)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(err);
            }
            finally
            {
                this.ShowItemsEventsEnabled = tmp;
            }
        }

        /// <summary>
        /// The field is updated before the handlers change, and nothing happens when the value is
        /// unchanged, so each filter item has the handler at most once.
        /// </summary>
        private bool ShowItemsEventsEnabled
        {
            get { return m_ShowItemsEventsEnabled; }
            set
            {
                if (value != m_ShowItemsEventsEnabled)
                {
                    m_ShowItemsEventsEnabled = value;
                    if (m_ShowItemsEventsEnabled)
                    {
                        m_mnuShowReadItems.CheckedChanged += new EventHandler(this.ShowItems_CheckedChanged);
                        m_mnuShowRepliedToItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowCancelledItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
                    }
                    else
                    {
                        m_mnuShowReadItems.CheckedChanged -= new EventHandler(this.ShowItems_CheckedChanged);
                        m_mnuShowRepliedToItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                        m_mnuShowCancelledItems.CheckedChanged -= new EventHandler(ShowItems_CheckedChanged);
                    }
                }
            }
        }

        #endregion

        private void forwardToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ForwardMessage();
        }

        /// <summary>
        /// Forwards the first selected request: the forward form shows its note thread, and on OK a
        /// comment note recording the forward is saved together with the reassigned request in one
        /// transaction.
        /// </summary>
        private void ForwardMessage()
        {
            string itemDescription;
            if (this.m_ocxApptRequestGrid.SelectedItems.Count == 0)
            {
                return;
            }
            var request = this.m_ocxApptRequestGrid.SelectedItems[0];
            try
            {
                using (frmForwardItem frm = ((IGaldaRelFactory)this).CreateInstance<frmForwardItem>())
                {
                    if (frm == null)
                        return;

                    // Notes are loaded on demand only when the request has none yet, so the form's
                    // thread shows the existing history.
                    if (request.Notes == null)
                    {
                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                            request.LoadNotes(cdb);
                    }

                    // A restricted request's description leaves out the patient's name.
                    if (Session.IsRestrictedItem(request))
                    {
                        itemDescription = "Appointment request from restricted patient.";
                    }
                    else
                    {
                        itemDescription = String.Format("Appointment request from {0}.", request.PatientLastName + " " + request.PatientFirstName);
                    }

                    frm.ItemDescription = itemDescription;
                    frm.ItemId = request.Id;
                    frm.Thread = request.Notes;

                    if (frm.ShowFormModal() == DialogResult.OK)
                    {
                        var note = new GaldaRelObjectNote();
                        note.CreatedBy = Session.CurrentUser.Id;
                        note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                        note.CreatedByLastName = Session.CurrentUser.Person.LastName;
                        // Created and modified times share one UTC value, and IsDirty is set so
                        // the note is written when saved.
                        note.CreateTimeStamp = DateTime.UtcNow;
                        note.IsDirty = true;
                        note.ModifiedBy = Session.CurrentUser.Id;
                        note.ModifyTimeStamp = note.CreateTimeStamp;
                        note.ObjectId = request.Id;
                        // The note names the chosen user when a display name is available, falls
                        // back to the principal id, and otherwise just says the item was
                        // forwarded.
                        if (!String.IsNullOrEmpty(frm.SelectedPrincipalName))
                        {
                            note.Text = String.Format("(Forwarded this item to user {0})",
                                frm.SelectedPrincipalName);
                        }
                        else if (!String.IsNullOrEmpty(frm.SelectedPrincipal))
                        {
                            note.Text = String.Format("(Forwarded this item to user with Id {0})",
                                frm.SelectedPrincipal);
                        }
                        else
                        {
                            note.Text = String.Format("(Forwarded this item)");
                        }
                        note.Type = GaldaRelObjectNoteTypes.Comment;

                        frm.NewNote = note;

                        request.AssignedTo = frm.SelectedPrincipal;
                        request.AssignedToType = frm.SelectedPrincipalType;

                        // Clearing ReadWhen makes the request show as unread for whoever it is now
                        // assigned to.
                        request.ReadWhen = null;   // Mark as unread (for the assignedTo user)

                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        {
                            // The note and the request are saved in one block; if either save
                            // throws, Complete is never reached.
                            using (TransactionalBlock saveBlock = new TransactionalBlock(cdb))
                            {
                                if (frm.NewNote != null)
                                {
                                    frm.NewNote.Save(cdb, Session.CurrentUser);
                                }
                                request.Save(cdb, Session.CurrentUser);

                                saveBlock.Complete();
                            }

                        }
                    }
                }
            }
            catch (Exception err)
            {
                // Errors here are shown to the user, and the handler's previous ShowGUI setting is
                // restored afterwards.
                bool beSilent = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(err);
                ExceptionHandler.ShowGUI = beSilent;
            }
            finally { }
        }

        /// <summary>
        /// Passes the host's inbox-selected notification to the grid; any exception is discarded
        /// without logging.
        /// </summary>
        public override void FireOnInboxSelected()
        {
            try
            {
                m_ocxApptRequestGrid.FireOnInboxSelected();
            }
            catch (Exception)
            { }
        }
    }
}
