/*
 * Shows template items in an inbox panel, filtered by the user's routing rules for the Templates
 * category, and turns grid events into NextMDServices calls. OnLoad runs PopulateWithData, which
 * loads the routing rules into m_RoutingRules and calls OnAutoRefresh to fill the grid and raise
 * OnDataRefresh. Selecting an item deactivates the panel and starts an import. The service's
 * OnTemplateImported event then refreshes the panel and reactivates it. Inbox commands such as
 * Delete, Open and GoToChart pass straight to the grid. Errors go to the static
 * ExceptionHandler.ShowGUI flag, which most handlers set to false before reporting.
 */
using System;
using System.Text;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Templates;

namespace GalraNo.NextMD.UI.Plugins.EMR
{
    partial class InboxTemplates : InboxPluginBase
    {
        /// <summary>
        /// OnAutoRefresh raises this after each refresh attempt, including failed ones, but only
        /// once routing rules are loaded; it is checked for null first, since it has no subscribers
        /// by default.
        /// </summary>
        public event InboxPluginBaseRefreshEvent OnDataRefresh;
        /// <summary>
        /// Null until PopulateWithData succeeds; while it is null, OnAutoRefresh does nothing and
        /// OnDataRefresh is not raised.
        /// </summary>
        private UserRoutingRulesCollection m_RoutingRules;

