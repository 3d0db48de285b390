/*
 * A WinForms user control that lists orphaned queue messages in a grid, with a ribbon toolbar
 * above it and an external-message pane below it. Every toolbar or context-menu click passes
 * through one ToolClick handler, which either calls a check or filter operation on the grid or
 * calls the controller's Refresh. The controller sends data back through SetSmartDataTable. The
 * control registers itself as the grid's selection listener, so selecting exactly one row loads
 * that row's stored external message from the repository into the lower pane. The parameterless
 * constructor leaves Controller, Logger and Repository null, so they must be set before any
 * refresh, data load or selection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.Contracts.UI.OrphanedView;
using GalraNo.Interfaces.QueueManager.UI;


namespace GalraNo.Interfaces.QueueManager
{
    public class OrphanedViewControl : UserControl, IOrphanedViewGridUI, IGridUI, IMessageSelectionListener<IMessage>
    {
        public OrphanedViewControl()
        {
            InitializeComponent();

            ExternalMessageUI = this.externalMessageControl1;

            // The grid itself is the message selector, so grid selection changes call back into
            // NewMessageSelection on this control.
            MessageSelector = gridControl;
            MessageSelector.AddSelectionListener(this);

            this.gridControl.SetGridContextMenu(this.ultraToolbarsManager1, "gridContextMenu");
        }
        /// <summary>
        /// InitializeComponent runs before the null checks, so child controls exist even if a check
        /// then throws ArgumentNullException.
        /// </summary>
        public OrphanedViewControl(IOrphanedViewController controller, IIntrfQueueRepository repository, ICoreLogger logger)
        {
            InitializeComponent();

            if (controller == null)
            {
                throw new ArgumentNullException("Controller");
            }
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            if (repository == null)
            {
                throw new ArgumentNullException("Repository");
            }

            this.Controller = controller;
            this.Logger = logger;

            MessageSelector = gridControl;
            ExternalMessageUI = this.externalMessageControl1;

            this.Repository = repository;

            MessageSelector.AddSelectionListener(this);

            // The "gridContextMenu" popup built in InitializeComponent holds Check, Uncheck and
            // Refresh entries with the same keys as the ribbon tools, so its clicks reach the same
            // ToolClick handler.
            gridControl.SetGridContextMenu(ultraToolbarsManager1, "gridContextMenu");
        }

        public IOrphanedViewController Controller { get; set; }
        public ICoreLogger Logger { get; set; }
        public IMessageSelector<IMessage> MessageSelector { get; set; }
        private IExternalMessageUI ExternalMessageUI { get; set; }
        public IIntrfQueueRepository Repository { get; set; }

        #region Properties
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public InterfaceQueueGridControl Grid
        {
            get { return gridControl; }
        }
        #endregion

        /// <summary>
        /// Dispatches on the tool key, not the caption, so ribbon, shared and context-menu
        /// instances with one key share one case. Keys without a case, such as "gridContextMenu",
        /// do nothing.
        /// </summary>
        private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            switch (e.Tool.Key)
            {
                case "Filter":               FilterButtonClicked(); break;
                case "Clear Filters":        ClearFiltersButtonClicked(); break;
                case "Check":                CheckButtonClicked(); break;
                case "Uncheck":              UncheckButtonClicked(); break;
                case "Check All":            CheckAllButtonClicked(); break;
                case "Check Selected":       CheckSelectedButtonClicked(); break;
                case "Uncheck All":          UncheckAllButtonClicked(); break;
                case "Uncheck Selected":     UncheckSelectedButtonClicked(); break;
                case "Refresh":              RefreshButtonClicked(); break;
            }
        }
        /// <summary>
        /// Filter is a toggle: checking it shows the grid's filter row, and unchecking it hides the
        /// row and asks the controller to reload. Clear Filters only clears the grid's filters and
        /// does not refresh.
        /// </summary>
        private void FilterButtonClicked()
        {
            if ((this.ultraToolbarsManager1.Tools["Filter"] as Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked)
            {
                this.gridControl.ShowFilterRow();
            }
            else
            {
                this.gridControl.HideFilterRow();
                this.Controller.Refresh();
            }
        }
        private void ClearFiltersButtonClicked()
        {
            this.gridControl.ClearFilters();
        }
        /// <summary>
        /// Clicking the body of the Check or Uncheck split button acts on the selected rows, the
        /// same as the Check Selected or Uncheck Selected menu entries.
        /// </summary>
        private void CheckButtonClicked()
        {
            CheckSelected();
        }
        private void UncheckButtonClicked()
        {
            UncheckSelected();
        }
        private void CheckAllButtonClicked()
        {
            CheckAll();
        }
        private void CheckSelectedButtonClicked()
        {
            CheckSelected();
        }
        private void UncheckAllButtonClicked()
        {
            UncheckAll();
        }
        private void UncheckSelectedButtonClicked()
        {
            UncheckSelected();
        }
        private void RefreshButtonClicked()
        {
            Controller.Refresh();
        }

        #region Check, UnCheck
        private void CheckSelected()
        {
            this.gridControl.CheckSelectedVisibleRows();
        }
        private void CheckAll()
        {
            this.gridControl.CheckAllVisibleRows();
        }
        private void UncheckSelected()
        {
            this.gridControl.UnCheckSelectedVisibleRows();
        }
        private void UncheckAll()
        {
            this.gridControl.UnCheckAllVisibleRows();
        }
        #endregion

        public List<string> CheckedVisibleQueueIds
        {
            get 
            {
                return this.gridControl.CheckedVisibleQueueIds;
            }
        }

        public List<ActiveFilterSummary> ActiveFilterSummaryList { get { return this.gridControl.ActiveFilterSummaryList; } }

        /// <summary>
        /// Keeps the user's checks across a reload: it saves the checked IDs, swaps in the new
        /// table, unchecks everything and hands the saved IDs back to the grid. Any exception is
        /// logged and not rethrown, and the finally block always restores the cursor.
        /// </summary>
        public void SetSmartDataTable(SmartDataTable table)
        {
            Cursor.Current = Cursors.WaitCursor;
            try
            {
                List<string> checkedKeys = gridControl.CheckedVisibleQueueIds;
                gridControl.InterfaceQueueTable = table;
                // Unchecking first means the saved list is applied to a grid with no rows checked.
                gridControl.UnCheckAllVisibleRows();
                gridControl.CheckedVisibleQueueIds = checkedKeys;
            }
            catch (Exception ex)
            {
                this.Logger.Error("OrphanedViewControl.RefreshView threw exception: " + ex);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        #region IMessageSelectionListener<IMessage> Members
        /// <summary>
        /// Only a single selection shows a message. Zero or several selected rows clear the pane
        /// with an empty string.
        /// </summary>
        public void NewMessageSelection(List<IMessage> selectedMessages)
        {
            if (selectedMessages.Count == 1)
            {
                FillMessage(selectedMessages[0]);
                this.ExternalMessageUI.SetExternalMessage(selectedMessages[0].ExternalMessage);
            }
            else
            {
                this.ExternalMessageUI.SetExternalMessage(String.Empty);
            }
        }
        /// <summary>
        /// Looks up the row by QueueId and writes its ExternalMessage onto the passed message
        /// object, so the caller's message is changed in place.
        /// </summary>
        private void FillMessage(IMessage message)
        {
            IMessageRow messageRow = Repository.GetQueueInterfaceRow(message.QueueId);
            message.ExternalMessage = messageRow.ExternalMessage;
        }
        #endregion

        #region IGridUI
        /// <summary>
        /// This view does not support these IGridUI members, and callers get NotSupportedException.
        /// </summary>
        public List<IMessage> GetAllMessages()
        {
            throw new NotSupportedException();
        }
        public void SetAutoMatches(List<AutoMatchID> matchList)
        {
            throw new NotSupportedException();
        }
        public void SelectIDs(List<string> queueIdList)
        {
            throw new NotSupportedException();
        }
        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        /// The components container owns the toolbars manager, which is created with
        /// this.components, so disposing the container also releases the ribbon.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds a horizontal split. The top panel holds the grid and four toolbar dock areas, and
        /// the bottom panel holds the external message control. Ribbon groups reference tool
        /// instances whose keys match the shared tools added to the manager's Tools collection, and
        /// ToolClick is wired last.
        /// </summary>
        private void InitializeComponent() 
        {
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.UltraWinToolbars.RibbonTab ribbonTab1 = new Infragistics.Win.UltraWinToolbars.RibbonTab("Orphaned View Tools");
			Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup1 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup1");
			Infragistics.Win.UltraWinToolbars.StateButtonTool stateButtonTool1 = new Infragistics.Win.UltraWinToolbars.StateButtonTool("Filter", "");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clear Filters");
			Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup2 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup2");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Check");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool2 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Uncheck");
			Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup3 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup3");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clear Filters");
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool4 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Check");
			Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool9 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Check All");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool10 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Check Selected");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool5 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Uncheck");
			Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool11 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Uncheck All");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool12 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Uncheck Selected");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Check All");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Check Selected");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Uncheck All");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Uncheck Selected");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh");
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.StateButtonTool stateButtonTool2 = new Infragistics.Win.UltraWinToolbars.StateButtonTool("Filter", "");
			Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool3 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("gridContextMenu");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool6 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Check");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool7 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Uncheck");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool13 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh");
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OrphanedViewControl));
			this.OrphanedViewControl_Fill_Panel = new System.Windows.Forms.Panel();
			this.splitContainer1 = new System.Windows.Forms.SplitContainer();
			this._Panel1_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this._Panel1_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._Panel1_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._Panel1_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this.gridControl = new GalraNo.Interfaces.QueueManager.InterfaceQueueGridControl();
			this.externalMessageControl1 = new GalraNo.Interfaces.QueueManager.UI.ExternalMessageControl();
			this.OrphanedViewControl_Fill_Panel.SuspendLayout();
			this.splitContainer1.Panel1.SuspendLayout();
			this.splitContainer1.Panel2.SuspendLayout();
			this.splitContainer1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
			this.SuspendLayout();
			// 
			// OrphanedViewControl_Fill_Panel
			// 
			this.OrphanedViewControl_Fill_Panel.Controls.Add(this.splitContainer1);
			this.OrphanedViewControl_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
			this.OrphanedViewControl_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.OrphanedViewControl_Fill_Panel.Location = new System.Drawing.Point(0, 0);
			this.OrphanedViewControl_Fill_Panel.Margin = new System.Windows.Forms.Padding(4);
			this.OrphanedViewControl_Fill_Panel.Name = "OrphanedViewControl_Fill_Panel";
			this.OrphanedViewControl_Fill_Panel.Size = new System.Drawing.Size(562, 517);
			this.OrphanedViewControl_Fill_Panel.TabIndex = 0;
			// 
			// splitContainer1
			// 
			this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.splitContainer1.Location = new System.Drawing.Point(0, 0);
			this.splitContainer1.Name = "splitContainer1";
			this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
			// 
			// splitContainer1.Panel1
			// 
			this.splitContainer1.Panel1.Controls.Add(this.gridControl);
			this.splitContainer1.Panel1.Controls.Add(this._Panel1_Toolbars_Dock_Area_Left);
			this.splitContainer1.Panel1.Controls.Add(this._Panel1_Toolbars_Dock_Area_Right);
			this.splitContainer1.Panel1.Controls.Add(this._Panel1_Toolbars_Dock_Area_Top);
			this.splitContainer1.Panel1.Controls.Add(this._Panel1_Toolbars_Dock_Area_Bottom);
			// 
			// splitContainer1.Panel2
			// 
			this.splitContainer1.Panel2.Controls.Add(this.externalMessageControl1);
			this.splitContainer1.Size = new System.Drawing.Size(562, 517);
			this.splitContainer1.SplitterDistance = 313;
			this.splitContainer1.TabIndex = 4;
			// 
			// _Panel1_Toolbars_Dock_Area_Left
			// 
			this._Panel1_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._Panel1_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(229)))), ((int)(((byte)(229)))), ((int)(((byte)(215)))));
			this._Panel1_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
			this._Panel1_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
			this._Panel1_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 134);
			this._Panel1_Toolbars_Dock_Area_Left.Name = "_Panel1_Toolbars_Dock_Area_Left";
			this._Panel1_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 179);
			this._Panel1_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// ultraToolbarsManager1
			// 
			this.ultraToolbarsManager1.DesignerFlags = 1;
			this.ultraToolbarsManager1.DockWithinContainer = this.splitContainer1.Panel1;
			this.ultraToolbarsManager1.Office2007UICompatibility = false;
			this.ultraToolbarsManager1.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None;
			ribbonTab1.Caption = "Orphaned View Tools";
			ribbonGroup1.Caption = "Filtering";
			stateButtonTool1.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
			buttonTool4.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
			ribbonGroup1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            stateButtonTool1,
            buttonTool4});
			ribbonGroup2.Caption = "Selection";
			popupMenuTool1.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Medium;
			popupMenuTool2.InstanceProps.IsFirstInGroup = true;
			popupMenuTool2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Medium;
			ribbonGroup2.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool1,
            popupMenuTool2});
			ribbonGroup3.Caption = "Database Interaction";
			buttonTool8.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Medium;
			ribbonGroup3.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool8});
			ribbonTab1.Groups.AddRange(new Infragistics.Win.UltraWinToolbars.RibbonGroup[] {
            ribbonGroup1,
            ribbonGroup2,
            ribbonGroup3});
			this.ultraToolbarsManager1.Ribbon.NonInheritedRibbonTabs.AddRange(new Infragistics.Win.UltraWinToolbars.RibbonTab[] {
            ribbonTab1});
			this.ultraToolbarsManager1.Ribbon.QuickAccessToolbar.Visible = false;
			this.ultraToolbarsManager1.Ribbon.Visible = true;
			this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
			this.ultraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003;
			appearance13.Image = ((object)(resources.GetObject("appearance13.Image")));
			buttonTool1.SharedProps.AppearancesSmall.Appearance = appearance13;
			buttonTool1.SharedProps.Caption = "Clear Filters";
			popupMenuTool4.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.SeparateDropDownButton;
			appearance18.Image = ((object)(resources.GetObject("appearance18.Image")));
			popupMenuTool4.SharedProps.AppearancesLarge.Appearance = appearance18;
			appearance19.Image = ((object)(resources.GetObject("appearance19.Image")));
			popupMenuTool4.SharedProps.AppearancesSmall.Appearance = appearance19;
			popupMenuTool4.SharedProps.Caption = "Check";
			popupMenuTool4.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool9,
            buttonTool10});
			popupMenuTool5.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.SeparateDropDownButton;
			appearance20.Image = ((object)(resources.GetObject("appearance20.Image")));
			popupMenuTool5.SharedProps.AppearancesLarge.Appearance = appearance20;
			appearance21.Image = ((object)(resources.GetObject("appearance21.Image")));
			popupMenuTool5.SharedProps.AppearancesSmall.Appearance = appearance21;
			popupMenuTool5.SharedProps.Caption = "Uncheck";
			popupMenuTool5.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool11,
            buttonTool12});
			buttonTool2.SharedProps.Caption = "Check All";
			buttonTool3.SharedProps.Caption = "Check Selected";
			buttonTool5.SharedProps.Caption = "Uncheck All";
			buttonTool6.SharedProps.Caption = "Uncheck Selected";
			appearance15.Image = ((object)(resources.GetObject("appearance15.Image")));
			buttonTool7.SharedProps.AppearancesLarge.Appearance = appearance15;
			appearance14.Image = ((object)(resources.GetObject("appearance14.Image")));
			buttonTool7.SharedProps.AppearancesSmall.Appearance = appearance14;
			buttonTool7.SharedProps.Caption = "Refresh";
			appearance16.Image = ((object)(resources.GetObject("appearance16.Image")));
			stateButtonTool2.SharedProps.AppearancesLarge.Appearance = appearance16;
			appearance17.Image = ((object)(resources.GetObject("appearance17.Image")));
			stateButtonTool2.SharedProps.AppearancesSmall.Appearance = appearance17;
			stateButtonTool2.SharedProps.Caption = "Filter";
			popupMenuTool3.SharedProps.Caption = "gridContextMenu";
			buttonTool13.InstanceProps.IsFirstInGroup = true;
			popupMenuTool3.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool6,
            popupMenuTool7,
            buttonTool13});
			this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool1,
            popupMenuTool4,
            popupMenuTool5,
            buttonTool2,
            buttonTool3,
            buttonTool5,
            buttonTool6,
            buttonTool7,
            stateButtonTool2,
            popupMenuTool3});
			this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
			// 
			// _Panel1_Toolbars_Dock_Area_Right
			// 
			this._Panel1_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._Panel1_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(229)))), ((int)(((byte)(229)))), ((int)(((byte)(215)))));
			this._Panel1_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
			this._Panel1_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
			this._Panel1_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(562, 134);
			this._Panel1_Toolbars_Dock_Area_Right.Name = "_Panel1_Toolbars_Dock_Area_Right";
			this._Panel1_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 179);
			this._Panel1_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _Panel1_Toolbars_Dock_Area_Top
			// 
			this._Panel1_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._Panel1_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(229)))), ((int)(((byte)(229)))), ((int)(((byte)(215)))));
			this._Panel1_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
			this._Panel1_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
			this._Panel1_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
			this._Panel1_Toolbars_Dock_Area_Top.Name = "_Panel1_Toolbars_Dock_Area_Top";
			this._Panel1_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(562, 134);
			this._Panel1_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _Panel1_Toolbars_Dock_Area_Bottom
			// 
			this._Panel1_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._Panel1_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(229)))), ((int)(((byte)(229)))), ((int)(((byte)(215)))));
			this._Panel1_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
			this._Panel1_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
			this._Panel1_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 313);
			this._Panel1_Toolbars_Dock_Area_Bottom.Name = "_Panel1_Toolbars_Dock_Area_Bottom";
			this._Panel1_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(562, 0);
			this._Panel1_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// gridControl
			// 
			this.gridControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			this.gridControl.CheckedVisibleQueueIds = ((System.Collections.Generic.List<string>)(resources.GetObject("gridControl.CheckedVisibleQueueIds")));
			this.gridControl.HoldingTankColor = System.Drawing.Color.White;
			this.gridControl.HoldingTankDeletedColor = System.Drawing.Color.White;
			this.gridControl.HoldingTankModifiedColor = System.Drawing.Color.White;
			this.gridControl.Location = new System.Drawing.Point(4, 141);
			this.gridControl.Margin = new System.Windows.Forms.Padding(4);
			this.gridControl.Name = "gridControl";
			this.gridControl.SelectedQueueIds = ((System.Collections.Generic.List<string>)(resources.GetObject("gridControl.SelectedQueueIds")));
			this.gridControl.ShowCheckBoxSelectColumn = true;
			this.gridControl.Size = new System.Drawing.Size(554, 168);
			this.gridControl.TabIndex = 3;
			// 
			// externalMessageControl1
			// 
			this.externalMessageControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.externalMessageControl1.Location = new System.Drawing.Point(0, 0);
			this.externalMessageControl1.Name = "externalMessageControl1";
			this.externalMessageControl1.Size = new System.Drawing.Size(562, 200);
			this.externalMessageControl1.TabIndex = 0;
			// 
			// OrphanedViewControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.OrphanedViewControl_Fill_Panel);
			this.Margin = new System.Windows.Forms.Padding(4);
			this.Name = "OrphanedViewControl";
			this.Size = new System.Drawing.Size(562, 517);
			this.OrphanedViewControl_Fill_Panel.ResumeLayout(false);
			this.splitContainer1.Panel1.ResumeLayout(false);
			this.splitContainer1.Panel2.ResumeLayout(false);
			this.splitContainer1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
			this.ResumeLayout(false);

		}

        private System.ComponentModel.IContainer components;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private System.Windows.Forms.Panel OrphanedViewControl_Fill_Panel;
        /// <summary>
        /// The single target of every check, uncheck and filter call, and also the MessageSelector.
        /// </summary>
        private InterfaceQueueGridControl gridControl;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _Panel1_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _Panel1_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _Panel1_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _Panel1_Toolbars_Dock_Area_Bottom;
        private GalraNo.Interfaces.QueueManager.UI.ExternalMessageControl externalMessageControl1;

        #endregion
    }
}
