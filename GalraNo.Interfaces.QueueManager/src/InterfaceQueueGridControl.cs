/*
 * Shows interface queue entries in an Infragistics UltraGrid, keyed by a hidden queue_id column,
 * and reports selection, active-row, edit and visible-row-count changes to its subscribers. A
 * SmartDataTable comes in through InterfaceQueueTable. That setter adds display-only columns,
 * rebinds the grid, and then restores the earlier selection and AutoMatch Level values by queue
 * id. Text in the hidden state column sets row colours and feeds the modified, deleted and changed
 * queue id lists. Changes go out through .NET events and through two listener lists: one receives
 * row counts, the other receives the selected rows as messages built by QueueGridRowHelper.
 */
namespace GalraNo.Interfaces.QueueManager
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Diagnostics.CodeAnalysis;
    using System.Drawing;
    using System.Windows.Forms;

    using Infragistics.Win;
    using Infragistics.Win.UltraWinGrid;
    using Infragistics.Win.UltraWinToolbars;

    using GalraNo.Core;
    using GalraNo.Core.Logging;
    using GalraNo.Data;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
    using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.UI;
    using GalraNo.Interfaces.QueueManager.Core;
    using GalraNo.Interfaces.QueueManager.LocalUserSettings;
    using GalraNo.Interfaces.QueueManager.UI;
    using GalraNo.Interfaces.QueueManager.UI.Filtering;
    using GalraNo.Interfaces.QueueManager.UI.Grid;

    /// <summary>
    /// Implements the grid, row-count and message-selection contracts over a single UltraGrid.
    /// Multi-selection is built from row activation, not from the grid's own multi-select: each
    /// activated data row is marked selected, and the key and mouse handlers decide whether earlier
    /// selections are kept.
    /// </summary>
    public class InterfaceQueueGridControl
        : UserControl, IGridUI, IRowCountBroadcaster, IMessageSelector<IMessage>
    {
        /// <summary>
        /// Back colours for rows by state. They are applied when a row is initialised or updated,
        /// so changing them does not repaint rows that are already coloured.
        /// </summary>
        private Color holdingTankModifiedColor = Color.SkyBlue;
        private Color holdingTankDeletedColor = Color.LightCoral;
        private Color holdingTankColor = Color.White;
        /// <summary>
        /// Maps queue id to AutoMatch Level text. It survives rebinding, because every new table
        /// gets an empty AutoMatch Level column that must be refilled from this map.
        /// </summary>
        private readonly Dictionary<string, string> autoMatchLevels = new Dictionary<string, string>();

        /// <summary>
        /// True only while the text strip is being added to Controls. During that window,
        /// queueGrid_BeforeExitEditMode cancels any exit from edit mode.
        /// </summary>
        private bool suppressFilterLeave = false;
        /// <summary>
        /// Set to false by the strip's close button; nothing in this control sets it back to true,
        /// so once closed the strip stays hidden for the life of the control.
        /// </summary>
        private bool showTextStrip = true;
        /// <summary>
        /// Raised around DataSource assignment and DataBind, so that selection changes caused by
        /// rebinding do not raise SelectionChanged or reach the selection listeners.
        /// </summary>
        private bool suppressSelectionChange = false;
        /// <summary>
        /// Makes sure the saved user layout is applied by the first InitializeLayout only; later
        /// layouts keep whatever the user has changed since.
        /// </summary>
        private bool gridSettingsApplied = false;
        private TextStripControl textStrip = new TextStripControl();
        private GridSetting gridSettings = new GridSetting();
        /// <summary>
        /// Last computed count of visible data rows; it is refreshed only by
        /// RefreshVisibleRowCount.
        /// </summary>
        private int visibleRowCount = 0;
        /// <summary>
        /// Row-count subscribers fed by Broadcast; AddListener keeps out duplicates.
        /// </summary>
        private readonly List<IRowCountListener> listeners = new List<IRowCountListener>();
        /// <summary>
        /// Subscribers that get the selected rows as IMessage lists whenever the selection or the
        /// data of the selected rows changes.
        /// </summary>
        private readonly List<IMessageSelectionListener<IMessage>> selectionListeners = new List<IMessageSelectionListener<IMessage>>();

        private IContainer components;
        private UltraGrid queueGrid;
        private UltraToolbarsManager toolBarsManager;
        private UltraToolbarsDockArea _InterfaceQueueGridControl_Toolbars_Dock_Area_Left;
        private UltraToolbarsDockArea _InterfaceQueueGridControl_Toolbars_Dock_Area_Right;
        private UltraToolbarsDockArea _InterfaceQueueGridControl_Toolbars_Dock_Area_Top;
        private UltraToolbarsDockArea _InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom;

        #region Constructors

        /// <summary>
        /// InitializeComponent must run first, because it creates queueGrid and wires every grid
        /// handler. InitializeTextStrip only configures the strip; the strip is added on the first
        /// filter change.
        /// </summary>
        public InterfaceQueueGridControl()
        {
            InitializeComponent();
            InitializeTextStrip();
        }

        #endregion

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GridSetting UserSetting
        {
            // Copies the grid's current layout into the stored GridSetting before returning it.
            // Callers therefore get the same instance each time, refreshed at each read.
            get
            {
                this.gridSettings.Load(this.queueGrid.DisplayLayout);
                return this.gridSettings;
            }
            set
            {
                // Applies the new settings to the live layout at once. If no layout has been
                // initialised yet, the first InitializeLayout applies them again.
                this.gridSettings = value;
                this.gridSettings.Apply(this.queueGrid.DisplayLayout);
            }
        }


        /// <summary>
        /// Rebinding keeps the user's context. The selected queue ids and the auto-match levels are
        /// captured from the old rows, the new table is bound, and both are then restored by queue
        /// id. Any failure shows an error box and is logged instead of being thrown.
        /// </summary>
        public SmartDataTable InterfaceQueueTable
        {
            set
            {
                try
                {
                    // Must run before the DataSource changes, because the old rows, and the levels
                    // typed into them, disappear on rebind.
                    this.StoreAutoMatchLevels();
                    var queueIdList = this.GetSelectedQueueIds();

                    // With no table supplied, an empty DataTable is bound that holds only the
                    // columns added below.
                    var table = new DataTable();
                    if (value != null && value.DataTable != null)
                    {
                        table = value.DataTable;
                    }
                    // The columns are added to the caller's own DataTable. Passing a table that
                    // already has these columns makes Columns.Add throw a DuplicateNameException,
                    // which ends in the catch block below.
                    table.Columns.Add("AutoMatch Level", typeof(string));
                    table.Columns.Add("DOB_Formatted", typeof(string));
                    // The Select checkbox column exists only when ShowCheckBoxSelectColumn was
                    // true at bind time, so changing that flag takes effect on the next rebind.
                    if (this.showCheckBoxSelectColumn == true)
                    {
                        table.Columns.Add("Select", typeof(bool));
                    }

                    // Rebinding clears and changes the selection; with the flag set, those
                    // intermediate changes raise no events.
                    this.suppressSelectionChange = true;
                    this.queueGrid.DataSource = table;
                    this.queueGrid.DataBind();
                    this.suppressSelectionChange = false;

                    // Ids with no row in the new data are dropped. SetSelectedRows raises the
                    // selection events once, either through activation or directly.
                    this.SetSelectedRows(queueIdList);
                    this.RestoreAutoMatchLevels();
                    // The row set has changed, so subscribers get the new visible count.
                    this.RefreshVisibleRowCount();
                }
                catch (Exception ex)
                {
                    // Clears the flag again so that an exception thrown during DataBind does not
                    // silence all later selection events.
                    this.suppressSelectionChange = false;
                    InformationBox infoBox = new InformationBox { Info = "Error Displaying Grid" };
                    infoBox.ShowDialog();
                    Logger.Error("InterfaceQueueGridControl.IntrfaceQueueTable threw exception: " + ex);
                }
            }
        }

        /// <summary>
        /// Rebuilds the map from rows whose AutoMatch Level text is not empty. Dictionary.Add
        /// throws if two auto-matched rows share a queue id.
        /// </summary>
        private void StoreAutoMatchLevels()
        {
            autoMatchLevels.Clear();
            foreach (UltraGridRow row in this.queueGrid.Rows)
            {
                if (this.IsAutoMatchedRow(row))
                {
                    IMessage message = QueueGridRowHelper.CreateMessageFromGridRow(row);
                    autoMatchLevels.Add(message.QueueId, row.Cells["AutoMatch Level"].Value.ToString());
                }
            }

        }

        /// <summary>
        /// Writes cached levels back into matching rows. Rows whose queue id is empty or absent
        /// from the map keep their current value.
        /// </summary>
        private void RestoreAutoMatchLevels()
        {
            foreach (UltraGridRow row in this.queueGrid.Rows)
            {
                IMessage message = QueueGridRowHelper.CreateMessageFromGridRow(row);
                var queueId = message.QueueId;
                if (queueId != string.Empty && autoMatchLevels.ContainsKey(queueId))
                {
                    row.Cells["AutoMatch Level"].Value = autoMatchLevels[queueId];
                }
            }
        }

        /// <summary>
        /// Reading returns the ids of selected data rows plus the active row. Writing replaces the
        /// whole selection with the rows that match the given ids.
        /// </summary>
        public List<string> SelectedQueueIds
        {
            get
            {
                return this.GetSelectedQueueIds();
            }

            set
            {
                this.SetSelectedRows(value);
            }
        }

        /// <summary>
        /// Returns the id of the first entry from GetSelectedRows, which follows the grid's
        /// selection order, or an empty string when nothing is selected or active.
        /// </summary>
        public string FirstSelectedQueueId
        {
            get
            {
                var selectedRows = this.GetSelectedRows();
                if (selectedRows.Count > 0)
                {
                    return QueueGridRowHelper.GetQueueIdFromGridRow(selectedRows[0]);
                }
                return string.Empty;
            }
        }

        private List<string> GetSelectedQueueIds()
        {
            return this.GetQueueIdListFromGridRowList(this.GetSelectedRows());
        }

        /// <summary>
        /// Returns the selected data rows in selection order, then the active data row if it is not
        /// already included. Example: rows A and B selected with C active gives [A, B, C]; with B
        /// active it gives [A, B]. Filter rows and other non-data rows are skipped.
        /// </summary>
        private List<UltraGridRow> GetSelectedRows()
        {
            var rowList = new List<UltraGridRow>();

            var selectedRows = this.queueGrid.Selected.Rows;
            if (selectedRows != null && selectedRows.Count > 0)
            {
                foreach (UltraGridRow gridRow in selectedRows)
                {
                    if (gridRow.IsDataRow)
                    {
                        rowList.Add(gridRow);
                    }
                }
            }

            if (this.queueGrid.ActiveRow != null && this.queueGrid.ActiveRow.IsDataRow && rowList.Contains(this.queueGrid.ActiveRow) == false)
            {
                rowList.Add(this.queueGrid.ActiveRow);
            }

            return rowList;
        }

        /// <summary>
        /// Clears the selection and selects every row whose id matches. Activating the first match
        /// raises AfterRowActivate, which sends the notifications. When nothing matches there is no
        /// activation, so the events are raised directly so that listeners still learn the
        /// selection is empty.
        /// </summary>
        private void SetSelectedRows(List<string> queueIdList)
        {
            this.queueGrid.Selected.Rows.Clear();
            var gridRows = this.GetGridRowListFromQueueIdList(queueIdList);
            this.queueGrid.Selected.Rows.AddRange(gridRows.ToArray());
            if (gridRows.Count > 0)
            {
                gridRows[0].Activate();
            }
            else
            {
                this.OnSelectionChange();
                this.OnMessageSelectionChanged();
            }
        }

        /// <summary>
        /// Exposes the active data row as its queue id; the getter returns an empty string when no
        /// data row is active.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string ActiveRow
        {
            get
            {
                var activeGridRow = this.GetActiveRow();
                if (activeGridRow != null)
                {
                    return QueueGridRowHelper.GetQueueIdFromGridRow(activeGridRow);
                }

                return string.Empty;
            }

            set
            {
                // Unknown ids are ignored, leaving the current active row in place.
                var gridRow = this.GetRowWithQueueId(value);
                if (gridRow != null)
                {
                    gridRow.Activate();
                }
            }
        }

        /// <summary>
        /// Returns null for a filter row or another non-data active row as well as for no active
        /// row, so callers treat both the same way.
        /// </summary>
        private UltraGridRow GetActiveRow()
        {

            var activeRow = this.queueGrid.ActiveRow;

            if (activeRow != null && activeRow.IsDataRow)
            {
                return activeRow;
            }

            return null;
        }

        /// <summary>
        /// Linear search of the top-level rows that returns the first row whose queue id equals the
        /// argument, or null. Every update method relies on it, and every one of them does nothing
        /// when it returns null.
        /// </summary>
        private UltraGridRow GetRowWithQueueId(string queueId)
        {
            foreach (UltraGridRow gridRow in this.queueGrid.Rows)
            {
                if (QueueGridRowHelper.GetQueueIdFromGridRow(gridRow) == queueId)
                {
                    return gridRow;
                }
            }
            return null;
        }

        /// <summary>
        /// Marks the row as modified, recolours it and notifies both event and selection listeners.
        /// An id with no row changes nothing and raises no events.
        /// </summary>
        public void UpdateGridRowAsModified(string queueId)
        {
            var gridRow = this.GetRowWithQueueId(queueId);
            if (gridRow != null)
            {
                gridRow.Cells["state"].Value = QueueEntryState.State.MODIFIED.ToString();
                gridRow.Appearance.BackColor = this.HoldingTankModifiedColor;
                OnSelectedDataChanged();
                OnSelectedMessageDataChanged();
            }
        }

        public void UpdateGridRowAsModified(string queueId, NGValue personId, string personNumber)
        {
            this.UpdateGridRowAsModified(queueId, personId, personNumber, null);
        }

        public void UpdateGridRowAsModified(string queueId, NGValue personId, string personNumber, string autoMatchLevel)
        {
            var gridRow = this.GetRowWithQueueId(queueId);
            if (gridRow != null)
            {
                gridRow.Cells["state"].Value = QueueEntryState.State.MODIFIED.ToString();
                gridRow.Appearance.BackColor = this.HoldingTankModifiedColor;
                // A person id that is not a GUID is stored as DBNull instead of an empty or
                // partial value.
                if (personId.IsGUID)
                {
                    gridRow.Cells["person_id"].Value = personId.GetGuid();
                }
                else
                {
                    gridRow.Cells["person_id"].Value = DBNull.Value;
                }
                gridRow.Cells["PERSON_NBR"].Value = personNumber;
                // Passing a null level clears the AutoMatch Level cell to DBNull.
                this.UpdateGridRowWithAutoMatchLevel(queueId, autoMatchLevel);

                OnSelectedDataChanged();
                OnSelectedMessageDataChanged();
            }
        }

        /// <summary>
        /// Sets or clears the AutoMatch Level cell of one row. Null is stored as DBNull, which
        /// IsAutoMatchedRow treats as not auto-matched.
        /// </summary>
        public void UpdateGridRowWithAutoMatchLevel(string queueId, string autoMatchLevel)
        {
            var gridRow = this.GetRowWithQueueId(queueId);
            if (gridRow != null)
            {
                if (autoMatchLevel == null)
                {
                    gridRow.Cells["AutoMatch Level"].Value = DBNull.Value;
                    return;
                }

                gridRow.Cells["AutoMatch Level"].Value = autoMatchLevel;
            }
        }

        /// <summary>
        /// Returns the row to the holding-tank state with the holding-tank colour, the given person
        /// values and a cleared AutoMatch Level.
        /// </summary>
        public void UpdateGridRowAsHoldingTank(string queueId, NGValue personId, string personNumber)
        {
            var gridRow = this.GetRowWithQueueId(queueId);
            if (gridRow != null)
            {
                gridRow.Cells["state"].Value = QueueEntryState.State.HOLDING_TANK.ToString();
                gridRow.Appearance.BackColor = this.HoldingTankColor;
                if (personId.IsGUID)
                {
                    gridRow.Cells["person_id"].Value = personId.GetGuid();
                }
                else
                {
                    gridRow.Cells["person_id"].Value = DBNull.Value;
                }
                gridRow.Cells["PERSON_NBR"].Value = personNumber;
                this.UpdateGridRowWithAutoMatchLevel(queueId, null);

                OnSelectedDataChanged();
                OnSelectedMessageDataChanged();
            }
        }

        /// <summary>
        /// Only marks the row and colours it; the row stays in the grid until
        /// UpdateGridRowAsDeleted removes it.
        /// </summary>
        public void UpdateGridRowAsHoldingTankDelete(string queueId)
        {
            var gridRow = this.GetRowWithQueueId(queueId);
            if (gridRow != null)
            {
                gridRow.Cells["state"].Value = QueueEntryState.State.MARKED_FOR_DELETE.ToString();
                gridRow.Appearance.BackColor = this.HoldingTankDeletedColor;
                OnSelectedDataChanged();
                OnSelectedMessageDataChanged();
            }
        }

        /// <summary>
        /// Removes the row from the grid. queueGrid_BeforeRowsDeleted turns off the grid's
        /// confirmation prompt, so the row is removed without a prompt.
        /// </summary>
        public void UpdateGridRowAsDeleted(string queueId)
        {
            var gridRow = this.GetRowWithQueueId(queueId);
            if (gridRow != null)
            {
                gridRow.Delete();
            }
        }

        /// <summary>
        /// Returns the first entry of the grid's selected collection, which is not filtered for
        /// data rows. It is null when nothing is selected.
        /// </summary>
        private UltraGridRow GetFirstSelectedRow()
        {
            if (this.queueGrid.Selected.Rows.Count > 0)
            {
                return this.queueGrid.Selected.Rows[0];
            }

            return null;
        }

        #region Grid Event Handlers

        // disable multi selecting in the grid by just letting the activation of the rows trigger selections.  
        // Selections are controlled with Control Key + Left Click and Shift Key + Left Click.
        private void queueGrid_BeforeCellActivate(object sender, CancelableCellEventArgs e)
        {
            // Under Ctrl, only the active row moves. queueGrid_BeforeCellDeactivate keeps the old
            // row selected and AfterRowActivate selects the new one, so Ctrl+click adds to the
            // selection.
            if (Control.ModifierKeys == Keys.Control)
            {
                queueGrid.ActiveRow = e.Cell.Row;
                return;
            }

            // Under Shift, the rows from the first selected row to the current active row are
            // added. The click itself does not move activation here.
            if (Control.ModifierKeys == Keys.Shift)
            {
                var activeRow = this.GetActiveRow();
                var firstSelectedRow = this.GetFirstSelectedRow();

                if (firstSelectedRow != null && activeRow != null)
                {
                    this.SelectAllRowsBetween(firstSelectedRow, activeRow);
                }
                return;
            }

            // A plain click clears the selection. Activating the clicked row then selects only
            // that row through queueGrid_AfterRowActivate.
            this.UnSelectAllRows();
            e.Cell.Row.Activate();

        }

        /// <summary>
        /// Adds every top-level row to the existing selection without clearing it first. It is used
        /// by Ctrl+A.
        /// </summary>
        public void SelectAllRows()
        {
            queueGrid.Selected.Rows.AddRange((UltraGridRow[])queueGrid.Rows.All);
        }

        public void UnSelectAllRows()
        {
            queueGrid.Selected.Rows.Clear();
        }

        /// <summary>
        /// Runs as the current cell loses activation. Ctrl keeps the outgoing row selected, and
        /// Shift cuts the selection down to that row alone before the range is rebuilt.
        /// </summary>
        private void queueGrid_BeforeCellDeactivate(object sender, CancelEventArgs e)
        {
            if (Control.ModifierKeys == Keys.Control)
            {
                queueGrid.ActiveRow.Selected = true;
                return;
            }

            if (Control.ModifierKeys == Keys.Shift)
            {
                this.UnSelectAllRows();
                queueGrid.ActiveRow.Selected = true;
            }
        }

        private void queueGrid_BeforeRowFilterDropDown(object sender, BeforeRowFilterDropDownEventArgs e)
        {
            // Remove the unsupported filter options
            for (int i = e.ValueList.ValueListItems.Count - 1; i >= 0; i--)
            {
                var item = e.ValueList.ValueListItems[i];
                // Matches on display text, so only items shown with exactly these captions are
                // removed.
                if (item.DisplayText == "(Custom)" || item.DisplayText == "(Blanks)" || item.DisplayText == "(NonBlanks)")
                {
                    e.ValueList.ValueListItems.Remove(item);
                }
            }
        }

        /// <summary>
        /// Suppresses the grid's confirmation prompt for deletes made through UltraGridRow.Delete.
        /// </summary>
        private void queueGrid_BeforeRowsDeleted(object sender, BeforeRowsDeletedEventArgs e)
        {
            e.DisplayPromptMsg = false;
        }

        /// <summary>
        /// Sets captions, visibility, read-only state and filter styles for the bound columns by
        /// key, and relies on the bound table having every key named here. The saved user layout is
        /// applied last so that it can override these defaults.
        /// </summary>
        private void queueGrid_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            e.Layout.Bands[0].Columns[@"type"].Header.Caption = @"Type Message";
            e.Layout.Bands[0].Columns[@"last_name"].Header.Caption = @"Last Name";
            e.Layout.Bands[0].Columns[@"first_name"].Header.Caption = @"First Name";
            e.Layout.Bands[0].Columns[@"external_person_id"].Header.Caption = @"ExternalPersonID";
            e.Layout.Bands[0].Columns[@"ssn_id"].Header.Caption = @"SSN/ID";
            e.Layout.Bands[0].Columns[@"date_of_birth"].Header.Caption = @"DOB";
            e.Layout.Bands[0].Columns[@"enc_date"].Header.Caption = @"Encounter Date";
            e.Layout.Bands[0].Columns[@"comments"].Header.Caption = @"Description";
            e.Layout.Bands[0].Columns[@"ufo_num"].Header.Caption = @"NG Order #";
            e.Layout.Bands[0].Columns[@"filler_order_num"].Header.Caption = @"Accession #";
            e.Layout.Bands[0].Columns[@"PERSON_NBR"].Header.Caption = @"NG Person #";
            e.Layout.Bands[0].Columns[@"PROVIDER"].Header.Caption = @"Provider";
            e.Layout.Bands[0].Columns[@"LOCATION"].Header.Caption = @"Location";
            e.Layout.Bands[0].Columns[@"AutoMatch Level"].Header.Caption = @"AutoMatch Level";
            e.Layout.Bands[0].Columns[@"DATESTAMP"].Header.Caption = @"Date";
            e.Layout.Bands[0].Columns[@"DOB_Formatted"].Header.Caption = @"DOB";

            // queue_id and state stay in the table, hidden, because every id lookup and state
            // check reads them.
            e.Layout.Bands[0].Columns[@"queue_id"].Hidden = true;
            e.Layout.Bands[0].Columns[@"state"].Hidden = true;

            e.Layout.Bands[0].Columns[@"last_name"].Hidden = false;
            e.Layout.Bands[0].Columns[@"first_name"].Hidden = false;
            e.Layout.Bands[0].Columns[@"type"].Hidden = false;
            e.Layout.Bands[0].Columns[@"PERSON_NBR"].Hidden = false;
            e.Layout.Bands[0].Columns[@"person_id"].Hidden = true;
            e.Layout.Bands[0].Columns[@"external_person_id"].Hidden = false;
            e.Layout.Bands[0].Columns[@"ssn_id"].Hidden = false;
            // The raw date_of_birth column is hidden; DOB_Formatted shows it instead and is filled
            // by queueGrid_InitializeRow.
            e.Layout.Bands[0].Columns[@"date_of_birth"].Hidden = true;
            e.Layout.Bands[0].Columns[@"enc_date"].Hidden = false;
            e.Layout.Bands[0].Columns[@"comments"].Hidden = false;
            e.Layout.Bands[0].Columns[@"PROVIDER"].Hidden = false;
            e.Layout.Bands[0].Columns[@"LOCATION"].Hidden = false;
            e.Layout.Bands[0].Columns[@"ufo_num"].Hidden = false;
            e.Layout.Bands[0].Columns[@"filler_order_num"].Hidden = false;
            e.Layout.Bands[0].Columns[@"AutoMatch Level"].Hidden = false;
            e.Layout.Bands[0].Columns[@"DATESTAMP"].Hidden = false;
            e.Layout.Bands[0].Columns[@"DOB_Formatted"].Hidden = false;

            // NoEdit makes the cells read-only but still activatable, which the activation-based
            // selection needs. The Select column is not listed here, so its checkbox stays
            // editable.
            e.Layout.Bands[0].Columns[@"last_name"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"first_name"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"type"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"PERSON_NBR"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"external_person_id"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"ssn_id"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"date_of_birth"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"enc_date"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"comments"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"PROVIDER"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"LOCATION"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"ufo_num"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"filler_order_num"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"AutoMatch Level"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"DATESTAMP"].CellActivation = Activation.NoEdit;
            e.Layout.Bands[0].Columns[@"DOB_Formatted"].CellActivation = Activation.NoEdit;

            e.Layout.Override.AllowRowLayoutColMoving = Infragistics.Win.Layout.GridBagLayoutAllowMoving.AllowAll;

            if (showCheckBoxSelectColumn == true)
            {
                // Puts the checkbox column at visible position 2 among the headers.
                e.Layout.Bands[0].Columns["Select"].Header.VisiblePosition = 2;
            }

            // These date-like columns get the Like operator and a custom operand style.
            // queueGrid_BeforeRowFilterChanged then rewrites their conditions as
            // DateTimeFilterCondition.
            e.Layout.Bands[0].Columns[@"enc_date"].FilterOperatorDefaultValue = FilterOperatorDefaultValue.LikeAnd;
            e.Layout.Bands[0].Columns[@"enc_date"].FilterOperandStyle = FilterOperandStyle.Custom;
            e.Layout.Bands[0].Columns[@"DATESTAMP"].FilterOperatorDefaultValue = FilterOperatorDefaultValue.LikeAnd;
            e.Layout.Bands[0].Columns[@"DATESTAMP"].FilterOperandStyle = FilterOperandStyle.Custom;
            e.Layout.Bands[0].Columns[@"DOB_Formatted"].FilterOperatorDefaultValue = FilterOperatorDefaultValue.LikeAnd;
            e.Layout.Bands[0].Columns[@"DOB_Formatted"].FilterOperandStyle = FilterOperandStyle.Custom;

            // Runs once. Applying the settings after the defaults above lets the saved layout win,
            // while later rebinds keep the live layout.
            if (this.gridSettingsApplied == false)
            {
                gridSettings.Apply(e.Layout);
                this.gridSettingsApplied = true;
            }

        }

       

        /// <summary>
        /// Shows the filter row and puts the third filter cell into edit mode so the user can type
        /// at once. Activating a filter cell leaves no active data row, so listeners are told the
        /// selection changed.
        /// </summary>
        public void ShowFilterRow()
        {
            queueGrid.DisplayLayout.Override.FilterUIType = FilterUIType.FilterRow;
            queueGrid.Rows.FilterRow.Cells[2].Activate();

            queueGrid.PerformAction(UltraGridAction.EnterEditMode);
            OnSelectionChange();
            OnMessageSelectionChanged();
        }

        /// <summary>
        /// Filters are cleared first so that every row is visible again, then the strip is removed
        /// and the grid returns to its default filter UI.
        /// </summary>
        public void HideFilterRow()
        {
            ClearFilters();
            HideTextStrip();
            queueGrid.DisplayLayout.Override.FilterUIType = FilterUIType.Default;
        }

        #endregion

        /// <summary>
        /// Runs for each row as it is bound and when its values change. It colours modified and
        /// marked-for-delete rows; rows in other states keep whatever appearance they already have.
        /// </summary>
        private void queueGrid_InitializeRow(object sender, InitializeRowEventArgs e)
        {
            if (e.Row.Cells["state"].Value.ToString() == QueueEntryState.State.MODIFIED.ToString())
            {
                e.Row.Appearance.BackColor = this.HoldingTankModifiedColor;
            }
            else if (e.Row.Cells["state"].Value.ToString() == QueueEntryState.State.MARKED_FOR_DELETE.ToString())
            {
                e.Row.Appearance.BackColor = this.HoldingTankDeletedColor;
            }

            // DBNull.ToString() is an empty string, so a missing person number becomes empty text;
            // any other value is trimmed of padding.
            e.Row.Cells["PERSON_NBR"].Value = e.Row.Cells["PERSON_NBR"].Value.ToString().Trim();

            // The filter row holds operands, not data, so it is not formatted.
            if (true != e.Row.IsFilterRow)
            {
                // Row has data, format it
                e.Row.Cells["DOB_Formatted"].Value = DateOfBirthColumnFormatter.Format(e.Row.Cells["date_of_birth"]);
            }
        }

        /// <summary>
        /// Ctrl+A selects all rows and Space toggles the checkbox of the active row. Handled stops
        /// the grid from also acting on these keys.
        /// </summary>
        private void queueGrid_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.A)
            {
                SelectAllRows();
                e.Handled = true;
                return;
            }

            if (e.KeyCode == Keys.Space)
            {
                SpacePressed();
                e.Handled = true;
            }
        }

        /// <summary>
        /// Puts the lower visible index first, then adds rows from that index up to, but not
        /// including, the higher one. For example, indices 5 and 2 recurse as 2 and 5 and add rows
        /// 2, 3 and 4. The rows are added to the selection, not swapped in for it.
        /// </summary>
        private void SelectAllRowsBetween(UltraGridRow gridRow1, UltraGridRow gridRow2)
        {
            if (gridRow1 == null || gridRow2 == null)
            {
                return;
            }

            if (gridRow1.VisibleIndex > gridRow2.VisibleIndex)
            {
                SelectAllRowsBetween(gridRow2, gridRow1);
                return;
            }

            List<UltraGridRow> gridRowList = new List<UltraGridRow>();

            for (int i = gridRow1.VisibleIndex; i < gridRow2.VisibleIndex; i++)
            {
                gridRowList.Add(this.queueGrid.Rows.GetRowAtVisibleIndex(i));
            }

            queueGrid.Selected.Rows.AddRange(gridRowList.ToArray());
        }

        private bool IsMarkedForDelete(UltraGridRow gridRow)
        {
            // ListIndex below zero means the row is not backed by the bound list, such as the
            // filter row, so it never counts as marked.
            if (gridRow != null && gridRow.ListIndex >= 0)
            {
                if (gridRow.Cells["state"].GetType() != typeof(DBNull) && gridRow.Cells["state"].Value.ToString() == QueueEntryState.State.MARKED_FOR_DELETE.ToString())
                {
                    return true;
                }
            }
            return false;
        }

        private bool IsAutoMatchedRow(UltraGridRow gridRow)
        {
            if (gridRow != null && gridRow.ListIndex >= 0)
            {
                // DBNull and empty text both give an empty string here, so either one means the
                // row is not auto-matched.
                if (gridRow.Cells["AutoMatch Level"].GetType() != typeof(DBNull) && gridRow.Cells["AutoMatch Level"].Value.ToString() != string.Empty)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Reads the row's type through QueueGridRowHelper and leaves the lab-type decision to
        /// MessageTypeHelper.
        /// </summary>
        private bool IsLabResult(UltraGridRow gridRow)
        {
            return MessageTypeHelper.IsLabType(QueueGridRowHelper.GetTypeFromGridRow(gridRow));
        }

        private bool IsMarkedModified(UltraGridRow gridRow)
        {
            if (gridRow != null && gridRow.ListIndex >= 0)
            {
                if (gridRow.Cells["state"].GetType() != typeof(DBNull) && gridRow.Cells["state"].Value.ToString() == QueueEntryState.State.MODIFIED.ToString())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// A row is visible when it is neither hidden nor removed by the active column filters.
        /// </summary>
        private bool IsVisible(UltraGridRow gridRow)
        {
            return gridRow != null &&
                gridRow.Hidden == false &&
                gridRow.IsFilteredOut == false;
        }

        public Color HoldingTankModifiedColor
        {
            get
            {
                return holdingTankModifiedColor;
            }
            set
            {
                holdingTankModifiedColor = value;
            }
        }

        public Color HoldingTankDeletedColor
        {
            get
            {
                return holdingTankDeletedColor;
            }
            set
            {
                holdingTankDeletedColor = value;
            }
        }

        public Color HoldingTankColor
        {
            get
            {
                return holdingTankColor;
            }
            set
            {
                holdingTankColor = value;
            }
        }


        /// <summary>
        /// Ids of all top-level rows in grid order, including rows hidden by filters.
        /// </summary>
        public List<string> AllRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetAllRows());
            }
        }

        /// <summary>
        /// Gives one id per row, in the same order, with duplicates kept.
        /// </summary>
        private List<string> GetQueueIdListFromGridRowList(List<UltraGridRow> rowList)
        {
            var queueIdList = new List<string>();
            foreach (UltraGridRow gridRow in rowList)
            {
                queueIdList.Add(QueueGridRowHelper.GetQueueIdFromGridRow(gridRow));
            }

            return queueIdList;
        }

        /// <summary>
        /// Ids without a matching row are skipped; the result follows the order of the input ids.
        /// </summary>
        private List<UltraGridRow> GetGridRowListFromQueueIdList(List<string> queueIdList)
        {
            var rowList = new List<UltraGridRow>();

            foreach (var queueId in queueIdList)
            {
                var gridRow = this.GetRowWithQueueId(queueId);
                if (gridRow != null)
                {
                    rowList.Add(gridRow);
                }
            }

            return rowList;
        }

        /// <summary>
        /// Copies the grid's row collection into a list so the filter helpers can work on it.
        /// </summary>
        private List<UltraGridRow> GetAllRows()
        {
            var rowList = new List<UltraGridRow>();

            foreach (UltraGridRow gridRow in this.queueGrid.Rows)
            {
                rowList.Add(gridRow);
            }

            return rowList;
        }

        /// <summary>
        /// Rows in the modified state across the whole grid, whether filtered out or not.
        /// </summary>
        public List<string> ModifiedRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetAllModifiedRows());
            }
        }

        private List<UltraGridRow> GetAllModifiedRows()
        {
            return this.GetModifiedRowsFromRowList(this.GetAllRows());
        }

        public List<string> SelectedLabResultsRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetSelectedLabResultsRows());
            }
        }

        private List<UltraGridRow> GetSelectedLabResultsRows()
        {
            return this.GetLabResultsRowsFromRowList(this.GetSelectedRows());
        }

        /// <summary>
        /// Lab-type rows across the whole grid, filtered or not.
        /// </summary>
        public List<string> LabResultsRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(GetLabResultsRowsFromRowList(this.GetAllRows()));
            }
        }

        private List<UltraGridRow> GetAllLabResultsRows()
        {
            return this.GetLabResultsRowsFromRowList(this.GetAllRows());
        }

        private List<UltraGridRow> GetAllDeletedRows()
        {
            return this.GetRowsForDeletionFromRowList(this.GetAllRows());
        }

        /// <summary>
        /// A row counts when it is modified or marked for delete; each row is listed once, in grid
        /// order.
        /// </summary>
        public List<string> ChangedRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetAllChangedRows());
            }
        }
        
        public List<string> DeletedRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetAllDeletedRows());
            }
        }
        
        private List<UltraGridRow> GetAllChangedRows()
        {
            var rowList = new List<UltraGridRow>();

            foreach (UltraGridRow gridRow in queueGrid.Rows)
            {
                if (this.IsMarkedModified(gridRow) || this.IsMarkedForDelete(gridRow))
                {
                    rowList.Add(gridRow);
                }
            }

            return rowList;
        }
        /// <summary>
        /// Selected or active rows in the modified state.
        /// </summary>
        public List<string> SelectedModifiedRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetSelectedModifiedRows());
            }
        }

        private List<UltraGridRow> GetSelectedModifiedRows()
        {
            List<UltraGridRow> selectedRows = this.GetSelectedRows();
            
            return this.GetModifiedRowsFromRowList(selectedRows);
            
        }
        /// <summary>
        /// Selected or active rows marked for delete.
        /// </summary>
        public List<string> SelectedDeletedRowQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetSelectedMarkedForDeleteRows());
            }
        }

        private List<UltraGridRow> GetSelectedMarkedForDeleteRows()
        {
            List<UltraGridRow> selectedRows = this.GetSelectedRows();

            return this.GetRowsForDeletionFromRowList(selectedRows);   
        }


        /// <summary>
        /// Despite the parameter name, it works on any row list and keeps only rows whose state is
        /// marked for delete.
        /// </summary>
        private List<UltraGridRow> GetRowsForDeletionFromRowList(List<UltraGridRow> selectedRows)
        {
            var rowsForDeletion = new List<UltraGridRow>();

            foreach (UltraGridRow gridRow in selectedRows)
            {
                if (this.IsMarkedForDelete(gridRow))
                {
                    rowsForDeletion.Add(gridRow);
                }
            }

            return rowsForDeletion;
        }

        private List<UltraGridRow> GetModifiedRowsFromRowList(List<UltraGridRow> selectedRows)
        {
            var rowsModified = new List<UltraGridRow>();

            foreach (UltraGridRow gridRow in selectedRows)
            {
                if (this.IsMarkedModified(gridRow))
                {
                    rowsModified.Add(gridRow);
                }
            }

            return rowsModified;
        }

        private List<UltraGridRow> GetLabResultsRowsFromRowList(List<UltraGridRow> selectedRows)
        {
            var labResultsRowsSelected = new List<UltraGridRow>();

            foreach (UltraGridRow gridRow in selectedRows)
            {
                if (this.IsLabResult(gridRow))
                {
                    labResultsRowsSelected.Add(gridRow);
                }
            }

            return labResultsRowsSelected;
        }

        /// <summary>
        /// Keeps the rows that are neither hidden nor filtered out, so the checkbox methods never
        /// touch rows the user cannot see.
        /// </summary>
        private List<UltraGridRow> GetVisibleRowsFromRowList(List<UltraGridRow> rows)
        {
            var visibleRows = new List<UltraGridRow>();

            foreach (UltraGridRow gridRow in rows)
            {
                if (this.IsVisible(gridRow))
                {
                    visibleRows.Add(gridRow);
                }
            }

            return visibleRows;
        }

        /// <summary>
        /// Distinct types of the selected and active rows, in first-seen order; for example, rows
        /// typed A, B, A give [A, B].
        /// </summary>
        public List<string> SelectedMessageTypes
        {
            get
            {
                var typeList = new List<string>();
                var gridRowList = this.GetSelectedRows();
                foreach (UltraGridRow gridRow in gridRowList)
                {
                    string type = QueueGridRowHelper.GetTypeFromGridRow(gridRow);
                    if (!typeList.Contains(type))
                    {
                        typeList.Add(type);
                    }
                }
                return typeList;
            }
        }

        /// <summary>
        /// The active row counts as selected, so one selected row plus a different active row gives
        /// two and returns false.
        /// </summary>
        public bool SingleRowSelected
        {
            get
            {
                var gridRowList = this.GetSelectedRows();
                return gridRowList.Count == 1;
            }
        }

        /// <summary>
        /// Stops at the first selected or active row that is modified or marked for delete.
        /// </summary>
        public bool ModifiedOrDeletedRowSelected
        {
            get
            {
                var gridRowList = this.GetSelectedRows();
                foreach (var gridRow in gridRowList)
                {
                    if (this.IsMarkedModified(gridRow) || this.IsMarkedForDelete(gridRow))
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        #region SelectedQueueIdChangedEventHandling

        public event EventHandler ActiveRowChanged;

        /// <summary>
        /// Handlers receive null as the EventArgs.
        /// </summary>
        protected virtual void OnActiveRowChange()
        {
            if (this.ActiveRowChanged != null)
            {
                this.ActiveRowChanged(this, null);
            }
        }

        /// <summary>
        /// Marks the newly active data row as selected, which is how clicks build the selection. It
        /// then raises the selection, active-row and message-selection notifications in that order.
        /// </summary>
        private void queueGrid_AfterRowActivate(object sender, EventArgs e)
        {
            var activeRow = this.GetActiveRow();
            if (activeRow != null)
            {
                activeRow.Selected = true;
            }
            OnSelectionChange();
            OnActiveRowChange();
            OnMessageSelectionChanged();
        }

        #endregion


        #region SelectionChangeEventHandling

        public event EventHandler SelectionChanged;

        /// <summary>
        /// Handlers receive null as the EventArgs, so they must not read e.
        /// </summary>
        protected virtual void OnSelectionChange()
        {
            if (this.SelectionChanged != null)
            {
                this.SelectionChanged(this, null);
            }
        }

        #endregion

        #region SelectedDataChangeEventHandling

        public event EventHandler SelectedDataChanged;

        /// <summary>
        /// Raised by the update methods after they change a row's state or person values; the
        /// EventArgs is null.
        /// </summary>
        protected virtual void OnSelectedDataChanged()
        {
            if (this.SelectedDataChanged != null)
            {
                this.SelectedDataChanged(this, null);
            }
        }

        #endregion

        #region SelectionChangeEventHandling

        /// <summary>
        /// Ignored while InterfaceQueueTable is rebinding; otherwise it raises SelectionChanged and
        /// pushes the selected messages.
        /// </summary>
        private void queueGrid_AfterSelectChange(object sender, AfterSelectChangeEventArgs e)
        {
            if (!suppressSelectionChange)
            {
                OnSelectionChange();
                OnMessageSelectionChanged();
            }
        }

        #endregion

        /// <summary>
        /// Finds the row by queue id and returns the text of the state that QueueGridRowHelper
        /// reads from it.
        /// </summary>
        public string GetStateForQueueId(string queueId)
        {
            var row = this.GetRowWithQueueId(queueId);

            return QueueGridRowHelper.GetStateFromGridRow(row).ToString();
        }

        /// <summary>
        /// Clears the column filters in every band, not only the top band.
        /// </summary>
        public void ClearFilters()
        {
            foreach (var band in queueGrid.DisplayLayout.Bands)
            {
                band.ColumnFilters.ClearAllFilters();
            }
        }

        /// <summary>
        /// Attaches a context menu from the caller's toolbars manager to the grid, not from this
        /// control's own manager.
        /// </summary>
        public void SetGridContextMenu(UltraToolbarsManager toolBarManager, string menuKey)
        {
            toolBarManager.SetContextMenuUltra(queueGrid, menuKey);
        }

        /// <summary>
        /// Read at bind time, in InitializeLayout, in GetCheckedRows and in SpacePressed; the Check
        /// and UnCheck methods do not consult it.
        /// </summary>
        private bool showCheckBoxSelectColumn = false;
        public bool ShowCheckBoxSelectColumn
        {
            get
            {
                return this.showCheckBoxSelectColumn;
            }
            set
            {
                this.showCheckBoxSelectColumn = value;
            }
        }

        /// <summary>
        /// Reading returns only checked rows that are also visible. Writing only ticks the listed
        /// rows and leaves every other checkbox unchanged.
        /// </summary>
        public List<string> CheckedVisibleQueueIds
        {
            get
            {
                return this.GetQueueIdListFromGridRowList(this.GetVisibleRowsFromRowList(this.GetCheckedRows()));
            }
            set
            {
                this.SetCheckedQueueIdList(value);
            }
        }

        /// <summary>
        /// Ticks each row whose id is in the list; rows not listed keep their current value, so
        /// this adds checks and never clears them.
        /// </summary>
        private void SetCheckedQueueIdList(List<string> checkedQueueIds)
        {
            List<UltraGridRow> allRows = this.GetAllRows();
            foreach (UltraGridRow gridRow in allRows)
            {
                string queueId = QueueGridRowHelper.GetQueueIdFromGridRow(gridRow);
                if (checkedQueueIds.Contains(queueId))
                {
                    gridRow.Cells["select"].Value = true;
                }
            }
        }

        /// <summary>
        /// Returns no rows when the column is off. Compares text, so a new Select cell, which holds
        /// DBNull, reads as an empty string and counts as unchecked.
        /// </summary>
        private List<UltraGridRow> GetCheckedRows()
        {
            var rows = new List<UltraGridRow>();
            if (this.showCheckBoxSelectColumn == true)
            {
                List<UltraGridRow> allRows = this.GetAllRows();
                foreach (UltraGridRow gridRow in allRows)
                {
                    if (gridRow.Cells["select"].Value.ToString() == "True")
                    {
                        rows.Add(gridRow);
                    }
                }
            }
            return rows;
        }

        /// <summary>
        /// Ticks only rows that are neither hidden nor filtered out.
        /// </summary>
        public void CheckAllVisibleRows()
        {
            var rows = this.GetVisibleRowsFromRowList(this.GetAllRows());
            foreach (UltraGridRow gridRow in rows)
            {
                gridRow.Cells["select"].Value = true;
            }
        }

        /// <summary>
        /// Unticks only rows that are neither hidden nor filtered out.
        /// </summary>
        public void UnCheckAllVisibleRows()
        {
            var rows = this.GetVisibleRowsFromRowList(this.GetAllRows());
            foreach (UltraGridRow gridRow in rows)
            {
                gridRow.Cells["select"].Value = false;
            }
        }

        /// <summary>
        /// Ticks the selected and active rows that are visible.
        /// </summary>
        public void CheckSelectedVisibleRows()
        {
            var rows = this.GetVisibleRowsFromRowList(this.GetSelectedRows());
            foreach (UltraGridRow gridRow in rows)
            {
                gridRow.Cells["select"].Value = true;
            }
        }

        /// <summary>
        /// Unticks the selected and active rows that are visible.
        /// </summary>
        public void UnCheckSelectedVisibleRows()
        {
            var rows = this.GetVisibleRowsFromRowList(this.GetSelectedRows());
            foreach (UltraGridRow gridRow in rows)
            {
                gridRow.Cells["select"].Value = false;
            }
        }

        /// <summary>
        /// A right click on a cell of an unselected row activates that cell, which through
        /// queueGrid_BeforeCellActivate leaves only that row selected, so a context menu acts on
        /// the row under the pointer. A right click inside the current selection keeps it.
        /// </summary>
        private void queueGrid_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                var uiElement = this.queueGrid.DisplayLayout.UIElement.ElementFromPoint(e.Location);
                var gridCell = (UltraGridCell)uiElement.GetContext(typeof(UltraGridCell));

                if (gridCell != null && gridCell.Row.Selected == false)
                {
                    gridCell.Activate();
                }
            }
        }

        /// <summary>
        /// Toggles the active row's checkbox: DBNull or false becomes true, and true becomes false.
        /// It does nothing when the column is off.
        /// </summary>
        private void SpacePressed()
        {
            if (showCheckBoxSelectColumn == true)
            {
                var activeRow = this.GetActiveRow();

                if (activeRow != null)
                {
                    var currentValue = activeRow.Cells["select"].Value;
                    activeRow.Cells["select"].Value = !(currentValue is bool && (bool)currentValue);
                }
            }
        }

        /// <summary>
        /// Docks the strip at the top with its minimum height. It is not added to Controls here;
        /// ShowTextStrip adds it on the first filter change.
        /// </summary>
        private void InitializeTextStrip()
        {
            textStrip.Dock = DockStyle.Top;
            textStrip.Height = textStrip.MinimumSize.Height;
            textStrip.Location = new Point(0, 0);
            textStrip.CloseButtonClicked += new EventHandler(TextStripCloseButtonClicked);
        }

        private void ShowTextStrip()
        {
            // Added at most once, and never after the user has closed it.
            if (showTextStrip && !this.Controls.Contains(textStrip))
            {
                // Raising the flag makes queueGrid_BeforeExitEditMode cancel any exit from edit
                // mode raised while the strip is added, so the filter cell being typed in stays in
                // edit mode.
                suppressFilterLeave = true;
                this.Controls.Add(textStrip);
                suppressFilterLeave = false;
            }
        }

        private void HideTextStrip()
        {
            if (this.Controls.Contains(textStrip))
            {
                // Suspending layout around the removal lets the control re-lay out once, after the
                // strip is gone.
                this.SuspendLayout();
                this.Controls.Remove(textStrip);
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// Closes the strip for the rest of this control's life, because showTextStrip is never set
        /// back to true.
        /// </summary>
        private void TextStripCloseButtonClicked(object sender, EventArgs e)
        {
            showTextStrip = false;
            HideTextStrip();
        }

        /// <summary>
        /// Each filter change shows the strip. For DateTime columns and DOB_Formatted, the
        /// conditions are copied, cleared and re-added as DateTimeFilterCondition. When the grid is
        /// the sender, the active cell's typed text goes along with each condition.
        /// </summary>
        private void queueGrid_BeforeRowFilterChanged(object sender, BeforeRowFilterChangedEventArgs e)
        {
            ShowTextStrip();

            if (e.NewColumnFilter.Column.DataType == typeof(DateTime) || e.NewColumnFilter.Column.Key == "DOB_Formatted")
            {
                // All returns a copy of the conditions, which is needed because the collection is
                // cleared on the next line.
                object[] filterConditions = e.NewColumnFilter.FilterConditions.All;
                e.NewColumnFilter.FilterConditions.Clear();

                for (int index = 0; index < filterConditions.Length; index++)
                {
                    var filterCondition = (FilterCondition)filterConditions[index];
                    // An exact type comparison, so a sender of any other type uses the constructor
                    // without text.
                    if (sender.GetType() == typeof(UltraGrid))
                    {
                        e.NewColumnFilter.FilterConditions.Add(new DateTimeFilterCondition(filterCondition, ((UltraGrid)sender).ActiveCell.Text));
                    }
                    else
                    {
                        e.NewColumnFilter.FilterConditions.Add(new DateTimeFilterCondition(filterCondition));
                    }
                }
            }
        }

        /// <summary>
        /// Cancels leaving edit mode only while ShowTextStrip is adding the strip.
        /// </summary>
        private void queueGrid_BeforeExitEditMode(object sender, BeforeExitEditModeEventArgs e)
        {
            if (suppressFilterLeave)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Filtering changes which rows are visible, so the count is recomputed and sent out.
        /// </summary>
        private void queueGrid_AfterRowFilterChanged(object sender, AfterRowFilterChangedEventArgs e)
        {
            RefreshVisibleRowCount();
        }

        /// <summary>
        /// Stores the new count before raising the event and calling Broadcast, so handlers that
        /// read VisibleRowCount see the new value.
        /// </summary>
        private void RefreshVisibleRowCount()
        {
            this.VisibleRowCount = GetVisibleRowCount();
            OnVisibleRowCountChanged();
            Broadcast();
        }
        public int VisibleRowCount
        {
            get { return visibleRowCount; }
            private set { visibleRowCount = value; }
        }

        /// <summary>
        /// Counts top-level data rows that are neither hidden nor filtered out; returns 0 when the
        /// grid or its rows are not there.
        /// </summary>
        private int GetVisibleRowCount()
        {
            if (queueGrid == null || queueGrid.Rows == null)
            {
                return 0;
            }

            int rowCount = 0;
            foreach (UltraGridRow row in queueGrid.Rows)
            {
                if (row.IsDataRow && IsVisible(row))
                {
                    ++rowCount;
                }
            }
            return rowCount;
        }

        public event EventHandler VisibleRowCountChanged;

        /// <summary>
        /// Sends the count in RowCountEventArgs, read from the field that RefreshVisibleRowCount
        /// has just set.
        /// </summary>
        protected virtual void OnVisibleRowCountChanged()
        {
            if (this.VisibleRowCountChanged != null)
            {
                this.VisibleRowCountChanged(this, new RowCountEventArgs(this.visibleRowCount));
            }
        }

        /// <summary>
        /// Gives one summary per filter-row cell that has a value and non-empty text, holding the
        /// column key, the typed text and the column's data type. An empty filter row gives an
        /// empty list.
        /// </summary>
        public List<ActiveFilterSummary> ActiveFilterSummaryList
        {
            get
            {
                var filterList = new List<ActiveFilterSummary>();
                foreach (UltraGridCell cell in this.queueGrid.Rows.FilterRow.Cells)
                {
                    if (cell.Value != null && cell.Text != string.Empty)
                    {
                        filterList.Add(new ActiveFilterSummary(cell.Column.Key, cell.Text, cell.Column.DataType));
                    }
                }
                return filterList;
            }
        }

        /// <summary>
        /// Same as setting InterfaceQueueTable, including the saving and restoring of selection and
        /// levels.
        /// </summary>
        public void SetSmartDataTable(SmartDataTable table)
        {
            this.InterfaceQueueTable = table;
        }

        /// <summary>
        /// Builds one message per top-level row, in grid order, including rows hidden by filters.
        /// </summary>
        public List<IMessage> GetAllMessages()
        {
            var messageList = new List<IMessage>();
            List<UltraGridRow> gridRowList = this.GetAllRows();
            foreach (UltraGridRow gridRow in gridRowList)
            {
                messageList.Add(QueueGridRowHelper.CreateMessageFromGridRow(gridRow));
            }
            return messageList;
        }

        /// <summary>
        /// Replaces the level cache and writes the levels into matching rows. Rows not listed keep
        /// their current level, and a duplicate queue id in the input makes Dictionary.Add throw.
        /// </summary>
        public void SetAutoMatches(List<AutoMatchID> autoMatches)
        {
            this.autoMatchLevels.Clear();
            foreach (AutoMatchID autoMatch in autoMatches)
            {
                this.autoMatchLevels.Add(autoMatch.QueueId, autoMatch.AutoMatchLevel);
            }
            this.RestoreAutoMatchLevels();
        }

        /// <summary>
        /// Same as setting SelectedQueueIds, so unknown ids are dropped and the selection events
        /// are raised.
        /// </summary>
        public void SelectIDs(List<string> queueIdList)
        {
            this.SelectedQueueIds = queueIdList;
        }

        /// <summary>
        /// Pushes the stored count to every row-count listener in the order they were added.
        /// </summary>
        public void Broadcast()
        {
            foreach (IRowCountListener listener in listeners)
            {
                listener.SetVisibleRowCount(this.VisibleRowCount);
            }
        }

        /// <summary>
        /// Ignores a listener that is already registered, so each one receives each count once.
        /// </summary>
        public void AddListener(IRowCountListener listener)
        {
            if (!listeners.Contains(listener))
            {
                listeners.Add(listener);
            }
        }

        public void RemoveListener(IRowCountListener listener)
        {
            // Removing a listener that is not registered does nothing.
            if (listeners.Contains(listener))
            {
                listeners.Remove(listener);
            }
        }

        private void OnMessageSelectionChanged()
        {
            this.UpdateMessageSelectionState();
        }

        private void OnSelectedMessageDataChanged()
        {
            this.UpdateMessageSelectionState();
        }

        private void UpdateMessageSelectionState()
        {
            // With no listeners there is no need to build message objects for the selected rows.
            if (this.selectionListeners.Count == 0)
            {
                return;
            }

            var selectedMessageList = this.GetSelectedMessages();

            this.BroadcastSelection(selectedMessageList);
        }

        /// <summary>
        /// Builds one message per selected or active data row, in the order of GetSelectedRows.
        /// </summary>
        public List<IMessage> GetSelectedMessages()
        {
            var messageList = new List<IMessage>();
            List<UltraGridRow> gridRowList = this.GetSelectedRows();
            foreach (UltraGridRow gridRow in gridRowList)
            {
                messageList.Add(QueueGridRowHelper.CreateMessageFromGridRow(gridRow));
            }
            return messageList;
        }

        /// <summary>
        /// Hands the same list to every selection listener in the order they were added.
        /// </summary>
        public void BroadcastSelection(List<IMessage> messages)
        {
            foreach (IMessageSelectionListener<IMessage> listener in this.selectionListeners)
            {
                listener.NewMessageSelection(messages);
            }
        }

        /// <summary>
        /// Sends the current selection again without any change, for callers that need listeners
        /// refreshed.
        /// </summary>
        public void ReBroadcastSelection()
        {
            this.UpdateMessageSelectionState();
        }

        /// <summary>
        /// Ignores a listener that is already registered.
        /// </summary>
        public void AddSelectionListener(IMessageSelectionListener<IMessage> listener)
        {
            if (!this.selectionListeners.Contains(listener))
            {
                this.selectionListeners.Add(listener);
            }
        }

        public void RemoveSelectionListener(IMessageSelectionListener<IMessage> listener)
        {
            if (this.selectionListeners.Contains(listener))
            {
                this.selectionListeners.Remove(listener);
            }
        }

        /// <summary>
        /// Disposes the designer container, which owns toolBarsManager, then lets the base class
        /// dispose the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Designer setup for the grid and the toolbar dock areas, which also wires every grid
        /// handler above. Settings that behaviour depends on: SelectTypeRow is SingleAutoDrag, so
        /// multi-selection comes from the activation handlers; filters are evaluated on each cell
        /// value change; row deletion by the user is disabled; and rows load on demand.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            this.queueGrid = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.toolBarsManager = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            ((System.ComponentModel.ISupportInitialize)(this.queueGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.toolBarsManager)).BeginInit();
            this.SuspendLayout();
            // 
            // queueGrid
            // 
            appearance1.BackColor = System.Drawing.SystemColors.Window;
            appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.queueGrid.DisplayLayout.Appearance = appearance1;
            this.queueGrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.queueGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance2.BorderColor = System.Drawing.SystemColors.Window;
            this.queueGrid.DisplayLayout.GroupByBox.Appearance = appearance2;
            appearance3.ForeColor = System.Drawing.SystemColors.GrayText;
            this.queueGrid.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3;
            this.queueGrid.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.queueGrid.DisplayLayout.GroupByBox.Hidden = true;
            appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance4.BackColor2 = System.Drawing.SystemColors.Control;
            appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
            this.queueGrid.DisplayLayout.GroupByBox.PromptAppearance = appearance4;
            this.queueGrid.DisplayLayout.LoadStyle = Infragistics.Win.UltraWinGrid.LoadStyle.LoadOnDemand;
            this.queueGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.queueGrid.DisplayLayout.MaxRowScrollRegions = 1;
            appearance5.BackColor = System.Drawing.SystemColors.Highlight;
            appearance5.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.queueGrid.DisplayLayout.Override.ActiveCellAppearance = appearance5;
            appearance6.BackColor = System.Drawing.SystemColors.Highlight;
            appearance6.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.queueGrid.DisplayLayout.Override.ActiveRowAppearance = appearance6;
            this.queueGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinBand;
            this.queueGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.queueGrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.queueGrid.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance7.BackColor = System.Drawing.SystemColors.Window;
            this.queueGrid.DisplayLayout.Override.CardAreaAppearance = appearance7;
            appearance8.BorderColor = System.Drawing.Color.Silver;
            appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.queueGrid.DisplayLayout.Override.CellAppearance = appearance8;
            this.queueGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.queueGrid.DisplayLayout.Override.CellPadding = 0;
            appearance9.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance9.BackColor2 = System.Drawing.SystemColors.ControlLightLight;
            this.queueGrid.DisplayLayout.Override.FilterCellAppearanceActive = appearance9;
            this.queueGrid.DisplayLayout.Override.FilterClearButtonLocation = Infragistics.Win.UltraWinGrid.FilterClearButtonLocation.Row;
            this.queueGrid.DisplayLayout.Override.FilterEvaluationTrigger = Infragistics.Win.UltraWinGrid.FilterEvaluationTrigger.OnCellValueChange;
            this.queueGrid.DisplayLayout.Override.FilterOperatorLocation = Infragistics.Win.UltraWinGrid.FilterOperatorLocation.WithOperand;
            appearance10.AlphaLevel = ((short)(85));
            appearance10.BackColor = System.Drawing.Color.NavajoWhite;
            appearance10.ThemedElementAlpha = Infragistics.Win.Alpha.Opaque;
            this.queueGrid.DisplayLayout.Override.FilterRowAppearance = appearance10;
            appearance11.BackColor = System.Drawing.SystemColors.Control;
            appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance11.BorderColor = System.Drawing.SystemColors.Window;
            this.queueGrid.DisplayLayout.Override.GroupByRowAppearance = appearance11;
            appearance12.TextHAlignAsString = "Left";
            this.queueGrid.DisplayLayout.Override.HeaderAppearance = appearance12;
            this.queueGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.queueGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance13.BackColor = System.Drawing.SystemColors.Window;
            appearance13.BorderColor = System.Drawing.Color.Silver;
            this.queueGrid.DisplayLayout.Override.RowAppearance = appearance13;
            this.queueGrid.DisplayLayout.Override.RowLayoutCellNavigationVertical = Infragistics.Win.UltraWinGrid.RowLayoutCellNavigation.Snaking;
            this.queueGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.queueGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
            this.queueGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.queueGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.SingleAutoDrag;
            appearance14.BackColor = System.Drawing.SystemColors.ControlLight;
            this.queueGrid.DisplayLayout.Override.TemplateAddRowAppearance = appearance14;
            this.queueGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical;
            this.queueGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.queueGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.queueGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.queueGrid.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.queueGrid.Location = new System.Drawing.Point(0, 0);
            this.queueGrid.MinimumSize = new System.Drawing.Size(597, 0);
            this.queueGrid.Name = "queueGrid";
            this.queueGrid.Size = new System.Drawing.Size(736, 473);
            this.queueGrid.TabIndex = 15;
            this.queueGrid.Text = "ultraGrid1";
            this.queueGrid.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.queueGrid_InitializeLayout);
            this.queueGrid.InitializeRow += new Infragistics.Win.UltraWinGrid.InitializeRowEventHandler(this.queueGrid_InitializeRow);
            this.queueGrid.AfterRowActivate += new System.EventHandler(this.queueGrid_AfterRowActivate);
            this.queueGrid.AfterSelectChange += new Infragistics.Win.UltraWinGrid.AfterSelectChangeEventHandler(this.queueGrid_AfterSelectChange);
            this.queueGrid.BeforeCellActivate += new Infragistics.Win.UltraWinGrid.CancelableCellEventHandler(this.queueGrid_BeforeCellActivate);
            this.queueGrid.BeforeCellDeactivate += new System.ComponentModel.CancelEventHandler(this.queueGrid_BeforeCellDeactivate);
            this.queueGrid.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.queueGrid_BeforeExitEditMode);
            this.queueGrid.BeforeRowsDeleted += new Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventHandler(this.queueGrid_BeforeRowsDeleted);
            this.queueGrid.BeforeRowFilterChanged += new Infragistics.Win.UltraWinGrid.BeforeRowFilterChangedEventHandler(this.queueGrid_BeforeRowFilterChanged);
            this.queueGrid.AfterRowFilterChanged += new Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventHandler(this.queueGrid_AfterRowFilterChanged);
            this.queueGrid.BeforeRowFilterDropDown += new Infragistics.Win.UltraWinGrid.BeforeRowFilterDropDownEventHandler(this.queueGrid_BeforeRowFilterDropDown);
            this.queueGrid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.queueGrid_KeyDown);
            this.queueGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.queueGrid_MouseDown);
            // 
            // _InterfaceQueueGridControl_Toolbars_Dock_Area_Left
            // 
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 0);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.Name = "_InterfaceQueueGridControl_Toolbars_Dock_Area_Left";
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 473);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left.ToolbarsManager = this.toolBarsManager;
            // 
            // toolBarsManager
            // 
            this.toolBarsManager.DesignerFlags = 1;
            this.toolBarsManager.DockWithinContainer = this;
            // 
            // _InterfaceQueueGridControl_Toolbars_Dock_Area_Right
            // 
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(736, 0);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.Name = "_InterfaceQueueGridControl_Toolbars_Dock_Area_Right";
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 473);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right.ToolbarsManager = this.toolBarsManager;
            // 
            // _InterfaceQueueGridControl_Toolbars_Dock_Area_Top
            // 
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.Name = "_InterfaceQueueGridControl_Toolbars_Dock_Area_Top";
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(736, 0);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top.ToolbarsManager = this.toolBarsManager;
            // 
            // _InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom
            // 
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 473);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.Name = "_InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom";
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(736, 0);
            this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.toolBarsManager;
            // 
            // InterfaceQueueGridControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.queueGrid);
            this.Controls.Add(this._InterfaceQueueGridControl_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._InterfaceQueueGridControl_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._InterfaceQueueGridControl_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._InterfaceQueueGridControl_Toolbars_Dock_Area_Bottom);
            this.Name = "InterfaceQueueGridControl";
            this.Size = new System.Drawing.Size(736, 473);
            ((System.ComponentModel.ISupportInitialize)(this.queueGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.toolBarsManager)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
