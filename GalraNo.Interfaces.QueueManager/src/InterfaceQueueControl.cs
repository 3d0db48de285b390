/*
 * Hosts a two-tab ribbon above a panel that shows either the interface queue grid or the batch
 * export grid, depending on the selected tab. Every ribbon and context-menu click arrives in one
 * switch on the tool key, and most handlers log and forward to MainApp. The permission mediators
 * push HoldingTankMenuState and BatchMenuState through SetMenuState, which enables tools and
 * rebuilds the dynamic clinical match submenus; those items are remembered in dynamicMatchElements
 * so that an otherwise unknown click key can be mapped back to its item. InitializeUIForUser must
 * run after MainApp is set, because it already refreshes batches through MainApp.
 */
namespace GalraNo.Interfaces.QueueManager
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Timers;
    using System.Windows.Forms;
    using Contracts;
    using Contracts.BatchProcessing;
    using Contracts.HoldingTankApplication;
    using Contracts.UI;
    using Contracts.UI.BatchProcessing;
    using Contracts.UI.Menu;
    using HoldingTankApplication;
    using Infragistics.Shared;
    using Infragistics.Win;
    using Infragistics.Win.UltraWinToolbars;
    using LocalUserSettings;
    using UI.BatchProcessing;
    using UI.OrphanedView;

    public partial class InterfaceQueueControl : UserControl, IHoldingTankMenu, IOrphanedRecordsListener, IBatchMenu
    {
        /// <summary>
        /// Backing value for DatabaseRowCount; nothing in this class writes it except that
        /// property's setter.
        /// </summary>
        private int databaseRowCount;
        /// <summary>
        /// Clinical menu items currently shown as tools in the five match submenus; each item's
        /// caption is also its tool key. The list is emptied and refilled on every
        /// HoldingTankMenuState.
        /// </summary>
        private List<ClinicalMenuItemSummary> dynamicMatchElements = new List<ClinicalMenuItemSummary>();
        /// <summary>
        /// Cached copy of the grid's user setting; the GridSettings getter overwrites it from the
        /// grid before returning it.
        /// </summary>
        private GridSetting gridSetting = new GridSetting();
        /// <summary>
        /// The batch grid exists from construction but is only placed in gridPanel while the Batch
        /// Export tab is selected. Its context menu and selection listener are wired in
        /// InitializeUIForUser either way.
        /// </summary>
        private BatchQueueControl batchExportGrid = new BatchQueueControl();
        private int viewRowCount;
        /// <summary>
        /// Last permission value for the orphaned view; combined with orphanedRecordsExist each
        /// time the orphaned button appearance is redrawn, since the two inputs arrive through
        /// different calls.
        /// </summary>
        private bool orphanedViewEnabled;
        /// <summary>
        /// Set only through SetOrphanedRecordsIndication.
        /// </summary>
        private bool orphanedRecordsExist;

        /// <summary>
        /// Builds the designer layout only; session, mediators and data are wired later by
        /// InitializeUIForUser.
        /// </summary>
        public InterfaceQueueControl()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Binds both grids to their context menus and selection mediators, subscribes this control
        /// to the GUI and batch permission mediators, then loads queue and batch data. The listener
        /// registrations make later SetMenuState calls reach this control.
        /// </summary>
        public void InitializeUIForUser()
        {
            // The key must match the popup menu tool created in InitializeComponent.
            this.gridControl.SetGridContextMenu(this.InterfaceQueueRibbon, "gridContextMenu");
            this.gridControl.AddSelectionListener(UserSession.Instance.MessageSelectionMediator);
            this.batchExportGrid.SetGridContextMenuUltra(this.InterfaceQueueRibbon, "batchContextMenu");
            this.batchExportGrid.AddSelectionListener(UserSession.Instance.BatchSelectionMediator);
            UserSession.Instance.GuiPermissionsMediator.AddListener(this);
            UserSession.Instance.BatchPermissionsMediator.AddListener(this);
            // The queue refresh goes through the HTApplication singleton rather than MainApp.
            this.RefreshGrid();
            // Calls MainApp.RefreshBatches, so MainApp has to be assigned before this method runs.
            this.RefreshBatchButtonClicked();
            // Initial tab visibility comes from the user's permissions; a later BatchMenuState
            // replaces it with BatchProcessingEnabled.
            this.InterfaceQueueRibbon.Ribbon.Tabs["Batch Export"].Visible = UserSession.Instance.User.Permissions.BatchExport;
        }

        /// <summary>
        /// Reads and writes the grid's user setting; the designer attributes keep it out of the
        /// designer and serialized form code.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GridSetting GridSettings
        {
            get
            {
                // Re-read on every get so that changes made in the grid itself, not only the last
                // value set here, are returned.
                this.gridSetting = this.gridControl.UserSetting;
                return this.gridSetting;
            }

            set
            {
                this.gridSetting = value;
                this.gridControl.UserSetting = this.gridSetting;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public InterfaceQueueGridControl QueueGridControl
        {
            get
            {
                return this.gridControl;
            }
        }

        /// <summary>
        /// Application facade that nearly every command forwards to; a command invoked while it is
        /// null throws a NullReferenceException.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IHTApplication MainApp
        {
            get;
            set;
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IBatchGrid BatchGrid
        {
            get
            {
                return this.batchExportGrid;
            }
        }

        /// <summary>
        /// Every assignment raises DatabaseRowCountChanged, even when the value is unchanged.
        /// </summary>
        public int DatabaseRowCount
        {
            get
            {
                return this.databaseRowCount;
            }

            set
            {
                this.databaseRowCount = value;
                this.OnDatabaseRowCountChanged(this.databaseRowCount);
            }
        }

        /// <summary>
        /// Declared as a plain EventHandler, but the args passed are RowCountEventArgs, so
        /// subscribers cast to read the count.
        /// </summary>
        public event System.EventHandler DatabaseRowCountChanged;

        protected virtual void OnDatabaseRowCountChanged(int newCount)
        {
            if (this.DatabaseRowCountChanged != null)
            {
                this.DatabaseRowCountChanged(this, new RowCountEventArgs(newCount));
            }
        }

        /// <summary>
        /// Same pattern as DatabaseRowCount: every set raises ViewRowCountChanged.
        /// </summary>
        public int ViewRowCount
        {
            get
            {
                return this.viewRowCount;
            }

            set
            {
                this.viewRowCount = value;
                this.OnViewRowCountChanged(this.viewRowCount);
            }
        }

        public event System.EventHandler ViewRowCountChanged;

        protected virtual void OnViewRowCountChanged(int newCount)
        {
            if (this.ViewRowCountChanged != null)
            {
                this.ViewRowCountChanged(this, new RowCountEventArgs(newCount));
            }
        }

        /// <summary>
        /// The sort tool's checked state means oldest first, so it is set to the inverse of the
        /// stored ViewNewest flag: ViewNewest true gives Checked false.
        /// </summary>
        public void ApplyRibbonSettings()
        {
            ((StateButtonTool)this.InterfaceQueueRibbon.Tools["SortButton"]).Checked = !LocalUserSettings.LocalUserSettings.Instance.MainApp.ViewNewest;
        }

        /// <summary>
        /// Enabling comes first, then the dynamic submenu items are rebuilt from the same state.
        /// </summary>
        public void SetMenuState(HoldingTankMenuState state)
        {
            this.EnableAndDisableHoldingTankMenuItemsForMenuState(state);
            this.RefreshDynamicRibbonElementsForState(state);
        }

        public void SetMenuState(BatchMenuState state)
        {
            this.EnableAndDisableBatchMenuItemsForMenuState(state);
        }

        /// <summary>
        /// The auto-update timer is created only when auto update is first turned on, so it may
        /// still be null here; it is stopped before it is disposed.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.AutoUpdateTimer != null)
            {
                this.AutoUpdateTimer.Stop();
                this.AutoUpdateTimer.Dispose();
            }

            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Refreshes queue data through the shared refresh logic instead of touching the grid
        /// directly.
        /// </summary>
        private void RefreshGrid()
        {
            HTApplication.Instance.RefreshBL.Refresh();
        }

        /// <summary>
        /// This and the other Match wrappers below bracket a MainApp call with trace entries and
        /// add no logic of their own.
        /// </summary>
        private void MatchPerson()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchPerson() started.");
            this.MainApp.MatchPerson();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchPerson() exited.");
        }

        private void MatchProvider()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchProvider called");
            this.MainApp.MatchProvider();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchProvider exited");
        }

        private void MatchLocation()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLocation called");
            this.MainApp.MatchLocation();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLocation exited");
        }

        /// <summary>
        /// The menu item's Id string is converted with Convert.ToInt32, so non-numeric text throws
        /// FormatException and null becomes 0.
        /// </summary>
        private void MatchAllergy(string indexToChange)
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchAllergy(" + indexToChange + ") called");
            this.MainApp.MatchAllergy(System.Convert.ToInt32(indexToChange));
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchAllergy(" + indexToChange + ") exited");
        }

        private void MatchCategory()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchCategory called");
            this.MainApp.MatchCategories();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchCategory exited");
        }

        private void MatchMedication(string index)
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchMedication called");
            this.MainApp.MatchMedication(System.Convert.ToInt32(index));
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchMedication exited");
        }

        private void MatchLabOrder(string orderIndex)
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLabOrder called");
            this.MainApp.MatchLabOrder(System.Convert.ToInt32(orderIndex));
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLabOrder exited");
        }

        private void MatchLabProvider(string labIndex)
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLabProvider called");
            this.MainApp.MatchLabProvider(System.Convert.ToInt32(labIndex));
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLabProvider exited");
        }

        /// <summary>
        /// The order number is passed through as a string; only the lab and panel indices are
        /// converted to integers.
        /// </summary>
        private void MatchLabTest(string labOrderNum, string labIndex, string panelIndex)
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLabTest called");
            this.MainApp.MatchLabTest(labOrderNum, System.Convert.ToInt32(labIndex), System.Convert.ToInt32(panelIndex));
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MatchLabTest exited");
        }

        /// <summary>
        /// Dispatches on the tool key, not the caption, so a ribbon button and a context-menu entry
        /// that share a key run the same handler. The slower operations show the wait cursor around
        /// the call.
        /// </summary>
        private void ultraToolbarsManager1_ToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case "Clear Filters":
                    this.ClearFilters();
                    break;
                // "ButtonTool1" is the key of the tool the designer captions "Orphaned View".
                case "ButtonTool1":
                    this.OrphanedViewClicked();
                    break;
                case "Filter":
                    this.FilterButtonClicked();
                    break;
                case "Automatch Selected":
                    Cursor.Current = Cursors.WaitCursor;
                    this.AutoMatchSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Automatch All Orders":
                    Cursor.Current = Cursors.WaitCursor;
                    this.AutoMatchAll();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Match Person":
                    this.MatchPerson();
                    break;
                case "Refresh":
                    this.RefreshGrid();
                    break;
                case "Revert Selected":
                    Cursor.Current = Cursors.WaitCursor;
                    this.RevertSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Revert All":
                    Cursor.Current = Cursors.WaitCursor;
                    this.RevertAll();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Commit All":
                    Cursor.Current = Cursors.WaitCursor;
                    this.CommitAll();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Commit Selected":
                    Cursor.Current = Cursors.WaitCursor;
                    this.CommitSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Delete":
                    Cursor.Current = Cursors.WaitCursor;
                    this.DeleteButtonClicked();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Match Category":
                    this.MatchCategory();
                    break;
                case "Match Location":
                    this.MatchLocation();
                    break;
                case "Match Provider":
                    this.MatchProvider();
                    break;
                case "Options...":
                    this.AutomatchOptionsClicked();
                    break;
                // The context-menu "Automatch Order" entry runs the same selected-row automatch as
                // the ribbon item.
                case "Automatch Order":
                    Cursor.Current = Cursors.WaitCursor;
                    this.AutoMatchSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                // The single-row commit and revert entries of the context menu reuse the
                // selected-row commit and revert.
                case "CommitSingle":
                    Cursor.Current = Cursors.WaitCursor;
                    this.CommitSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                case "RevertSingle":
                    Cursor.Current = Cursors.WaitCursor;
                    this.RevertSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Mark All":
                    Cursor.Current = Cursors.WaitCursor;
                    this.MarkInvalidPlacerForAll();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Mark Selected":
                    Cursor.Current = Cursors.WaitCursor;
                    this.MarkInvalidPlacerForSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                // The context-menu entry marks the selected rows, just like "Mark Selected".
                case "Mark AutoGeneration Candidate":
                    Cursor.Current = Cursors.WaitCursor;
                    this.MarkInvalidPlacerForSelected();
                    Cursor.Current = Cursors.Default;
                    break;
                case "SortButton":
                    Cursor.Current = Cursors.WaitCursor;
                    this.SortOrderButtonClicked();
                    Cursor.Current = Cursors.Default;
                    break;
                // QRDA and Clinical Summary share keys between the ribbon buttons and
                // batchContextMenu, so both places end up here.
                case "QRDA":
                    this.QRDAToolClicked();
                    break;
                case "Clinical Summary":
                    Cursor.Current = Cursors.WaitCursor;
                    this.NewClinicalSummaryButtonClicked();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Orphan":
                    this.OrphanButtonClicked();
                    break;
                case "Finish":
                    this.FinishButtonClicked();
                    break;
                case "RefreshBatch":
                    Cursor.Current = Cursors.WaitCursor;
                    this.RefreshBatchButtonClicked();
                    Cursor.Current = Cursors.Default;
                    break;
                case "Auto Update Status":
                    this.AutoUpdateButtonClicked();
                    break;
                case "View Batches":
                    this.ToggleBatchFilterClicked();
                    break;
                // These keys belong to popup menu parents whose clicks only open their menus.
                // Listing them keeps them out of the default branch, which would otherwise search
                // for them among the dynamic items.
                case "Automatch":
                case "Revert":
                case "Commit":
                case "Match Lab Provider":
                case "Match Allergy":
                case "Match Medication":
                case "Match Order":
                case "Match Test":
                    break;
                // Any other key is taken to be a dynamic clinical item, whose key is its caption.
                default:
                    this.DynamicToolClicked(e.Tool.Key);
                    break;
            }
        }

        /// <summary>
        /// A key with no matching dynamic item is ignored.
        /// </summary>
        private void DynamicToolClicked(string clickedCaption)
        {
            var clickedMenuItem = this.GetClinicalMenuItemSummaryWithCaption(clickedCaption);
            if (clickedMenuItem != null)
            {
                this.MatchElement(clickedMenuItem);
            }
        }

        /// <summary>
        /// Linear search that returns the first item with this caption, so with duplicate captions
        /// only the first one can ever be reached.
        /// </summary>
        private ClinicalMenuItemSummary GetClinicalMenuItemSummaryWithCaption(string caption)
        {
            foreach (ClinicalMenuItemSummary s in this.dynamicMatchElements)
            {
                if (s.Caption == caption)
                {
                    return s;
                }
            }

            return null;
        }

        /// <summary>
        /// Routes by item type to the matching MainApp call; types not listed here do nothing. For
        /// LabTest, ClinicalId is passed as the order number, Id as the lab index and Id2 as the
        /// panel index.
        /// </summary>
        private void MatchElement(ClinicalMenuItemSummary elementSummary)
        {
            if (elementSummary.Type == ClinicalMenuItemType.Allergy)
            {
                this.MatchAllergy(elementSummary.Id);
            }
            else if (elementSummary.Type == ClinicalMenuItemType.LabOrder)
            {
                this.MatchLabOrder(elementSummary.Id);
            }
            else if (elementSummary.Type == ClinicalMenuItemType.Medication)
            {
                this.MatchMedication(elementSummary.Id);
            }
            else if (elementSummary.Type == ClinicalMenuItemType.LabProvider)
            {
                this.MatchLabProvider(elementSummary.Id);
            }
            else if (elementSummary.Type == ClinicalMenuItemType.LabTest)
            {
                this.MatchLabTest(elementSummary.ClinicalId, elementSummary.Id, elementSummary.Id2);
            }
        }

        private void DeleteButtonClicked()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.DeleteButtonClicked called");
            this.MainApp.Delete();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.DeleteButtonClicked exited");
        }

        private void RevertSelected()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.RevertSelected called");
            this.MainApp.RevertSelected();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.RevertSelected exited");
        }

        private void RevertAll()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.RevertAll called");
            this.MainApp.RevertAll();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.RevertAll exited");
        }

        private void ClearFilters()
        {
            this.gridControl.ClearFilters();
        }

        private void CommitAll()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.CommitAll called");
            this.MainApp.CommitAll();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.CommitAll exited");
        }

        private void CommitSelected()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.CommitSelected called");
            this.MainApp.CommitSelected();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.CommitSelected exited");
        }

        /// <summary>
        /// Cancelling this event stops the ribbon from showing its toolbar list dropdown.
        /// </summary>
        private void InterfaceQueueRibbon_BeforeToolbarListDropdown(object sender, BeforeToolbarListDropdownEventArgs e)
        {
            e.Cancel = true;
        }

        /// <summary>
        /// Opens the orphaned view modally with the saved orphan settings and refreshes the queue
        /// after it closes. Any exception is logged and swallowed, and in that case the refresh is
        /// skipped.
        /// </summary>
        private void OrphanedViewClicked()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.OrphanedViewClicked called");
            try
            {
                var form = new OrphanedViewForm
                               {
                                   FormSettings = LocalUserSettings.LocalUserSettings.Instance.OrphanSettings
                               };
                form.ShowDialog();

                this.RefreshGrid();
            }
            catch (System.Exception ex)
            {
                GalraNo.Core.Logging.Logger.Error("InterfaceQueueControl.OrphanedViewClick threw exception: " + ex);
            }

            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.OrphanedViewClicked exited");
        }

        /// <summary>
        /// The LabResultsEntry globals get a connection for the current user, enterprise and
        /// practice before its Options dialog opens. Failures are logged, not rethrown.
        /// </summary>
        private void AutomatchOptionsClicked()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.AutomatchOptionsClicked called");
            try
            {
                LabResultsEntry.Globals.Instance.SetConnection(new LabResultsEntry.Security.LoggedOnUser(UserSession.Instance.User.UserId, UserSession.Instance.User.EnterpriseId, UserSession.Instance.User.PracticeId));
                var options = new LabResultsEntry.Options();
                options.ShowDialog();
            }
            catch (System.Exception ex)
            {
                GalraNo.Core.Logging.Logger.Error("InterfaceQueueControl.AutomatchOptionsClicked threw exception: " + ex);
            }

            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.AutomatchOptionsClicked exited");
        }

        private void FinishButtonClicked()
        {
            this.MainApp.FinishSelectedBatches();
        }

        private void AutoMatchSelected()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.AutoMatchSelected called");
            this.MainApp.AutoMatchSelected();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.AutoMatchSelected exited");
        }

        private void MarkInvalidPlacerForSelected()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MarkInvalidPlacerForSelected called.");
            this.MainApp.MarkSelectedInvalidPlacerNumbers();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MarkInvalidPlacerForSelected exited.");
        }

        private void MarkInvalidPlacerForAll()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MarkInvalidPlacerForAll called.");
            this.MainApp.MarkAllInvalidPlacerNumbers();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.MarkInvalidPlacerForAll exited.");
        }

        private void AutoMatchAll()
        {
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.AutoMatchAll called");
            this.MainApp.AutoMatchAll();
            GalraNo.Core.Logging.Logger.Trace("InterfaceQueueControl.AutoMatchAll exited");
        }

        /// <summary>
        /// By the time ToolClick fires, the state button has already changed its Checked value, so
        /// Checked tells which way it was just switched. Hiding the filter row also refreshes the
        /// queue; showing it does not.
        /// </summary>
        private void FilterButtonClicked()
        {
            if (((StateButtonTool)this.InterfaceQueueRibbon.Tools["Filter"]).Checked)
            {
                this.gridControl.ShowFilterRow();
            }
            else
            {
                this.gridControl.HideFilterRow();
                this.RefreshGrid();
            }
        }

        /// <summary>
        /// Checked means oldest first. For example, Checked true sets the caption to "Viewing
        /// Oldest", stores ViewNewest = false and reloads the queue in that order.
        /// </summary>
        private void SortOrderButtonClicked()
        {
            this.SetSortOrderButtonState(((StateButtonTool)this.InterfaceQueueRibbon.Tools["SortButton"]).Checked);
            LocalUserSettings.LocalUserSettings.Instance.MainApp.ViewNewest = !((StateButtonTool)this.InterfaceQueueRibbon.Tools["SortButton"]).Checked;
            this.RefreshGrid();
        }

        private void QRDAToolClicked()
        {
            this.MainApp.CreateNewQRDA();
        }

        /// <summary>
        /// Only the ZeroPatients status produces a message; every other result returns silently.
        /// </summary>
        private void NewClinicalSummaryButtonClicked()
        {
            var result = this.MainApp.CreateNewClinicalSummary();
            if (result.Status == CreateStatus.ZeroPatients)
            {
                MessageBox.Show(this, "No patients were selected using the specified criteria - Batch not created.", "Clinical Summary Results Warning", MessageBoxButtons.OK);
            }
        }

        private void RefreshBatchButtonClicked()
        {
            this.MainApp.RefreshBatches();
        }

        /// <summary>
        /// Toggle state for the batch auto refresh; it starts false, so the first click turns auto
        /// update on.
        /// </summary>
        private bool AutoUpdateOn { get; set; }

        private void AutoUpdateButtonClicked()
        {
            if (this.AutoUpdateOn)
            {
                this.TurnAutoUpdateOff();
            }
            else
            {
                this.TurnAutoUpdateOn();
            }
        }

        /// <summary>
        /// Created by TurnAutoUpdateOn and disposed in Dispose.
        /// </summary>
        private System.Timers.Timer AutoUpdateTimer { get; set; }

        /// <summary>
        /// Reached only when AutoUpdateOn is true, which TurnAutoUpdateOn sets, so the timer exists
        /// at this point.
        /// </summary>
        private void TurnAutoUpdateOff()
        {
            this.AutoUpdateOn = false;
            this.AutoUpdateTimer.Stop();
            this.SetButtonToOffAppearance("Auto Update Status");
            this.batchExportGrid.UpdateRefreshStatus(false);
        }

        /// <summary>
        /// Creates a 30000 ms (30-second) timer that refreshes batches on each tick, and marks the
        /// button and batch grid as auto-updating.
        /// </summary>
        private void TurnAutoUpdateOn()
        {
            this.AutoUpdateOn = true;
            this.AutoUpdateTimer = new System.Timers.Timer(30000);
            this.AutoUpdateTimer.Elapsed += this.AutoUpdateTimerElapsed;
            this.AutoUpdateTimer.Start();
            this.SetButtonToOnAppearance("Auto Update Status");
            this.batchExportGrid.UpdateRefreshStatus(true);
        }

        /// <summary>
        /// With no SynchronizingObject set, System.Timers.Timer raises Elapsed on a thread-pool
        /// thread, not the UI thread.
        /// </summary>
        private void AutoUpdateTimerElapsed(object sender, ElapsedEventArgs args)
        {
            this.MainApp.RefreshBatches();
        }

        /// <summary>
        /// Starts false, which matches the designer caption "Viewing All Batches".
        /// </summary>
        private bool ViewRunningBatches { get; set; }

        /// <summary>
        /// Each click flips between the all-batches filter and the running-batches filter and
        /// updates the button caption to match.
        /// </summary>
        private void ToggleBatchFilterClicked()
        {
            if (this.ViewRunningBatches)
            {
                this.ViewAllBatches();
            }
            else
            {
                this.ViewOnlyRunningBatches();
            }
        }

        private void ViewAllBatches()
        {
            this.ViewRunningBatches = false;
            this.InterfaceQueueRibbon.Tools["View Batches"].SharedProps.Caption = "Viewing All Batches";
            this.batchExportGrid.SetFilter(BatchGridFilter.All);
        }

        private void ViewOnlyRunningBatches()
        {
            this.ViewRunningBatches = true;
            this.InterfaceQueueRibbon.Tools["View Batches"].SharedProps.Caption = "Viewing Running Batches";
            this.batchExportGrid.SetFilter(BatchGridFilter.Running);
        }

        private void OrphanButtonClicked()
        {
            this.MainApp.OrphanRecords();
        }

        /// <summary>
        /// Checked corresponds to oldest first; the caption shows the order currently in effect.
        /// </summary>
        private void SetSortOrderButtonState(bool isChecked)
        {
            if (isChecked)
            {
                this.InterfaceQueueRibbon.Tools["SortButton"].SharedProps.Caption = "Viewing Oldest";
            }
            else
            {
                this.InterfaceQueueRibbon.Tools["SortButton"].SharedProps.Caption = "Viewing Newest";
            }
        }

        /// <summary>
        /// SharedProps apply to every instance of a key, so one assignment covers the ribbon button
        /// and its context-menu copy together. The lab-order flag also decides which provider tool
        /// is shown: MatchLabOrderEnabled true hides "Match Provider", shows "Match Lab Provider"
        /// and enables "Match Order" and "Match Test".
        /// </summary>
        private void EnableAndDisableHoldingTankMenuItemsForMenuState(HoldingTankMenuState state)
        {
            this.orphanedViewEnabled = state.OrphanedViewEnabled;
            this.RefreshOrphanedButtonAppearance();
            // "Automatch" is the popup parent, so this setting governs the whole automatch menu.
            this.InterfaceQueueRibbon.Tools["Automatch"].SharedProps.Enabled = state.AutoMatchAllEnabled;
            this.InterfaceQueueRibbon.Tools["Automatch Selected"].SharedProps.Enabled = state.AutoMatchSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["Match Category"].SharedProps.Enabled = state.MatchCategoryEnabled;
            this.InterfaceQueueRibbon.Tools["Match Person"].SharedProps.Enabled = state.MatchPersonEnabled;
            this.InterfaceQueueRibbon.Tools["Match Location"].SharedProps.Enabled = state.MatchLocationEnabled;
            this.InterfaceQueueRibbon.Tools["Match Provider"].SharedProps.Enabled = state.MatchProviderEnabled;
            bool isLabData = state.MatchLabOrderEnabled;
            this.InterfaceQueueRibbon.Tools["Match Provider"].SharedProps.Visible = !isLabData;
            this.InterfaceQueueRibbon.Tools["Match Lab Provider"].SharedProps.Visible = isLabData;
            this.InterfaceQueueRibbon.Tools["Match Allergy"].SharedProps.Enabled = state.MatchAllergyEnabled;
            this.InterfaceQueueRibbon.Tools["Match Medication"].SharedProps.Enabled = state.MatchMedicationEnabled;
            this.InterfaceQueueRibbon.Tools["Match Order"].SharedProps.Enabled = isLabData;
            this.InterfaceQueueRibbon.Tools["Match Test"].SharedProps.Enabled = isLabData;
            this.InterfaceQueueRibbon.Tools["Revert"].SharedProps.Enabled = state.RevertAllEnabled;
            this.InterfaceQueueRibbon.Tools["Revert Selected"].SharedProps.Enabled = state.RevertSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["Commit"].SharedProps.Enabled = state.CommitAllEnabled;
            this.InterfaceQueueRibbon.Tools["Refresh"].SharedProps.Enabled = state.RefreshEnabled;
            this.InterfaceQueueRibbon.Tools["Automatch Order"].SharedProps.Enabled = state.AutoMatchSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["Mark Selected"].SharedProps.Enabled = state.MarkAutoGenerationEnabled;
            this.InterfaceQueueRibbon.Tools["Mark AutoGeneration Candidate"].SharedProps.Enabled = state.MarkAutoGenerationEnabled;
            this.InterfaceQueueRibbon.Tools["RevertSingle"].SharedProps.Enabled = state.RevertSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["CommitSingle"].SharedProps.Enabled = state.CommitSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["Commit Selected"].SharedProps.Enabled = state.CommitSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["Delete"].SharedProps.Enabled = state.DeleteSelectedEnabled;
            this.InterfaceQueueRibbon.Tools["Orphan"].SharedProps.Enabled = state.OrphanRecordEnabled;
        }

        /// <summary>
        /// Removes the previous dynamic tools, then collects this state's allergy, medication, lab
        /// order, lab provider and lab test items in that order and adds a tool for each one.
        /// </summary>
        private void RefreshDynamicRibbonElementsForState(HoldingTankMenuState state)
        {
            this.ClearExistingDynamicMenuItems();
            this.dynamicMatchElements.AddRange(state.AllergyMenuItemList);
            this.dynamicMatchElements.AddRange(state.MedicationMenuItemList);
            this.dynamicMatchElements.AddRange(state.LabOrderMenuItemList);
            this.dynamicMatchElements.AddRange(state.LabProviderMenuItemList);
            this.dynamicMatchElements.AddRange(state.LabTestMenuItemList);
            this.AddDynamicMenuItems();
        }

        /// <summary>
        /// Deletes the tools of the old items from the manager and empties the child lists of all
        /// five match popups.
        /// </summary>
        private void ClearExistingDynamicMenuItems()
        {
            this.ClearExistingMenuItemsFromList(this.dynamicMatchElements);
            ((PopupMenuTool)this.InterfaceQueueRibbon.Tools["Match Allergy"]).Tools.Clear();
            ((PopupMenuTool)this.InterfaceQueueRibbon.Tools["Match Medication"]).Tools.Clear();
            ((PopupMenuTool)this.InterfaceQueueRibbon.Tools["Match Order"]).Tools.Clear();
            ((PopupMenuTool)this.InterfaceQueueRibbon.Tools["Match Lab Provider"]).Tools.Clear();
            ((PopupMenuTool)this.InterfaceQueueRibbon.Tools["Match Test"]).Tools.Clear();
        }

        /// <summary>
        /// Removes each item's tool by its caption key, then clears the list itself.
        /// </summary>
        private void ClearExistingMenuItemsFromList(List<ClinicalMenuItemSummary> items)
        {
            foreach (ClinicalMenuItemSummary s in items)
            {
                this.RemoveToolWithName(s.Caption);
            }

            items.Clear();
        }

        /// <summary>
        /// IndexOf gives -1 for a key that is not present, and the lower bound skips that case, so
        /// removing an absent tool does nothing.
        /// </summary>
        private void RemoveToolWithName(string key)
        {
            int keyIndex = this.InterfaceQueueRibbon.Tools.IndexOf(key);
            if (keyIndex > 0 && keyIndex < this.InterfaceQueueRibbon.Tools.Count)
            {
                this.InterfaceQueueRibbon.Tools.RemoveAt(keyIndex);
            }
        }

        private void AddDynamicMenuItems()
        {
            foreach (ClinicalMenuItemSummary summary in this.dynamicMatchElements)
            {
                this.AddRibbonToolFromSummary(summary);
            }
        }

        /// <summary>
        /// Items with an empty caption get no tool. The button is first added to the manager's root
        /// Tools collection, because AddTool on the popup places an instance of an existing root
        /// tool by its key.
        /// </summary>
        private void AddRibbonToolFromSummary(ClinicalMenuItemSummary summary)
        {
            if (summary.Caption == string.Empty)
            {
                return;
            }

            ButtonTool tool = this.CreateButtonToolFromSummary(summary);

            this.InterfaceQueueRibbon.Tools.Add(tool);
            string key = this.GetToolKeyStringFromType(summary.Type);
            ((PopupMenuTool)this.InterfaceQueueRibbon.Tools[key]).Tools.AddTool(summary.Caption);
        }

        /// <summary>
        /// The caption serves as both key and displayed text, which is what allows
        /// GetClinicalMenuItemSummaryWithCaption to map a click back to its item.
        /// </summary>
        private ButtonTool CreateButtonToolFromSummary(ClinicalMenuItemSummary summary)
        {
            ButtonTool tool = new ButtonTool(summary.Caption);
            tool.CustomizedCaption = summary.Caption;
            return tool;
        }

        /// <summary>
        /// Maps an item type to the key of its parent popup; a type with no popup throws.
        /// </summary>
        private string GetToolKeyStringFromType(ClinicalMenuItemType type)
        {
            switch (type)
            {
                case ClinicalMenuItemType.Allergy:
                    return "Match Allergy";
                case ClinicalMenuItemType.Medication:
                    return "Match Medication";
                case ClinicalMenuItemType.LabOrder:
                    return "Match Order";
                case ClinicalMenuItemType.LabProvider:
                    return "Match Lab Provider";
                case ClinicalMenuItemType.LabTest:
                    return "Match Test";
                default:
                    throw new System.Exception("Unknown ClinicalMenuItemType: " + type);
            }
        }

        /// <summary>
        /// Records whether orphaned records exist and redraws the orphaned view button.
        /// </summary>
        public void SetOrphanedRecordsIndication(bool orphanedRecordsExist)
        {
            this.orphanedRecordsExist = orphanedRecordsExist;
            this.RefreshOrphanedButtonAppearance();
        }

        /// <summary>
        /// Permission off leaves the button disabled and plain; permission on enables it,
        /// highlighted in orange only when orphaned records exist.
        /// </summary>
        private void RefreshOrphanedButtonAppearance()
        {
            if (!this.orphanedViewEnabled)
            {
                this.InterfaceQueueRibbon.Tools["ButtonTool1"].SharedProps.Enabled = false;
                this.SetOrphanedViewButtonToDefault();
                return;
            }

            this.InterfaceQueueRibbon.Tools["ButtonTool1"].SharedProps.Enabled = true;
            if (this.orphanedRecordsExist)
            {
                this.SetOrphanedViewButtonToAlert();
            }
            else
            {
                this.SetOrphanedViewButtonToDefault();
            }
        }

        private void SetOrphanedViewButtonToAlert()
        {
            this.SetButtonToOnAppearance("ButtonTool1");
        }

        private void SetOrphanedViewButtonToDefault()
        {
            this.SetButtonToOffAppearance("ButtonTool1");
        }

        /// <summary>
        /// Changes the tool's large appearance object in place, so every instance of the tool picks
        /// up the highlight.
        /// </summary>
        private void SetButtonToOnAppearance(string toolKey)
        {
            var orphanedViewButtonAppearance = this.InterfaceQueueRibbon.Tools[toolKey].SharedProps.AppearancesLarge.Appearance;
            orphanedViewButtonAppearance.BackColor = Color.DarkOrange;
            orphanedViewButtonAppearance.BackColor2 = Color.Bisque;
            orphanedViewButtonAppearance.BackGradientStyle = GradientStyle.GlassTop37;
        }

        /// <summary>
        /// Color.Empty and the default gradient return the appearance to the ribbon's normal look.
        /// </summary>
        private void SetButtonToOffAppearance(string toolKey)
        {
            var orphanedViewButtonAppearance = this.InterfaceQueueRibbon.Tools[toolKey].SharedProps.AppearancesLarge.Appearance;
            orphanedViewButtonAppearance.BackColor = Color.Empty;
            orphanedViewButtonAppearance.BackColor2 = Color.Empty;
            orphanedViewButtonAppearance.BackGradientStyle = GradientStyle.Default;
        }

        /// <summary>
        /// After the grid swap, the visible grid re-sends its selection so that the mediators
        /// recompute menu states for that grid.
        /// </summary>
        private void InterfaceQueueRibbon_AfterRibbonTabSelected(object sender, RibbonTabEventArgs e)
        {
            this.SwitchGridForCurrentRibbonTab(e.Tab.Key);
            this.ArtificiallyRaiseSelectionEvent(e.Tab.Key);
        }

        /// <summary>
        /// Clearing the panel detaches the grid that is not shown without disposing it; both grids
        /// stay referenced in fields and are swapped back in as needed.
        /// </summary>
        private void SwitchGridForCurrentRibbonTab(string tabKey)
        {
            this.gridPanel.SuspendLayout();
            this.gridPanel.Controls.Clear();
            if (tabKey == "Batch Export")
            {
                this.gridPanel.Controls.Add(this.batchExportGrid);
                this.batchExportGrid.Dock = DockStyle.Fill;
            }
            else
            {
                // The queue grid's Fill dock comes from InitializeComponent, so it is not set
                // again here.
                this.gridPanel.Controls.Add(this.gridControl);
            }

            this.gridPanel.ResumeLayout();
        }

        private void ArtificiallyRaiseSelectionEvent(string tabKey)
        {
            if (tabKey == "Batch Export")
            {
                this.batchExportGrid.ReBroadcastSelection();
            }
            else
            {
                this.gridControl.ReBroadcastSelection();
            }
        }

        /// <summary>
        /// When batch processing is off, the tab is hidden and the individual batch tools are left
        /// as they were.
        /// </summary>
        private void EnableAndDisableBatchMenuItemsForMenuState(BatchMenuState state)
        {
            this.InterfaceQueueRibbon.Ribbon.Tabs["Batch Export"].Visible = state.BatchProcessingEnabled;
            if (!state.BatchProcessingEnabled)
            {
                return;
            }

            this.InterfaceQueueRibbon.Tools["Auto Update Status"].SharedProps.Enabled = state.AutoUpdateEnabled;
            this.InterfaceQueueRibbon.Tools["Finish"].SharedProps.Enabled = state.FinishEnabled;
            this.InterfaceQueueRibbon.Tools["Clinical Summary"].SharedProps.Enabled = state.NewClinicalSummaryEnabled;
            this.InterfaceQueueRibbon.Tools["QRDA"].SharedProps.Enabled = state.NewQRDAEnabled;
            this.InterfaceQueueRibbon.Tools["RefreshBatch"].SharedProps.Enabled = state.RefreshEnabled;
            this.InterfaceQueueRibbon.Tools["View Batches"].SharedProps.Enabled = state.ViewRunningBatchesEnabled;
        }
    }
}
