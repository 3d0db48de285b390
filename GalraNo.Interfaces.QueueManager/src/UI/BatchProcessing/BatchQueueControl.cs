/*
 * Shows batch rows from a SmartDataTable in an Infragistics grid and tells registered listeners
 * which batches the user has selected. SetSmartDataTable moves the work onto the UI thread, adds a
 * computed Pending column, rebinds the grid and restores the earlier selection by matching row
 * ids. Grid events (row activation, selection change, modifier-key clicks and right clicks) lead
 * to UpdateMessageSelectionState, which turns the selected and active data rows into IBatch
 * objects and passes them to each listener. These paths share the suppressSelectionChange flag,
 * which silences broadcasts while the grid is rebound or reselected. SetFilter narrows the visible
 * rows through a column filter on the state column.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Layout;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Core;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    public class BatchQueueControl : UserControl, IRefreshStatusReporter, IBatchGrid, IMessageSelector<IBatch>
    {
        /// <summary>
        /// Static, so one lock is shared by every instance of this control and serializes their
        /// rebinds.
        /// </summary>
        private static readonly object batchGridLock = new object();

        private IContainer components = null;
        private UltraLabel refreshLabel;
        private UltraGrid batchGrid;

        /// <summary>
        /// Starts at All, so SetFilter(BatchGridFilter.All) on a new control returns early without
        /// touching the grid.
        /// </summary>
        private BatchGridFilter filter = BatchGridFilter.All;
        /// <summary>
        /// Background for rows whose state is SUCCESS. finishedColor is used for FINISHED, and
        /// other states keep the grid's normal row appearance.
        /// </summary>
        private Color processedColor = Color.SkyBlue;
        private Color finishedColor = Color.LightGreen;
        /// <summary>
        /// While true, UpdateMessageSelectionState returns without broadcasting. It is set around
        /// DataBind and around rebuilding the selection, so listeners never receive the in-between
        /// selections.
        /// </summary>
        private bool suppressSelectionChange = false;
        /// <summary>
        /// Listeners that receive the selected batches. AddSelectionListener keeps duplicates out
        /// of this list.
        /// </summary>
        private List<IMessageSelectionListener<IBatch>> selectionListeners = new List<IMessageSelectionListener<IBatch>>();
        
        public BatchQueueControl()
        {
            InitializeComponent();
            // Hides the refresh notice until a caller reports that auto update is on.
            UpdateRefreshStatus(false);
        }

        public void UpdateRefreshStatus(bool autoUpdateOn)
        {
            refreshLabel.Visible = autoUpdateOn;
        }

        // All modifications to the grid are made on the main GUI thread, so that the ActiveRow
        // portion of the grid is not locked up. SetSmartDataTable may change the grid, so it
        // hands the work over to the GUI thread.
        public void SetSmartDataTable(SmartDataTable table)
        {
            SetSmartDataTableThreaded(table);
        }

        /// <summary>
        /// An unchanged filter returns early, so nothing is cleared, re-added or re-broadcast. The
        /// filter is applied before UnSelectInvisibleRows so that IsFilteredOut reflects the new
        /// filter.
        /// </summary>
        public void SetFilter(BatchGridFilter gridFilter)
        {
            if (gridFilter == filter)
            {
                return;
            }
            filter = gridFilter;

            ApplyFilter();
            UnSelectInvisibleRows();
        }

        private void ApplyFilter()
        {
            // Conditions are cleared first, so switching filters never stacks conditions and All
            // leaves the column unfiltered.
            batchGrid.DisplayLayout.Bands[0].ColumnFilters["state"].FilterConditions.Clear();
            if (filter == BatchGridFilter.All)
            {
                return;
            }

            // Every filter value other than All yields this same condition: only rows whose state
            // equals INPROCESS stay visible.
            FilterCondition c = new FilterCondition();
            c.CompareValue = "INPROCESS";
            c.ComparisionOperator = FilterComparisionOperator.Equals;

            batchGrid.DisplayLayout.Bands[0].ColumnFilters["state"].FilterConditions.Add(c);
        }

        private void UnSelectInvisibleRows()
        {
            var selectedRows = GetSelectedRows();
            // If at least one selected row is still visible, the whole selection is kept, hidden
            // rows included. Any on an empty list is false, so with nothing selected the method
            // still clears and broadcasts an empty selection.
            if (selectedRows.Any(s => !s.IsFilteredOut))
            {
                return;
            }

            UnSelectAllRows();
            // ActiveRow must be cleared too, because GetSelectedRows counts the active row as
            // selected even when it is not in the Selected collection.
            batchGrid.ActiveRow = null;
            UpdateMessageSelectionState();
        }

        private delegate void setSmartDataTableDelegate(SmartDataTable table);

        private void SetSmartDataTableThreaded(SmartDataTable table)
        {
            // Off the UI thread the call is queued with BeginInvoke and returns at once, so the
            // caller does not wait for the rebind. The queued call re-enters this method on the UI
            // thread, where InvokeRequired is false.
            if (InvokeRequired)
            {
                setSmartDataTableDelegate del = new setSmartDataTableDelegate(SetSmartDataTableThreaded);
                BeginInvoke(del, new object[] { table });
                return;
            }

            // The column is added to the incoming table before binding, so InitializeLayout can
            // caption and place it and InitializeRow can fill it.
            table.DataTable.Columns.Add("Pending", typeof(string));

            lock (batchGridLock)
            {
                suppressSelectionChange = true;
                // Ids are read before DataBind because rebinding replaces the grid rows. They are
                // matched to the new rows afterwards.
                var idList = GetSelectedIds();
                
                batchGrid.DataSource = table.DataTable;
                batchGrid.DataBind();
                suppressSelectionChange = false;
                
                // Runs after the flag is cleared. SetSelectedRows manages the flag itself and ends
                // with a broadcast of the restored selection.
                SetSelectedRows(idList);
            }
        }

        public List<IBatchRow> GetAllRows()
        {
            // Always throws, so callers cannot use this member to list rows.
            throw new NotSupportedException("Listing all batch rows is not supported.");
        }

        /// <summary>
        /// Re-sends the current selection, subject to the same guards (no listeners, suppression,
        /// no parent) as any other update.
        /// </summary>
        public void ReBroadcastSelection()
        {
            UpdateMessageSelectionState();
        }

        private void batchGrid_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            // These column keys must match the bound table's column names. Pending exists only
            // because SetSmartDataTableThreaded added it.
            e.Layout.Bands[0].Columns["batch_name"].Header.Caption = "Batch Name";
            e.Layout.Bands[0].Columns["agent_name"].Header.Caption = "Agent";
            e.Layout.Bands[0].Columns["batch_type"].Header.Caption = "Type";
            e.Layout.Bands[0].Columns["state"].Header.Caption = "Status";
            e.Layout.Bands[0].Columns["total_items_in_batch"].Header.Caption = "Batch Size";
            e.Layout.Bands[0].Columns["success_count"].Header.Caption = "Success";
            e.Layout.Bands[0].Columns["failure_count"].Header.Caption = "Failures";
            e.Layout.Bands[0].Columns["Pending"].Header.Caption = "Pending";
            e.Layout.Bands[0].Columns["uniq_id"].Hidden = true;
            
            e.Layout.Bands[0].Columns["Pending"].Header.VisiblePosition = 7;

            // Every visible column is NoEdit, so its cells can be activated but not edited, even
            // though CellClickAction is EditAndSelectText.
            e.Layout.Bands[0].Columns["batch_name"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["agent_name"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["batch_type"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["state"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["total_items_in_batch"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["success_count"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["failure_count"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns["Pending"].CellActivation = Activation.NoEdit;
            
            e.Layout.Override.AllowRowLayoutColMoving = GridBagLayoutAllowMoving.None;
        }

        private void batchGrid_InitializeRow(object sender, InitializeRowEventArgs e)
        {
            // The state is compared as text. A DBNull value converts to an empty string and
            // matches neither branch.
            if (e.Row.Cells["state"].Value.ToString() == "SUCCESS")
            {
                e.Row.Appearance.BackColor = processedColor;
            }
            else if (e.Row.Cells["state"].Value.ToString() == "FINISHED")
            {
                e.Row.Appearance.BackColor = finishedColor;
            }

            // Pending is recomputed from the row's cells each time the grid initializes the row.
            e.Row.Cells["Pending"].Value = GetPendingCount(e.Row.Cells["total_items_in_batch"].Value.ToString(), e.Row.Cells["success_count"].Value.ToString(), e.Row.Cells["failure_count"].Value.ToString());
        }

        private int GetPendingCount(string totalSizeString, string successesString, string failuresString)
        {
            int totalSize = ConvertToInt(totalSizeString);
            int successes = ConvertToInt(successesString);
            int failures = ConvertToInt(failuresString);
            // ConvertToInt turns unparseable or empty values into 0. For example, total 10,
            // success 6 and failure 1 gives 3, while a blank total with the same counts gives -7.
            // The result is not clamped.
            return totalSize - (successes + failures);
        }

        private int ConvertToInt(string stringValue)
        {
            int intValue = 0;
            // TryParse leaves 0 on failure and its result is ignored, so bad input becomes zero.
            int.TryParse(stringValue, out intValue);
            return intValue;
        }

        private List<UltraGridRow> GetSelectedRows()
        {
            List<UltraGridRow> resultList = new List<UltraGridRow>();

            var batchRows = batchGrid.Selected.Rows;
            if (batchRows != null && batchRows.Count > 0)
            {
                // Only data rows are kept. In the OutlookGroupBy view, group-by rows can also be
                // selected, and they hold no batch.
                resultList.AddRange(batchRows.Cast<UltraGridRow>().Where(gridRow => gridRow.IsDataRow));
            }

            var activeRow = batchGrid.ActiveRow;
            // The active row counts as selected even when it is not in Selected, and it is added
            // last. Contains stops it from appearing twice.
            if (activeRow != null && activeRow.IsDataRow && !resultList.Contains(activeRow))
            {
                resultList.Add(activeRow);
            }

            return resultList;
        }

        private List<IBatch> GetSelectedMessages()
        {
            var selectedRows = GetSelectedRows();
            // Each row becomes a batch through BatchGridRowHelper, in the order GetSelectedRows
            // returned the rows.
            return selectedRows.Select(gridRow => BatchGridRowHelper.CreateBatchFromGridRow(gridRow)).Cast<IBatch>().ToList();
        }

        private void UpdateMessageSelectionState()
        {
            // optimization: if there aren't any selection listeners, skip this step
            if (selectionListeners.Count == 0)
            {
                return;
            }

            // if selection changes are suppressed, skip this step
            if (suppressSelectionChange)
            {
                return;
            }

            // If we get a change message while we don't have a parent, we have been
            // dismissed. This can happen if you open a batch in one window, then go back to
            // Result Processing. In that window, switch your batch selection, then
            // close that window.
            if (this.Parent == null)
            {
                return;
            }

            var selectedMessages = GetSelectedMessages();           
            BroadcastSelection(selectedMessages);
        }

        public void BroadcastSelection(List<IBatch> messages)
        {
            // Listeners are called synchronously, in the order they were added.
            foreach (var listener in selectionListeners)
            {
                listener.NewMessageSelection(messages);
            }
        }

        public void AddSelectionListener(IMessageSelectionListener<IBatch> listener)
        {
            // A listener added twice is kept once, so it gets one call per broadcast.
            if (!selectionListeners.Contains(listener))
            {
                selectionListeners.Add(listener);
            }
        }

        public void RemoveSelectionListener(IMessageSelectionListener<IBatch> listener)
        {
            // Removing a listener that is not registered does nothing.
            if (selectionListeners.Contains(listener))
            {
                selectionListeners.Remove(listener);
            }
        }

        private void batchGrid_AfterRowActivate(object sender, EventArgs e)
        {
            // GetActiveRow returns null for non-data rows, so activating a group-by row selects
            // nothing but still broadcasts.
            UltraGridRow activeRow = GetActiveRow();
            if (activeRow != null)
            {
                // Marking the active row as selected keeps the Selected collection in step with
                // activation.
                activeRow.Selected = true;
            }
            UpdateMessageSelectionState();
        }

        private void batchGrid_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            UpdateMessageSelectionState();
        }

        /// <summary>
        /// Sets the toolbar manager to handle the context menu for a grid
        /// </summary>
        /// <param name="toolBarManager">The Toolbar Manager.</param>
        /// <param name="menuKey">A string containing the Context Menu's key.</param>
        public void SetGridContextMenuUltra(UltraToolbarsManager toolBarManager, string menuKey)
        {
            toolBarManager.SetContextMenuUltra(batchGrid, menuKey);
        }

        private void batchGrid_BeforeCellActivate(object sender, CancelableCellEventArgs e)
        {
            // ModifierKeys must equal exactly Control or Shift. With both keys or neither held,
            // the plain-click path at the end runs.
            if (ModifierKeys == Keys.Control)
            {
                // A Ctrl-click only moves the active row and leaves the selection in place.
                // BeforeCellDeactivate keeps the row being left selected, so the selection grows.
                batchGrid.ActiveRow = e.Cell.Row;
                return;
            }

            if (ModifierKeys == Keys.Shift)
            {
                // A Shift-click adds the rows between the first selected row and the row active at
                // this point. Nothing is cleared.
                UltraGridRow activeRow = GetActiveRow();
                UltraGridRow firstSelectedRow = GetFirstSelectedRow();
                if (firstSelectedRow != null && activeRow != null)
                {
                    SelectAllRowsBetween(firstSelectedRow, activeRow);
                }

                return;
            }

            // A plain click drops the whole selection and activates the clicked row.
            // AfterRowActivate then selects that row and broadcasts.
            UnSelectAllRows();
            e.Cell.Row.Activate();
        }

        private void batchGrid_BeforeCellDeactivate(object sender, CancelEventArgs e)
        {
            // With Ctrl held, the row being left stays selected, so repeated Ctrl-clicks add rows
            // one at a time.
            if (ModifierKeys == Keys.Control)
            {
                batchGrid.ActiveRow.Selected = true;
                return;
            }

            if (ModifierKeys == Keys.Shift)
            {
                // With Shift held, the selection is reduced to the row being left. That row then
                // becomes the anchor that GetFirstSelectedRow returns.
                UnSelectAllRows();
                batchGrid.ActiveRow.Selected = true;
                return;
            }
        }

        private UltraGridRow GetActiveRow()
        {
            var activeRow = batchGrid.ActiveRow;
            if (activeRow != null && activeRow.IsDataRow)
            {
                return activeRow;
            }

            return null;
        }

        private UltraGridRow GetFirstSelectedRow()
        {
            if (batchGrid.Selected.Rows.Count > 0)
            {
                return batchGrid.Selected.Rows[0];
            }
            return null;
        }

        private void SelectAllRowsBetween(UltraGridRow gridRow1, UltraGridRow gridRow2)
        {
            if (gridRow1 == null || gridRow2 == null)
            {
                return;
            }

            // Swapping the arguments lets the loop always walk upward in visible index.
            if (gridRow1.VisibleIndex > gridRow2.VisibleIndex)
            {
                SelectAllRowsBetween(gridRow2, gridRow1);
                return;
            }

            var addList = new List<UltraGridRow>();
            // The range is half-open: rows at visible indexes 2 and 5 add indexes 2, 3 and 4,
            // leaving out the end row.
            for (var i = gridRow1.VisibleIndex; i < gridRow2.VisibleIndex; i++)
            {
                addList.Add(batchGrid.Rows.GetRowAtVisibleIndex(i));
            }
            batchGrid.Selected.Rows.AddRange(addList.ToArray());
        }

        public void UnSelectAllRows()
        {
            batchGrid.Selected.Rows.Clear();
        }

        private void batchGrid_MouseDown(object sender, MouseEventArgs e)
        {
            // Only right clicks are handled here; left clicks go through BeforeCellActivate.
            if (e.Button != MouseButtons.Right)
            {
                return;
            }

            UIElement element = batchGrid.DisplayLayout.UIElement.ElementFromPoint(e.Location);
            UltraGridCell cell = (UltraGridCell)element.GetContext(typeof(UltraGridCell));
            if(cell == null)
            {
                return;
            }

            // Right-clicking an unselected row activates it, so the context menu acts on that row.
            // On a row that is already selected, the multi-row selection is left alone.
            if (!cell.Row.Selected)
            {
                cell.Activate();
            }
        }

        private List<string> GetSelectedIds()
        {
            return GetIdListFromGridRowList(GetSelectedRows());
        }

        private List<string> GetIdListFromGridRowList(List<UltraGridRow> rowList)
        {
            return rowList.Select(gridRow => BatchGridRowHelper.GetIdFromGridRow(gridRow)).ToList();
        }

        /// <summary>
        /// Rebuilds the selection from batch ids after a rebind. Ids with no matching row are
        /// dropped.
        /// </summary>
        private void SetSelectedRows(List<string> idList)
        {
            suppressSelectionChange = true;
            UnSelectAllRows();

            var rowList = GetGridRowListFromIdList(idList);
            batchGrid.Selected.Rows.AddRange(rowList.ToArray());
            suppressSelectionChange = false;
            
            // Activating the first restored row lets AfterRowActivate do the broadcast. If no row
            // was restored, or that row is already active, the selection is broadcast directly, so
            // listeners still learn of it even when it is empty.
            if (rowList.Count > 0 && rowList[0] != batchGrid.ActiveRow)
            {
                rowList[0].Activate();
            }
            else
            {
                UpdateMessageSelectionState();
            }
        }

        private List<UltraGridRow> GetGridRowListFromIdList(List<string> idList)
        {
            // Each id is found with its own scan of the grid rows, so restoring k ids over n rows
            // takes about k×n comparisons.
            return idList.Select(queueId => GetRowWithId(queueId)).Where(gridRow => gridRow != null).ToList();
        }

        private UltraGridRow GetRowWithId(string queueId)
        {
            // Only top-level rows are searched, and the first row with a matching id wins.
            return batchGrid.Rows.FirstOrDefault(gridRow => BatchGridRowHelper.GetIdFromGridRow(gridRow) == queueId);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the label and grid, sets their appearances and wires up the grid event handlers
        /// above. It also sets single-row auto-drag selection and multi-column header sorting.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance labelAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance layoutAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance groupByBoxAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance bandLabelAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance promptAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance activeCellAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance activeRowAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance cardAreaAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance cellAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance groupByRowAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance headerAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance rowAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance templateAddRowAppearance = new Infragistics.Win.Appearance();
            this.refreshLabel = new UltraLabel();
            this.batchGrid = new UltraGrid();
            ((ISupportInitialize)(this.batchGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // refreshLabel
            // 
            this.refreshLabel.Anchor = ((AnchorStyles)(((AnchorStyles.Bottom | AnchorStyles.Left) | AnchorStyles.Right)));
            labelAppearance.TextVAlignAsString = "Middle";
            this.refreshLabel.Appearance = labelAppearance;
            this.refreshLabel.Location = new Point(3, 406);
            this.refreshLabel.Name = "refreshLabel";
            this.refreshLabel.Size = new Size(624, 23);
            this.refreshLabel.TabIndex = 0;
            this.refreshLabel.Text = "The Batch Status Will Refresh every 30 seconds.";
            // 
            // batchGrid
            // 
            this.batchGrid.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
            layoutAppearance.BackColor = SystemColors.Window;
            layoutAppearance.BorderColor = SystemColors.InactiveCaption;
            this.batchGrid.DisplayLayout.Appearance = layoutAppearance;
            this.batchGrid.DisplayLayout.BorderStyle = UIElementBorderStyle.Solid;
            this.batchGrid.DisplayLayout.CaptionVisible = DefaultableBoolean.False;
            groupByBoxAppearance.BackColor = SystemColors.ActiveBorder;
            groupByBoxAppearance.BackColor2 = SystemColors.ControlDark;
            groupByBoxAppearance.BackGradientStyle = GradientStyle.Vertical;
            groupByBoxAppearance.BorderColor = SystemColors.Window;
            this.batchGrid.DisplayLayout.GroupByBox.Appearance = groupByBoxAppearance;
            bandLabelAppearance.ForeColor = SystemColors.GrayText;
            this.batchGrid.DisplayLayout.GroupByBox.BandLabelAppearance = bandLabelAppearance;
            this.batchGrid.DisplayLayout.GroupByBox.BorderStyle = UIElementBorderStyle.Solid;
            this.batchGrid.DisplayLayout.GroupByBox.Hidden = true;
            promptAppearance.BackColor = SystemColors.ControlLightLight;
            promptAppearance.BackColor2 = SystemColors.Control;
            promptAppearance.BackGradientStyle = GradientStyle.Horizontal;
            promptAppearance.ForeColor = SystemColors.GrayText;
            this.batchGrid.DisplayLayout.GroupByBox.PromptAppearance = promptAppearance;
            this.batchGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.batchGrid.DisplayLayout.MaxRowScrollRegions = 1;
            activeCellAppearance.BackColor = SystemColors.Highlight;
            activeCellAppearance.ForeColor = SystemColors.HighlightText;
            this.batchGrid.DisplayLayout.Override.ActiveCellAppearance = activeCellAppearance;
            activeRowAppearance.BackColor = SystemColors.Highlight;
            activeRowAppearance.ForeColor = SystemColors.HighlightText;
            this.batchGrid.DisplayLayout.Override.ActiveRowAppearance = activeRowAppearance;
            this.batchGrid.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.Dotted;
            this.batchGrid.DisplayLayout.Override.BorderStyleRow = UIElementBorderStyle.Dotted;
            cardAreaAppearance.BackColor = SystemColors.Window;
            this.batchGrid.DisplayLayout.Override.CardAreaAppearance = cardAreaAppearance;
            cellAppearance.BorderColor = Color.Silver;
            cellAppearance.TextTrimming = TextTrimming.EllipsisCharacter;
            this.batchGrid.DisplayLayout.Override.CellAppearance = cellAppearance;
            this.batchGrid.DisplayLayout.Override.CellClickAction = CellClickAction.EditAndSelectText;
            this.batchGrid.DisplayLayout.Override.CellPadding = 0;
            groupByRowAppearance.BackColor = SystemColors.Control;
            groupByRowAppearance.BackColor2 = SystemColors.ControlDark;
            groupByRowAppearance.BackGradientAlignment = GradientAlignment.Element;
            groupByRowAppearance.BackGradientStyle = GradientStyle.Horizontal;
            groupByRowAppearance.BorderColor = SystemColors.Window;
            this.batchGrid.DisplayLayout.Override.GroupByRowAppearance = groupByRowAppearance;
            headerAppearance.TextHAlignAsString = "Left";
            this.batchGrid.DisplayLayout.Override.HeaderAppearance = headerAppearance;
            this.batchGrid.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti;
            this.batchGrid.DisplayLayout.Override.HeaderStyle = HeaderStyle.WindowsXPCommand;
            rowAppearance.BackColor = SystemColors.Window;
            rowAppearance.BorderColor = Color.Silver;
            this.batchGrid.DisplayLayout.Override.RowAppearance = rowAppearance;
            this.batchGrid.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False;
            this.batchGrid.DisplayLayout.Override.SelectTypeCell = SelectType.None;
            this.batchGrid.DisplayLayout.Override.SelectTypeRow = SelectType.SingleAutoDrag;
            templateAddRowAppearance.BackColor = SystemColors.ControlLight;
            this.batchGrid.DisplayLayout.Override.TemplateAddRowAppearance = templateAddRowAppearance;
            this.batchGrid.DisplayLayout.ScrollBounds = ScrollBounds.ScrollToFill;
            this.batchGrid.DisplayLayout.ScrollStyle = ScrollStyle.Immediate;
            this.batchGrid.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy;
            this.batchGrid.Location = new Point(0, 0);
            this.batchGrid.Name = "batchGrid";
            this.batchGrid.Size = new Size(630, 400);
            this.batchGrid.TabIndex = 1;
            this.batchGrid.Text = "batchGrid";
            this.batchGrid.InitializeLayout += new InitializeLayoutEventHandler(this.batchGrid_InitializeLayout);
            this.batchGrid.InitializeRow += new InitializeRowEventHandler(this.batchGrid_InitializeRow);
            this.batchGrid.AfterRowActivate += new EventHandler(this.batchGrid_AfterRowActivate);
            this.batchGrid.AfterSelectChange += new AfterSelectChangeEventHandler(this.batchGrid_AfterSelectChange);
            this.batchGrid.BeforeCellActivate += new CancelableCellEventHandler(this.batchGrid_BeforeCellActivate);
            this.batchGrid.BeforeCellDeactivate += new CancelEventHandler(this.batchGrid_BeforeCellDeactivate);
            this.batchGrid.MouseDown += new MouseEventHandler(this.batchGrid_MouseDown);
            // 
            // BatchQueueControl
            // 
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.batchGrid);
            this.Controls.Add(this.refreshLabel);
            this.Font = new Font("Century Gothic", 7.8F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Name = "BatchQueueControl";
            this.Size = new Size(630, 432);
            ((ISupportInitialize)(this.batchGrid)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
