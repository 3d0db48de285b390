/*
 * Builds an OutlookGrid whose look and behaviour are fixed once, in the constructor. Setup clears
 * any existing groups, rows and columns. It then applies the cell, alternating-row, row-header and
 * sorted-column styles, sets single full-row selection, code-only editing, wrapped text with row
 * auto-sizing and Fill column sizing, and binds to nothing. It also builds a pointer image column
 * that callers add themselves. The ColumnAdded handler is attached last, and from then on new
 * columns get minimum widths from MinColumnWidth. Clear empties the grid again and ignores any
 * failure.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// OutlookGrid that is fully styled and configured in its constructor.
    /// </summary>
    public class GridControl : OutlookGrid
    {
        #region ===== member vars =====
        /// <summary>
        /// Created in setup and handed out through PointerColumn, always as the same instance.
        /// </summary>
        private DataGridViewImageColumn _pointerColumn;
        private bool _bGroupAndSortBySameColumn = false;
        private int _iLastSortedColummn = 4; //Time column.
        /// <summary>
        /// A newly created 16 by 16 Bitmap has every pixel transparent. The same instance is
        /// returned by BlankImage on every call.
        /// </summary>
        private Bitmap _blankImage = new Bitmap(16, 16);
        private int _rowHeight = 17;
        /// <summary>
        /// Read by OnColumnAdded each time a column is added, not just once.
        /// </summary>
        private int _minColumnWidth = 25;

        #endregion


        #region ===== public methods =====

        public GridControl()
        {
            // Field initializers have already run at this point, so setup sees RowHeight 17 and
            // MinColumnWidth 25 unless those initial values are changed.
            SetupMedicationGridView();

        }

        #endregion


        #region ===== private methods =====

        private void SetupMedicationGridView()
        {
            // Any failure during setup is wrapped and rethrown, so the constructor fails rather
            // than leaving a half-styled grid.
            try
            {
                ClearGroups();

                ClearRows();

                this.Columns.Clear();
                this.Rows.Clear();

                this.GroupTemplate = null;

                // The Fill assignment further down overrides this; only the last value takes
                // effect.
                this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;

                DataGridViewCellStyle defaultCellStyle = new DataGridViewCellStyle();

                //Shaded Style.
                defaultCellStyle.BackColor = SystemColors.Window;
                // 8.25 points with GDI character set 0. The row headers and the grid's own Font
                // use the same values.
                defaultCellStyle.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
                defaultCellStyle.ForeColor = SystemColors.ControlText;
                // Rows that are not selected alternate between Window and the light blue of
                // AlternatingRowsDefaultCellStyle.
                defaultCellStyle.SelectionBackColor = Color.FromArgb(179, 200, 232);
                defaultCellStyle.SelectionForeColor = SystemColors.WindowText;
                defaultCellStyle.WrapMode = DataGridViewTriState.True;
                defaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft;
                // Null cell values show as empty text.
                defaultCellStyle.NullValue = String.Empty;

                this.DefaultCellStyle = defaultCellStyle;

                //Unshaded Style.
                DataGridViewCellStyle alternatingRowCellStyle = new DataGridViewCellStyle();

                alternatingRowCellStyle.BackColor = Color.FromArgb(241, 245, 250);
                alternatingRowCellStyle.WrapMode = DataGridViewTriState.True;
                alternatingRowCellStyle.Alignment = DataGridViewContentAlignment.TopLeft;
                alternatingRowCellStyle.NullValue = String.Empty;


                this.AlternatingRowsDefaultCellStyle = alternatingRowCellStyle;
                DataGridViewCellStyle rowHeadersStyle = new DataGridViewCellStyle();


                rowHeadersStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                rowHeadersStyle.BackColor = SystemColors.Desktop; ;
                rowHeadersStyle.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
                rowHeadersStyle.ForeColor = SystemColors.WindowText;
                rowHeadersStyle.SelectionBackColor = SystemColors.Highlight;
                rowHeadersStyle.SelectionForeColor = SystemColors.HighlightText;

                this.RowHeadersDefaultCellStyle = rowHeadersStyle;

                DataGridViewCellStyle columnHeaderStyle = new DataGridViewCellStyle();



                columnHeaderStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                columnHeaderStyle.Padding = new Padding(0);
                columnHeaderStyle.SelectionBackColor = SystemColors.Window;
                columnHeaderStyle.SelectionForeColor = SystemColors.ControlText;


                // Given to SortedColumnCellStyle further down, after the grid properties are set.
                DataGridViewCellStyle sortedColumnCellStyle = new DataGridViewCellStyle();

                //Unshaded Style.
                sortedColumnCellStyle.BackColor = Color.FromArgb(241, 245, 250);
                sortedColumnCellStyle.ForeColor = SystemColors.ControlText;

                this.GridColor = SystemColors.Control;

                //Grid properties and formatting.
                this.RowTemplate.Height = RowHeight;
                this.BackgroundColor = SystemColors.Window;
                this.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
                this.RowHeadersVisible = false;
                this.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                // Combined with MultiSelect false, a click or key press selects exactly one whole
                // row.
                this.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                this.AllowUserToAddRows = false;
                this.AllowUserToDeleteRows = false;
                // Set again to true further down, which is the value that stays.
                this.AllowUserToResizeRows = false;
                this.AllowUserToOrderColumns = true;
                this.AllowUserToResizeColumns = true;
                // Users cannot begin editing a cell by typing or clicking. Only code calling
                // BeginEdit can.
                this.EditMode = DataGridViewEditMode.EditProgrammatically;
                this.Font = new Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));

                this.BorderStyle = BorderStyle.None;
                this.Name = "_logGridControl";

                this.MultiSelect = false;

                // Columns share out the client width. The MinimumWidth that OnColumnAdded raises
                // to MinColumnWidth limits how narrow Fill can make a column.
                this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;

                this.RowTemplate.Resizable = DataGridViewTriState.True;
     
                this.AllowUserToResizeRows = true;
                // Together with WrapMode True, rows grow to fit the wrapped text of displayed
                // cells.
                this.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells;

                this.CollapseIcon = Resources.expand.ToBitmap();
                this.ExpandIcon = Resources.colapse.ToBitmap();
                // Read once at construction. Changing GroupAndSortBySameColumn later does not
                // update SortWithinGroup.
                this.SortWithinGroup = !_bGroupAndSortBySameColumn;

                this.SortedColumnCellStyle = sortedColumnCellStyle;

                this.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False;
                // Clear makes the same call after emptying the grid.
                this.BindData(null, null);

                // Built here but not added to Columns; callers add it through PointerColumn.
                _pointerColumn = new DataGridViewImageColumn();
                _pointerColumn.HeaderText = "";
                _pointerColumn.Name = "_pointerColumn";
                _pointerColumn.ReadOnly = true;
                _pointerColumn.Resizable = DataGridViewTriState.False;
                _pointerColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
                // With AutoSizeMode ColumnHeader the column does not take part in Fill sizing.
                // Resizable False and MinimumWidth 17 keep it at 17 pixels, the same as the
                // default RowHeight.
                _pointerColumn.Width = 17;
                _pointerColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
                _pointerColumn.MinimumWidth = 17;

                // Hooked up after the setup, so only columns added later get the width rules.
                this.ColumnAdded += new DataGridViewColumnEventHandler(OnColumnAdded);
            }
            catch (Exception exc)
            {
                // The original exception is kept as InnerException.
                throw new Exception("Failed to setup report result grid view", exc);
            }
        }

        /// <summary>
        /// "_blank" columns get MinColumnWidth as their width and cannot be sorted. Other columns
        /// still at MinimumWidth 5, the DataGridViewColumn default, are raised to MinColumnWidth.
        /// Explicitly set minimums are kept.
        /// </summary>
        private void OnColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            // Failures here are swallowed, so the column stays exactly as it was added.
            try
            {
                // With the default MinColumnWidth of 25: a "Message" column at MinimumWidth 5
                // becomes 25; a column added with MinimumWidth 40 keeps 40; a "_blank" column gets
                // Width 25 but keeps its own MinimumWidth.
                if (e.Column.Name == "_blank")
                {
                    e.Column.Width = MinColumnWidth;
                    e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
                }
                else
                    if (e.Column.MinimumWidth == 5)
                        e.Column.MinimumWidth = MinColumnWidth;
            }
            catch (Exception)
            {
            }
        }

        #endregion
        /// <summary>
        /// Removes every column, including the pointer column if a caller added it. The ColumnAdded
        /// handler stays attached, so columns added later still get the width rules. Exceptions are
        /// swallowed.
        /// </summary>
        public void Clear()
        {
            try
            {

                this.Columns.Clear();
                this.Rows.Clear();

                this.BindData(null, null);
            }
            catch (Exception)
            {

            }
        }
        #region ===== public properties =====

        public bool GroupAndSortBySameColumn
        {
            get { return _bGroupAndSortBySameColumn; }
            set { _bGroupAndSortBySameColumn = value; }
        }

        /// <summary>
        /// Only stored and returned here; its default is 4.
        /// </summary>
        public int LastSortedColummn
        {
            get { return _iLastSortedColummn; }
            set { _iLastSortedColummn = value; }
        }

        /// <summary>
        /// Read-only, so callers always receive the one column built during setup.
        /// </summary>
        public DataGridViewImageColumn PointerColumn
        {
            get { return _pointerColumn; }
        }

        /// <summary>
        /// Every caller shares this single bitmap.
        /// </summary>
        public Bitmap BlankImage
        {
            get { return _blankImage; }
        }

        /// <summary>
        /// Used only during construction.
        /// </summary>
        public int RowHeight
        {
            get { return _rowHeight; }
            set { _rowHeight = value; }
        }

        /// <summary>
        /// Read on every ColumnAdded, so a change applies to columns added afterwards.
        /// </summary>
        public int MinColumnWidth
        {
            get { return _minColumnWidth; }
            set { _minColumnWidth = value; }
        }

        #endregion
    }
}
