/*
 * Shows downloaded pharmacies in a grouped, sortable OutlookGrid and turns the user's choice into
 * events for a listener. The constructor builds the grid once: SetupGrid adds eleven columns, sort
 * columns and grouping on the hidden first column, whose text comes from
 * GetDisplayStringForIndicator, so each indicator's label is also its group heading.
 * DisplayPharmacies then fills rows from DownloadPharmacy objects kept in each row's Tag, sorts
 * them, sets checkbox visibility and read-only cells, and collapses some groups. Initialize picks
 * one of two modes: highlighted-selection mode, with the Select/Cancel panel, returns the selected
 * row; checkbox mode, with the OK/Cancel/Apply panel, returns checked rows. OK, Apply, Select and
 * double-click gather pharmacies through GetListOfPharmaciesToApply and raise OkClick, SubmitClick
 * or CellDblClick; both Cancel buttons raise CancelClick.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Controls.Grids;
using GalraNo.Dialogs.PharmacyDownload.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.Erx.SureScripts;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public partial class PharmacyDownloadResultsControl : UserControl, IView
    {
        /// <summary>
        /// Height in pixels given to the row template and to every data row built in
        /// CreateRowCells.
        /// </summary>
        private const int ROW_HEIGHT = 19;
        /// <summary>
        /// Height in pixels given to the group template, and so to each group header row.
        /// </summary>
        private const int GROUP_MAX_HEIGHT = 20;
        /// <summary>
        /// Name of the checkbox column; looked up by name when rows are marked read-only, checked,
        /// painted or read back.
        /// </summary>
        private const string COL_ADD_TO_SYSTEM = "colAddToSystem";
        
        /// <summary>
        /// Chooses between the two modes; read by GetListOfPharmaciesToApply to decide between
        /// highlighted rows and checked rows.
        /// </summary>
        private bool _bReturnOnlyHighlightedSelections;
        /// <summary>
        /// Raised by both the Apply and the Select buttons with the pharmacies chosen at that
        /// moment.
        /// </summary>
        public event System.EventHandler<PharmacyDownloadResultEventArgs> SubmitClick;
        /// <summary>
        /// Raised by the OK button with the chosen pharmacies.
        /// </summary>
        public event System.EventHandler<PharmacyDownloadResultEventArgs> OkClick;
        /// <summary>
        /// Raised when a data cell outside the checkbox column is double-clicked, with the same
        /// list the buttons would send.
        /// </summary>
        public event System.EventHandler<PharmacyDownloadResultEventArgs> CellDblClick;
        /// <summary>
        /// Raised by either Cancel button; it carries no pharmacy list.
        /// </summary>
        public event System.EventHandler CancelClick;
        
        /// <summary>
        /// Shows a modal box with a single OK button and returns true on every call, so callers get
        /// no information from the result.
        /// </summary>
        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }

        /// <summary>
        /// Order matters: the designer controls must exist before Initialize toggles the panels and
        /// before SetupGrid rebuilds the grid's columns. Initialize runs with its default, so the
        /// control starts in highlighted-selection mode.
        /// </summary>
        public PharmacyDownloadResultsControl()
        {
            InitializeComponent();
            Initialize();
            SetupGrid();
        }
        
        /// <summary>
        /// Can be called again after construction to switch modes; with false the OK/Cancel/Apply
        /// panel shows and the checkbox column decides what is returned.
        /// </summary>
        public void Initialize(bool bReturnOnlyHighlightedSelections = true)
        {
            // Enabling the option of having more than one pharmacy selected requires adding checkboxes, labels for the check/uncheck all buttons, and an apply button.
            _bReturnOnlyHighlightedSelections = bReturnOnlyHighlightedSelections;
            // The two panels share the bottom-right corner, so exactly one of them is visible
            // after this pair of lines.
            panelSelectCancel.Visible = _bReturnOnlyHighlightedSelections; // Show select/cancel controls
            panelOkCancelApply.Visible = ! panelSelectCancel.Visible; // Show the ok/cancel/apply controls
        }

        
        /// <summary>
        /// Display a list of DownloadPharmacy objects in the grid.
        /// </summary>
        /// <param name="lstPharmacies">List of DownloadPharmacies to display.</param>
        /// <param name="bHideCheckboxes">When true, removes the checkbox column from the grid and hides the select all/none buttons.</param>
        public void DisplayPharmacies(IEnumerable<DownloadPharmacy> lstPharmacies, bool bHideCheckboxes = false)
        {
            // Old rows go first; columns, groups and sort columns set by SetupGrid stay in place.
            ogResultsGrid.ClearRows();
            // Rows are added in input order; the grid puts them into groups by their hidden type
            // cell.
            BuildRows(lstPharmacies);
            // Column index 2 is colPharmacyName, so rows are sorted by name; the count check keeps
            // the index valid if the columns were never built.
            if (ogResultsGrid.Columns.Count > 2)
                ogResultsGrid.Sort(ogResultsGrid.Columns[2], true);
            // Runs after BuildRows because it walks the rows to mark read-only cells, and it ends
            // by enabling the Apply buttons when rows exist.
            ManageControlVisibility(bHideCheckboxes);
            // Runs last so it sees the group rows created for the new data.
            AutoCollapseGroups();
        }

        /// <summary>
        /// Empties the grid and disables both Apply buttons until EnableApply is called again.
        /// </summary>
        public void ClearResults()
        {
            ogResultsGrid.ClearRows();
            btnApply.Enabled = false;
            btnApply2.Enabled = false;
        }

        /// <summary>
        /// Only the row count matters, not how many boxes are checked; group rows count as rows
        /// too.
        /// </summary>
        public void EnableApply()
        {
            // Only enables the buttons when there are actually rows displayed to possibly apply.
            // Works in conjunction with the ManageControlVisibility when the no checkboxes option is used.
            btnApply.Enabled = ogResultsGrid.Rows.Count > 0;
            // The Select button mirrors the Apply button so both panels stay in step.
            btnApply2.Enabled = btnApply.Enabled;
        }
        /// <summary>
        /// Collapses the expired, hidden and already mapped pharmacy groups.
        /// </summary>
        private void AutoCollapseGroups()
        {
            // The guard keeps the indexing of the last row below from failing on an empty grid.
            if (ogResultsGrid.Rows.Count > 0)
            {
                foreach (OutlookGridRow row in ogResultsGrid.Rows)
                {
                    // Only group rows carry a Group; data rows are skipped.
                    if (row.IsGroupRow)
                    {
                        // Group values are the display strings from GetDisplayStringForIndicator,
                        // so the comparison works only while those texts stay identical. For
                        // example a group whose value is "Expired Pharmacies" collapses, while
                        // "New to the System" stays open.
                        if (row.Group.Value.ToString() == GetDisplayStringForIndicator(DownloadPharmacyIndicatorEnum.Expired)
                            || row.Group.Value.ToString() == GetDisplayStringForIndicator(DownloadPharmacyIndicatorEnum.MatchesHiddenPharmacy)
                            || row.Group.Value.ToString() == GetDisplayStringForIndicator(DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem))
                            row.Group.Collapsed = true;
                    }
                }
                // Both of the below lines are needed to make sure that the grid updates accordingly without an Invalidate or a manual size changing
                ogResultsGrid.Rows[ogResultsGrid.Rows.Count - 1].Visible = ! ogResultsGrid.Rows[ogResultsGrid.Rows.Count - 1].Visible;
            	ogResultsGrid.Rows[ogResultsGrid.Rows.Count - 1].Visible = ! ogResultsGrid.Rows[ogResultsGrid.Rows.Count - 1].Visible;
            }
        }

        /// <summary>
        /// Hides or shows every checkbox column and the Select All and Unselect All buttons as one
        /// unit.
        /// </summary>
        private void ManageControlVisibility(bool bHideCheckboxes)
        {
            foreach (DataGridViewColumn column in ogResultsGrid.Columns) {
                if (column is DataGridViewCheckBoxColumn) {
                    column.Visible = ! bHideCheckboxes;
                }
            }
            // These buttons only make sense when checkboxes are visible.
            btnSelectAll.Visible = ! bHideCheckboxes;
            btnUnselect.Visible = ! bHideCheckboxes;
                        
            // set expired and already mapped pharmacies to readonly
            if (!bHideCheckboxes)
            {
                // In checkbox mode rows whose pharmacy is Expired or AlreadyMappedInSystem become
                // read-only, so neither the user nor SetChecked can change their box.
                foreach (DataGridViewRow row in ogResultsGrid.Rows)
                {
                    if (row.Tag is DownloadPharmacy)
                    {
                        DownloadPharmacy rowPharm = (DownloadPharmacy)row.Tag;
                        // MatchesHiddenPharmacy is not in this test, so those rows stay editable
                        // even though CellPainting blanks their checkbox.
                        if (rowPharm.Indicator == DownloadPharmacyIndicatorEnum.Expired || rowPharm.Indicator == DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem)
                        {
                            // The type check confirms the named column really is a checkbox column
                            // before changing its cell.
                            if (row.Cells[COL_ADD_TO_SYSTEM].OwningColumn is DataGridViewCheckBoxColumn)
                                row.Cells[COL_ADD_TO_SYSTEM].ReadOnly = true;
                        }
                    }
                }
            }

            // Rows now exist, so this enables the Apply buttons unless the list was empty.
            EnableApply();
        }

        /// <summary>
        /// Each pharmacy gets its own OutlookGridRow; a failure while building cells is shown to
        /// the user and the row is still added to the grid.
        /// </summary>
        private void BuildRows(IEnumerable<DownloadPharmacy> lstPharmacies)
        {
            foreach (DownloadPharmacy pharm in lstPharmacies)
            {
                OutlookGridRow row = new OutlookGridRow();

                // CreateRowCells wraps its own errors, so the message shown is its fixed text
                // rather than the inner error.
                try
                {
                    CreateRowCells(row, pharm);
                }
                catch (Exception e)
                {                	
                	MessageBox.Show(e.Message);
                }

                // Adding the row places it into the group that matches its first cell value.
                ogResultsGrid.Rows.Add(row);
            }
        }
        
        /// <summary>
        /// Fills one row in the column order set up in AddColumns, stores the pharmacy in the Tag
        /// for later lookups, and sets a tooltip on every cell.
        /// </summary>
        private void CreateRowCells(DataGridViewRow row, DownloadPharmacy pharm) // Private helper method to create one IGridRow from a DownloadPharmacy
        {
            try
            {
                // A blank 16x16 image fills the narrow attributes column.
                Bitmap bmpImage = new Bitmap(16, 16);

                // The eleven values must follow AddColumns exactly: type label, checkbox value,
                // name, image, address lines, city, state, zip, phone, fax. The checkbox starts
                // checked for every row. Null zip, phone and fax become empty strings before
                // formatting.
                row.CreateCells(ogResultsGrid, new object[] {   GetDisplayStringForIndicator(pharm.Indicator),
                                                                true, 
                                                                pharm.PharmacyName,
                                                                bmpImage,
                                                                pharm.AddressLine1, pharm.AddressLine2, pharm.City, pharm.State,
                                                                Misc.FormatZip(pharm.Zip ?? ""),
                                                                Misc.FormatPhone(pharm.Phone ?? ""),
                                                                Misc.FormatPhone(pharm.Fax ?? "")
                                                            });

                // Set per row so new rows match the template height from SetGridAppearance.
                row.Height = ROW_HEIGHT;
                // Every handler that finds the pharmacy behind a row reads this Tag, and rows
                // without it are skipped there.
                row.Tag = pharm;

                foreach (DataGridViewCell cell in row.Cells)
                {
                    // The tooltip is rebuilt for each cell, so all cells of a row show the same
                    // text.
                    if (pharm.MatchingSystemPharmacies != null && pharm.MatchingSystemPharmacies.Any())
                    {
                        string strMatchingSystemPharms = string.Empty;

                        foreach (PharmacyData matchingPharm in pharm.MatchingSystemPharmacies)
                        {
                            // Each match adds a new line such as "Main St Pharmacy - 1 Main St";
                            // two matches give two lines after the prefix.
                            strMatchingSystemPharms += String.Format("{0}{1} - {2}", 
                                                                        Environment.NewLine, 
                                                                        matchingPharm.PharmacyName, 
                                                                        matchingPharm.AddressLine1);
                        }


                        // Unknown, Expired, AlreadyMappedInSystem and any indicator not listed
                        // leave the tooltip unset even when matches exist.
                        switch (pharm.Indicator)
                        {
                            case DownloadPharmacyIndicatorEnum.Unknown:
                            case DownloadPharmacyIndicatorEnum.Expired:
                            case DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem:
                                break;
                            case DownloadPharmacyIndicatorEnum.CanBeMapped:
                                // With one match "A" at "1 Main" the tooltip reads "Map to:" then
                                // a line "A - 1 Main".
                                cell.ToolTipText = String.Format("Map to:{0}", strMatchingSystemPharms);
                                break;
                            case DownloadPharmacyIndicatorEnum.MultipleMatchingPharmacies:
                                // The list of matches comes first and the manual-mapping request
                                // goes on its own final line.
                                cell.ToolTipText = String.Format(
                                            "Matches these pharmacies:{0}{1}Please map this pharmacy manually.", 
                                            strMatchingSystemPharms, 
                                            Environment.NewLine
                                            );
                                break;
                            case DownloadPharmacyIndicatorEnum.MatchesAnotherDownloadedPharm:
                                // Here the request comes first and the matching pharmacies follow
                                // on new lines.
                                cell.ToolTipText = String.Format("More than one downloaded pharmacy matches pharmacies in your system.  Please map this pharmacy manually.{0}",
                                                                strMatchingSystemPharms
                                                                );
                                break;  
                            
                        }
                    }
                    else
                        cell.ToolTipText = String.Format("");
                }
            }
            catch(Exception e)
            {
                // Any failure here, such as a row that cannot take these values, is rethrown with
                // a fixed message and the original as inner exception.
                throw new Exception("Failed to add pharmacy to Pharmacy Download Results control.", e);
            }
        }            

        /// <summary>
        /// Build a string for an indicator enum value
        /// </summary>
        /// <param name="indVal">Indicator to translate</param>
        private string GetDisplayStringForIndicator(DownloadPharmacyIndicatorEnum indVal)
        {
            // The returned text is both the hidden type cell and the group heading, so
            // AutoCollapseGroups and SetGrouping depend on these exact strings.
            switch (indVal)
            {
                case DownloadPharmacyIndicatorEnum.CanBeMapped:
                    return "Can be Mapped";
                case DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem:
                    return "Already Mapped in the System";
                case DownloadPharmacyIndicatorEnum.Expired:
                    return "Expired Pharmacies";
                case DownloadPharmacyIndicatorEnum.MatchesHiddenPharmacy:
                    return "Hidden Pharmacies";
                case DownloadPharmacyIndicatorEnum.NewToSystem:
                    return "New to the System";
                case DownloadPharmacyIndicatorEnum.MultipleMatchingPharmacies:
                // Both manual-mapping cases share one label and so fall into a single group.
                case DownloadPharmacyIndicatorEnum.MatchesAnotherDownloadedPharm:
                    return "Map Manually";
                default:
                    return "Unknown Pharmacy Type";
            }
        }

        /// <summary>
        /// Completely destroys the results grid and re-initializes it.  Useful for clearing it back to a fresh state.
        /// </summary>
        private void SetupGrid()
        {
            // Steps run in a fixed order: clear, style, bind, add columns, then sort columns and
            // grouping, which both look up columns that AddColumns creates.
            try
            {
                // Groups are cleared before rows and columns so nothing is left pointing at
                // columns about to be removed.
                ogResultsGrid.ClearGroups();
                ogResultsGrid.ClearRows();
                ogResultsGrid.Columns.Clear();
                ogResultsGrid.Rows.Clear();

                SetGridAppearance();
                // Binding null leaves the grid unbound, so rows are added by hand in BuildRows.
                ogResultsGrid.BindData(null, null);
                AddColumns();
                // Would fail if called before AddColumns, because it finds columns by name.
                SetSortColumns();
                // Needs column 0 to exist, so it also depends on AddColumns having run.
                SetGrouping();
            }
            catch (Exception e)
            {
                // Any failure during setup reaches the constructor wrapped in this message.
                throw new Exception("Failed to setup medication grid view", e);            	
            }
        }
        
        /// <summary>
        /// Sets up the grid cell styles, selection, and sorting mode.
        /// </summary>
        private void SetGridAppearance()
        {
            // Column widths come from AddColumns and the user rather than from automatic sizing.
            ogResultsGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
            ogResultsGrid.SetDefaultSortDirection(ListSortDirection.Ascending);
            
            DataGridViewCellStyle cellStyleDefault = GetDefaultDataGridViewCellStyle();
            
            ogResultsGrid.DefaultCellStyle = cellStyleDefault;
            
            // Style for cells in the sorted column, giving them a light opaque tint.
            DataGridViewCellStyle cellStyleSorted = new DataGridViewCellStyle();
            cellStyleSorted.BackColor = Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(241)))), ((int)(((byte)(245)))), ((int)(((byte)(250)))));
            cellStyleSorted.ForeColor = SystemColors.ControlText;

            ogResultsGrid.GridColor = SystemColors.Control;
            // Keeps rows the grid creates itself at the same height as rows built in
            // CreateRowCells.
            ogResultsGrid.RowTemplate.Height = ROW_HEIGHT;
            ogResultsGrid.BackgroundColor = SystemColors.Window;
            ogResultsGrid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
            ogResultsGrid.RowHeadersVisible = false;
            ogResultsGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            ogResultsGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            ogResultsGrid.AllowUserToAddRows = false;
            ogResultsGrid.AllowUserToDeleteRows = false;
            ogResultsGrid.AllowUserToResizeRows = false;
            ogResultsGrid.AllowUserToOrderColumns = true;
            ogResultsGrid.AllowUserToResizeColumns = true;
            // Editing starts only on a keystroke or F2; checkbox cells still toggle on click.
            ogResultsGrid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
            ogResultsGrid.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            ogResultsGrid.BorderStyle = BorderStyle.FixedSingle;
            ogResultsGrid.Name = "ogResultsGrid";
            ogResultsGrid.StandardTab = true;
            // Sorting applies within each group, so the grouping by type is kept when a column
            // header is clicked.
            ogResultsGrid.SortWithinGroup = true;
            ogResultsGrid.SortedColumnCellStyle = cellStyleSorted;
        }
        
        /// <summary>
        /// Returns a new style object on each call, so callers can change their copy without
        /// touching the grid default.
        /// </summary>
        private DataGridViewCellStyle GetDefaultDataGridViewCellStyle()
        {
            return new DataGridViewCellStyle {
                BackColor = SystemColors.Window,
                Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0))),
                ForeColor = SystemColors.ControlText,
                SelectionBackColor = SystemColors.Highlight,
                SelectionForeColor = SystemColors.HighlightText
            };
        }
        
        /// <summary>
        /// Sets up grouping of grid and initial initial groups to be displayed.
        /// </summary>
        private void SetGrouping()
        {
            // Rows are grouped by the hidden type column, so each indicator label becomes one
            // group.
            ogResultsGrid.GroupTemplate = new OutlookgGridDefaultGroup();
            ogResultsGrid.GroupTemplate.Height = GROUP_MAX_HEIGHT;
            ogResultsGrid.GroupTemplate.Column = ogResultsGrid.Columns[0];
            ogResultsGrid.GroupTemplate.UseColumnHeaderInGroup = false;
            string sNewPharms = GetDisplayStringForIndicator(DownloadPharmacyIndicatorEnum.NewToSystem);
            // Keeps the "New to the System" group above all the others, whatever the sort.
            ogResultsGrid.ForceTopMostGroup(sNewPharms, sNewPharms, 0);
        }
        
        /// <summary>
        /// Sets up sorting columns for the results grid.
        /// </summary>
        private void SetSortColumns()
        {
            // With the columns from AddColumns these indexes are 2, 7, 8 and 10 for name, state,
            // zip and fax.
            ogResultsGrid.SortColumnsArray = new int[] { ogResultsGrid.Columns["colPharmacyName"].Index, ogResultsGrid.Columns["colState"].Index, ogResultsGrid.Columns["colZip"].Index, ogResultsGrid.Columns["colFax"].Index };
        }
        
        /// <summary>
        /// Used for the checkbox and image columns; content is centered with no padding.
        /// </summary>
        private DataGridViewCellStyle GetCenteredCellStyle()
        {
            DataGridViewCellStyle cellStyle = GetDefaultDataGridViewCellStyle();
            cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            cellStyle.Padding = new Padding(0);
            // Selection colors match the normal colors so these cells don't change look when their
            // row is selected.
            cellStyle.SelectionBackColor = SystemColors.Window;
            cellStyle.SelectionForeColor = SystemColors.ControlText;

            return cellStyle;
        }
        
        /// <summary>
        /// The order of these Add calls sets the column indexes that CreateRowCells,
        /// DisplayPharmacies and SetGrouping rely on: 0 type, 1 add, 2 name, 3 image, 4 to 10
        /// address, city, state, zip, phone and fax.
        /// </summary>
        private void AddColumns()
        {
            // tag="IND"
            int iColumn = ogResultsGrid.Columns.Add("colType", "Type");
            ogResultsGrid.Columns[iColumn].Visible = false;

            // tag="APP"
            DataGridViewCellStyle cellStyleRight = GetCenteredCellStyle();
            // The false argument makes this a two-state box, so each value is a plain bool that
            // GetListOfPharmaciesToApply casts directly.
            DataGridViewCheckBoxColumn dgvc = new DataGridViewCheckBoxColumn(false);
            dgvc.DefaultCellStyle = cellStyleRight;

            dgvc.HeaderText = "Add";
            // Naming it with the constant lets other methods find the column by name.
            dgvc.Name = COL_ADD_TO_SYSTEM;
            // The column stays editable; single rows are made read-only later in
            // ManageControlVisibility.
            dgvc.ReadOnly = false;
            dgvc.Resizable = DataGridViewTriState.False;
            dgvc.SortMode = DataGridViewColumnSortMode.NotSortable;
            dgvc.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
            ogResultsGrid.Columns.Add(dgvc);

            // tag="NAM"
            iColumn = ogResultsGrid.Columns.Add("colPharmacyName", "Name");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;
            ogResultsGrid.Columns[iColumn].Width = 200;

            // tag="ATT"
            DataGridViewImageColumn dgvic = new DataGridViewImageColumn();
            // Shares the centered style of the checkbox column, so the image does not change color
            // on selection either.
            dgvic.DefaultCellStyle = cellStyleRight;
            dgvic.HeaderText = "";
            dgvic.Name = "colAttributes";
            dgvic.ReadOnly = true;
            dgvic.Resizable = DataGridViewTriState.False;
            dgvic.SortMode = DataGridViewColumnSortMode.NotSortable;
            // Fixed width of 17 pixels leaves room for the 16x16 image from CreateRowCells.
            dgvic.Width = 17;
            dgvic.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
            ogResultsGrid.Columns.Add(dgvic);

            // tag="ADD1"
            iColumn = ogResultsGrid.Columns.Add("colPharmAddress1", "Address Line 1");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;
            ogResultsGrid.Columns[iColumn].Width = 200;

            // tag="ADD2"
            iColumn = ogResultsGrid.Columns.Add("colPharmAddress2", "Address Line 2");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;

            // tag="CTY"
            iColumn = ogResultsGrid.Columns.Add("colCity", "City");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;

            // tag="STA"
            iColumn = ogResultsGrid.Columns.Add("colState", "State");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;

            // tag="ZIP"
            iColumn = ogResultsGrid.Columns.Add("colZip", "Zip");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;

            // tag="PHO"
            iColumn = ogResultsGrid.Columns.Add("colPhone", "Phone");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;

            // tag="FAX"
            iColumn = ogResultsGrid.Columns.Add("colFax", "Fax");
            ogResultsGrid.Columns[iColumn].ReadOnly = true;
        }
        
        /// <summary>
        /// OK and double-click follow the same pattern but raise different events.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            ProcessOkOperation();
        }

        /// <summary>
        /// Does nothing without subscribers; the list is built before the wait cursor is shown and
        /// the cursor is reset once the handlers return.
        /// </summary>
        private void ProcessOkOperation()
        {
            if (OkClick != null)
            {
                IEnumerable<DownloadPharmacy> lstPharmsToAdd = GetListOfPharmaciesToApply();
                this.Cursor = Cursors.WaitCursor;
                OkClick(this, new PharmacyDownloadResultEventArgs(lstPharmsToAdd));
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Same flow as ProcessOkOperation, but raises CellDblClick.
        /// </summary>
        private void ProcessCellDblClickOperation()
        {
            if (CellDblClick != null)
            {
                IEnumerable<DownloadPharmacy> lstPharmsToAdd = GetListOfPharmaciesToApply();
                this.Cursor = Cursors.WaitCursor;
                CellDblClick(this, new PharmacyDownloadResultEventArgs(lstPharmsToAdd));
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Passes the button's EventArgs through unchanged.
        /// </summary>
        private void DoCancel(EventArgs e)
        {
            if (CancelClick != null)
                CancelClick(this, e);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DoCancel(e);
        }

        private void btnCancel2_Click(object sender, System.EventArgs e)
        {
            DoCancel(e);
        }

        /// <summary>
        /// Both Apply and Select end here; without subscribers nothing happens and the buttons stay
        /// enabled.
        /// </summary>
        private void DoApply()
        {
            if (SubmitClick != null)
            {
                IEnumerable<DownloadPharmacy> lstPharmsToAdd = GetListOfPharmaciesToApply();
                this.Cursor = Cursors.WaitCursor;
                // Disabling both buttons before raising the event blocks a second submit until
                // EnableApply runs again, for example after a checkbox click or a new
                // DisplayPharmacies.
                btnApply.Enabled = false;
                btnApply2.Enabled = false;
                // The list is gathered before the buttons are disabled and reflects the rows at
                // click time.
                SubmitClick(this, new PharmacyDownloadResultEventArgs(lstPharmsToAdd));
                this.Cursor = Cursors.Default;
            }
        }


        private void btnApply_Click(object sender, EventArgs e)
        {
            DoApply();
        }

        private void btnApply2_Click(object sender, System.EventArgs e)
        {
            DoApply();
        }

        /// <summary>
        /// Helper method to compile list of pharmacies to send through the event args.
        /// </summary>
        /// <returns>IEnumerable list of DownloadPharmacy objects that are marked to be applied to the system.</returns>
        private IEnumerable<DownloadPharmacy> GetListOfPharmaciesToApply()
        {
            // A new list is returned on every call, empty when nothing qualifies or when an error
            // happens before any pharmacy is added.
            List<DownloadPharmacy> lstPharmsToAdd = new List<DownloadPharmacy>();
            try
            {
                // In checkbox mode every row is checked regardless of selection; in highlighted
                // mode only selected rows count, and since the designer turns MultiSelect off that
                // is at most one.
                if (! _bReturnOnlyHighlightedSelections)
                {
                    foreach (DataGridViewRow row in ogResultsGrid.Rows)
                    {
                        if (row.Tag is DownloadPharmacy) {
                            // Only rows tagged in CreateRowCells are cast, so group rows without a
                            // pharmacy in the Tag are passed over.
                            var checkedCell = (DataGridViewCheckBoxCell) row.Cells[COL_ADD_TO_SYSTEM];
                            // A cell whose value is not a bool throws here; the catch below
                            // reports it and the pharmacies found up to then are still returned.
                            var val = (bool) checkedCell.Value;
                            if (val) {
                                lstPharmsToAdd.Add((DownloadPharmacy) row.Tag);
                            }
                        }
                    }
                }
                else
                    lstPharmsToAdd.AddRange(
                        ogResultsGrid
                        .SelectedRows.Cast<DataGridViewRow>()
                        .Where(row => row.Tag is DownloadPharmacy)
                        .Select(row => (DownloadPharmacy) row.Tag)
                    );
            }
            catch (Exception ex)
            {
                // Errors are shown to the user rather than passed to the caller, so the event is
                // still raised with whatever list was built.
                ShowMessageToUser(String.Format("Error trying to compile list of selected pharmacies: {0}", ex.Message), "Program Error", MessageBoxIcon.Error);                
            }
            // Callers never get null, only a possibly empty list.
            return lstPharmsToAdd;  // Return the compiled list for posting by the sender.
        }
        
        /// <summary>
        /// Unchecks all checkboxes that a user can check.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnUnselect_Click(object sender, EventArgs e)
        {
            // Read-only cells keep their value, as SetChecked skips them.
            SetChecked(false);
            // Applies the row-count rule; the number of checked boxes does not affect the buttons.
            EnableApply();
        }
        
        /// <summary>
        /// Checks all checkboxes that are not grayed (irrespective of columns visible or not).
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSelectAll_Click(object sender, EventArgs e)
        {
            // Same as Unselect All with the opposite value.
            SetChecked(true);
            EnableApply();
        }

        /// <summary>
        /// Helper method to perform a task the same on both buttons
        /// </summary>
        /// <param name="bChecked">true to check cells, false to uncheck</param>
        private void SetChecked(bool bChecked)
        {
            // Only rows whose Tag holds a pharmacy have a box to change; read-only rows are
            // skipped so their value stays as it was.
            foreach (DataGridViewRow row in ogResultsGrid.Rows)
            {
                if (row.Tag is DownloadPharmacy)
                {
                    DataGridViewCheckBoxCell cellToSurpress = (DataGridViewCheckBoxCell)(row.Cells[COL_ADD_TO_SYSTEM]);
                    if (! cellToSurpress.ReadOnly)
                    {
                        cellToSurpress.Value = bChecked;
                    }
                }
            }
        }
        
        /// <summary>
        /// Hides the checkbox for Expired, MatchesHiddenPharmacy and AlreadyMappedInSystem rows by
        /// drawing only the cell background.
        /// </summary>
        private void ogResultsGrid_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            // Row or column index -1 means a header cell, which is left to normal painting.
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0
                && ogResultsGrid.Columns[e.ColumnIndex].Name == COL_ADD_TO_SYSTEM
                && ogResultsGrid.Rows[e.RowIndex].Tag is DownloadPharmacy) // If it's a cell in the add to system column
            {
                DownloadPharmacy dwlpharm = (DownloadPharmacy)ogResultsGrid.Rows[e.RowIndex].Tag;
                if (dwlpharm.Indicator == DownloadPharmacyIndicatorEnum.Expired
                    || dwlpharm.Indicator == DownloadPharmacyIndicatorEnum.MatchesHiddenPharmacy
                    || dwlpharm.Indicator == DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem) // If the downloaded pharmacy has a color scheme sort
                {
                    if (ogResultsGrid.Rows[e.RowIndex].Cells[COL_ADD_TO_SYSTEM].OwningColumn is DataGridViewCheckBoxColumn) // If the cell is a check box cell
                    {
                        // Painting the background alone with Handled set stops the grid from
                        // drawing the box, so the cell looks empty but keeps its value.
                        e.PaintBackground(e.ClipBounds, true);
                        e.Handled = true;
                    }
                }
            }
        }
        
        /// <summary>
        /// True for a checkbox cell outside the header row; a column index of -1 would fail the
        /// Columns lookup.
        /// </summary>
        private bool IsANonHeaderCheckBoxCell(int iColumnIndex, int iRowIndex)
        {
            // Row index -1 is the column header row.
            return ogResultsGrid.Columns[iColumnIndex] is DataGridViewCheckBoxColumn && !(iRowIndex == -1);
        }
        
        private bool IsANonHeaderCell(int iRowIndex)
        {
            return !(iRowIndex == -1);
        }
        
        /// <summary>
        /// Checks the row type first, because only OutlookGridRow exposes IsGroupRow; any other row
        /// counts as a data row.
        /// </summary>
        private bool IsGroupRow(int iRowIndex)
        {
            if (ogResultsGrid.Rows[iRowIndex] is OutlookGridRow)
            {
                OutlookGridRow row = (OutlookGridRow)ogResultsGrid.Rows[iRowIndex];
                if (row.IsGroupRow)
                {
                    return true;
                }
            }

            return false;
        }
        
        /// <summary>
        /// Re-runs EnableApply when a checkbox is clicked, which matters after DoApply has disabled
        /// the buttons.
        /// </summary>
        private void ogResultsGrid_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (IsANonHeaderCheckBoxCell(e.ColumnIndex, e.RowIndex))
            {
                // The result depends only on row count, so the value the box is changing to does
                // not matter here.
                EnableApply();
            }
        }
        
        /// <summary>
        /// Double-clicking a data row sends the current choice as CellDblClick without a button
        /// press.
        /// </summary>
        private void ogResultsGrid_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Double-clicks on a checkbox are ignored, so toggling a box twice quickly doesn't
            // also submit.
            if (IsANonHeaderCheckBoxCell(e.ColumnIndex, e.RowIndex))
                return;
            
            // Header and group rows are ignored; a data row passes even in checkbox mode, where
            // the list sent is the checked rows rather than the clicked one.
            if (IsANonHeaderCell(e.RowIndex) && !IsGroupRow(e.RowIndex))
            {
                ProcessCellDblClickOperation();
            }
        }
    }
}