        public InboxTemplates()
        {
            try
            {
                InitializeComponent();

                // The grid events are wired only outside design mode; an error while building the
                // control is reported with ShowGUI set to false.
                if (this.DesignMode) return;

                ctlEmrWorkFlowGenericGrid1.OnItemSelected += ctlEmrWorkFlowGenericGrid1_OnItemSelected;
                ctlEmrWorkFlowGenericGrid1.OnPatientSelected += ctlEmrWorkFlowGenericGrid1_OnPatientSelected;
                ctlEmrWorkFlowGenericGrid1.OnRefreshNow += ctlEmrWorkFlowGenericGrid1_OnRefreshNow;
                ctlEmrWorkFlowGenericGrid1.OnSendTemplate += ctlEmrWorkFlowGenericGrid1_OnSendTemplate;
                ctlEmrWorkFlowGenericGrid1.OnRevokeTemplate += ctlEmrWorkFlowGenericGrid1_OnRevokeTemplate;
                ctlEmrWorkFlowGenericGrid1.OnSendTask += ctlEmrWorkFlowGenericGrid1_OnSendTask;
                ctlEmrWorkFlowGenericGrid1.OnFireGotoChart += ctlEmrWorkFlowGenericGrid1_OnFireGotoChart;
                ctlEmrWorkFlowGenericGrid1.OnForwardItem += ctlEmrWorkFlowGenericGrid1_OnForwardItem;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// The only handler that forces ShowGUI to true for its report. It restores the saved value
        /// afterwards, so the shared static flag is left as it was.
        /// </summary>
        void ctlEmrWorkFlowGenericGrid1_OnForwardItem(NGWebObject item)
        {
            try
            {
                NextMDServices.ForwardTemplate(item);
            }
            catch (Exception ex)
            {
                bool show = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = show;
            }
        }

        /// <summary>
        /// The inner catch reports failures of the chart call under whatever ShowGUI currently
        /// holds, without changing it. The outer catch sets ShowGUI to false.
        /// </summary>
        void ctlEmrWorkFlowGenericGrid1_OnFireGotoChart(string patientID)
        {
            try
            {
                if (DesignMode) return;
                try
                {
                    // do we have a patient selected?
                    if (!string.IsNullOrEmpty(patientID) == true)
                    {
                        // all infopath plugins should respond to this event, and update their contents accordingly...
                        NextMDServices.FireGoToPatientChart(patientID);
                    }
                }
                catch (Exception ex2)
                {
                    ExceptionHandler.HandleException(ex2);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Creates a task for a completed template assignment. A null item is ignored, and any
        /// failure is reported with ShowGUI set to true.
        /// </summary>
        void ctlEmrWorkFlowGenericGrid1_OnSendTask(NGWebObject ditem)
        {
            try
            {
                if (ditem != null)
                {
                    using (var db = new ClientDatabaseConnection())
                    {
                        // Throws InvalidCastException if the item is not a
                        // NextMDTemplateAssignment; the catch below reports it.
                        NextMDTemplateAssignment assign = (NextMDTemplateAssignment)ditem;

                        // build our summary
                        var summary = new StringBuilder();
                        // For a set named Intake, the summary reads "Patient <first> <last>", then
                        // "Has completed the Online Template Set Intake on <DateCompleted>", each
                        // line ending in CRLF.
                        summary.AppendFormat("Patient {0} {1}\r\n", assign.PatientFirstName, assign.PatientLastName);
                        summary.AppendFormat("Has completed the Online Template Set {0} on {1}\r\n", assign.Name, assign.DateCompleted);

                        // The task is addressed to a single recipient, the assignment's
                        // EMRPersonID. Its restricted flag is taken from Session.IsRestrictedItem
                        // for the same item.
                        NextMDServices.CreateNewTask(new string[] { assign.EMRPersonID }, "Completed Online Formsets", "6d9075d9-5833-4c07-8ade-bd18cd307c7c", summary.ToString(), 
                            Session.IsRestrictedItem(ditem));
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Runs when the service reports a finished import, which
        /// ctlEmrWorkFlowGenericGrid1_OnItemSelected waits for. It unsubscribes itself so it does
        /// not stay attached to the shared service, then refreshes the grid and reactivates the
        /// panel.
        /// </summary>
        private void NextMDServices_OnTemplateImported()
        {
            try
            {
                if (this.DesignMode) return;

                //remove the event
                NextMDServices.OnTemplateImported -= NextMDServices_OnTemplateImported;

                // refresh ourselves
                OnAutoRefresh();
                Activate();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void ctlEmrWorkFlowGenericGrid1_OnRevokeTemplate()
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            try
            {
                // Becomes an empty string when nothing is selected or the selection is not a
                // template assignment, and the empty string is still passed to RevokeTemplate.
                string EMRID = ctlEmrWorkFlowGenericGrid1.CurrentItem != null && ctlEmrWorkFlowGenericGrid1.CurrentItem is NextMDTemplateAssignment ?
                    (ctlEmrWorkFlowGenericGrid1.CurrentItem as NextMDTemplateAssignment).EMRPersonID : string.Empty;
                NextMDServices.RevokeTemplate(EMRID);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }

        }

        private void ctlEmrWorkFlowGenericGrid1_OnSendTemplate()
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            try
            {
                // Reads CurrentItem once and applies the same rule: a non-assignment or null
                // selection sends an empty EMRID to ExportTemplate.
                var current = ctlEmrWorkFlowGenericGrid1.CurrentItem;
                string EMRID = current != null && current is NextMDTemplateAssignment ?
                    (current as NextMDTemplateAssignment).EMRPersonID : string.Empty;
                NextMDServices.ExportTemplate(EMRID);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }


        private void ctlEmrWorkFlowGenericGrid1_OnRefreshNow()
        {
            // Can't just blindly call Assign routing rules to Control,
            // since we don't want to needlessly release held templates.
            // Need to refresh even if the grid is in the 'held' state
            try
            {
                // if we are "DesignTime" just quit
                if (this.DesignMode) return;

                OnAutoRefresh();
                Activate();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Null or empty ids are ignored; any other id is broadcast through
        /// NextMDServices.FirePatientSelected.
        /// </summary>
        private void ctlEmrWorkFlowGenericGrid1_OnPatientSelected(string patientID)
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            try
            {
                // do we have a patient selected?
                if (!string.IsNullOrEmpty(patientID) == true)
                {
                    // all infopath plugins should respond to this event, and update their contents accordingly...
                    NextMDServices.FirePatientSelected(patientID);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        private void ctlEmrWorkFlowGenericGrid1_OnItemSelected(NGWebObject item)
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            try
            {
                // The panel is deactivated for the length of the import. The import-complete path
                // refreshes and calls Activate again, as does the OnRefreshNow handler.
                Deactivate();
                // Subscribing before ImportTemplate is called means a completion raised during the
                // call itself is still handled.
                NextMDServices.OnTemplateImported += NextMDServices_OnTemplateImported;
                NextMDServices.ImportTemplate(item.Id);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Fills the grid from the given rules collection for the Templates category and current
        /// practice. m_RoutingRules is not changed, so the next OnAutoRefresh shows the stored
        /// rules again.
        /// </summary>
        private void ocxRoutingLists1_OnRoutingRulesSelected(UserRoutingRulesCollection rules)
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            try
            {
                ctlEmrWorkFlowGenericGrid1.PopulateControlWithData(MessageCategories.Templates, rules, Session.CurrentPractice.Id);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }


        protected override void OnLoad(EventArgs e)
        {
            try
            {
                // The base load runs first; data loading follows only at runtime.
                base.OnLoad(e);

                // if we are "DesignTime" just quit
                if (this.DesignMode) return;

                PopulateWithData();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Loads this user's Templates routing rules and fills the grid. ShowGUI is forced to false
        /// for the whole load, and the caller's value is restored in finally even when loading
        /// fails.
        /// </summary>
        public void PopulateWithData()
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            bool show = ExceptionHandler.ShowGUI;
            try
            {
                ExceptionHandler.ShowGUI = false;

                using (var db = new ClientDatabaseConnection())
                {
                    // The rules are keyed by current user, current practice and the Templates
                    // category. OnAutoRefresh opens its own connection while this one is still
                    // open.
                    m_RoutingRules = new UserRoutingRulesCollection(db, Session.CurrentUserId, Session.CurrentPractice.Id, MessageCategories.Templates);
                    OnAutoRefresh();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                ExceptionHandler.ShowGUI = show;
            }
        }

        private void ocxRoutingLists1_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Single-rule version of the collection handler above; it also leaves m_RoutingRules
        /// unchanged.
        /// </summary>
        private void ocxRoutingLists1_OnRoutingRuleSelected(UserRoutingRule rule)
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            try
            {
                ctlEmrWorkFlowGenericGrid1.PopulateControlWithData(MessageCategories.Templates, rule, Session.CurrentPractice.Id);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Repopulates the grid from m_RoutingRules on a fresh connection that is disposed after
        /// each call. OnDataRefresh is raised in finally, so listeners hear about failed refreshes
        /// too.
        /// </summary>
        public override void OnAutoRefresh()
        {
            // if we are "DesignTime" just quit
            if (this.DesignMode) return;

            if (m_RoutingRules != null)
            {
                try  
                {
                    using (var db = new ClientDatabaseConnection())
                    {
                        ctlEmrWorkFlowGenericGrid1.PopulateControlWithData(db, MessageCategories.Templates, m_RoutingRules, Session.CurrentPractice.Id);
                    }
                }
                catch (Exception ex)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex);
                }
                finally
                {
                    if (OnDataRefresh != null)
                        OnDataRefresh();
                }
            }
        }

        public override int NumberUnreadItems
        {
            get
            {
                // Reports the grid's unread count without caching it.
                return (ctlEmrWorkFlowGenericGrid1.NumberUnread);
            }
        }

        public override void Delete()
        {
            ctlEmrWorkFlowGenericGrid1.DeleteSelected();
        }

        public override void CreateTaskItem()
        {
            ctlEmrWorkFlowGenericGrid1.CreateTaskItem();
        }

        /// <summary>
        /// Does nothing when RestrictedItemsFound returns true or nothing is selected. Otherwise it
        /// starts the same deactivate-and-import path as selecting the item in the grid.
        /// </summary>
        public override void AddToChart()
        {   // Restricted items check
            if (RestrictedItemsFound(ctlEmrWorkFlowGenericGrid1.CurrentItem, true)) return;
            if (ctlEmrWorkFlowGenericGrid1.CurrentItem != null)
            {
                ctlEmrWorkFlowGenericGrid1_OnItemSelected(ctlEmrWorkFlowGenericGrid1.CurrentItem);
            }
        }

        public override void ComposeNew()
        {
        }

        public override void GoToChart()
        {
            ctlEmrWorkFlowGenericGrid1.GoToChart();
        }

        public override void Open()
        {
            try
            {
                // Open errors are reported with ShowGUI set to false.
                ctlEmrWorkFlowGenericGrid1.Open();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        public override NextMDServices NextMDServices
        {
            get
            {
                return base.NextMDServices;
            }
            set
            {
                base.NextMDServices = value;
            }
        }

        /// <summary>
        /// Any exception from the grid is discarded without being reported.
        /// </summary>
        public override void FireOnInboxSelected()
        {
            try
            {
                ctlEmrWorkFlowGenericGrid1.FireOnInboxSelected();
            }
            catch (Exception)
            {
            }
        }
    }
}
