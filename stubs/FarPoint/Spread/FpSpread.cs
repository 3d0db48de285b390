// Stand-in for FarPoint Spread's WinForms control (FarPoint.Win.Spread.FpSpread): draws the active
// sheet as a grid, moves the active cell with the mouse and keys, edits a cell in a text box or a
// drop-down list and raises the Spread events (CellClick, EnterCell, LeaveCell, EditChange, Change,
// ComboSelChange, ...) as the values change.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public enum ScrollBarPolicy { AsNeeded, Always, Never }
    public enum ScrollBarTrackPolicy { Off, Vertical, Horizontal, Both }
    public enum SplitBoxPolicy { AsNeeded, Always, Never }
    public enum TabStripPolicy { AsNeeded, Always, Never }
    public enum SelectionBlockOptions { None = 0, Cells = 1, Rows = 2, Columns = 4, Sheet = 8 }
    public enum CursorType { Normal, ColumnHeader, RowHeader, Locked }
    public enum InputMapMode { WhenFocused, WhenAncestorOfFocused }
    public enum SpreadActions { None, MoveToNextColumnWrap, MoveToPreviousRow, MoveToNextRow, MoveToPreviousColumn, MoveToNextColumn }
    public enum VerticalPosition { Nearest, Top, Center, Bottom }
    public enum HorizontalPosition { Nearest, Left, Center, Right }

    public class TipAppearance
    {
        public Color BackColor { get; set; } = SystemColors.Info;
        public Color ForeColor { get; set; } = SystemColors.InfoText;
        public Font Font { get; set; }
    }

    public class Keystroke
    {
        public Keystroke(Keys keyCode, Keys modifiers) { KeyCode = keyCode; Modifiers = modifiers; }
        public Keys KeyCode { get; }
        public Keys Modifiers { get; }
        public override bool Equals(object obj) => obj is Keystroke k && k.KeyCode == KeyCode && k.Modifiers == Modifiers;
        public override int GetHashCode() => (int)KeyCode ^ ((int)Modifiers << 1);
    }

    /// <summary>Keys mapped to Spread actions; the control looks keys up here before its own handling.</summary>
    public class InputMap
    {
        private readonly Dictionary<Keystroke, SpreadActions> map = new Dictionary<Keystroke, SpreadActions>();
        public void Put(Keystroke key, SpreadActions action) { map[key] = action; }
        public bool TryGet(Keystroke key, out SpreadActions action) => map.TryGetValue(key, out action);
    }

    public interface ISelectionRenderer { void PaintSelection(Graphics g, int x, int y, int width, int height); }
    public interface IFocusIndicatorRenderer { void Paint(Graphics g, Rectangle r); }

    public class DefaultFocusIndicatorRenderer : IFocusIndicatorRenderer
    {
        public void Paint(Graphics g, Rectangle r) { ControlPaint.DrawFocusRectangle(g, r); }
    }

    public class CustomFocusIndicatorRenderer : IFocusIndicatorRenderer
    {
        private readonly Bitmap image; private readonly int thickness;
        public CustomFocusIndicatorRenderer(Bitmap image, int thickness) { this.image = image; this.thickness = thickness; }
        public void Paint(Graphics g, Rectangle r) { using (var p = new Pen(Color.Black, Math.Max(1, thickness))) g.DrawRectangle(p, r); }
    }

    public class SheetViewCollection : List<SheetView>
    {
        private readonly FpSpread owner;
        internal SheetViewCollection(FpSpread owner) { this.owner = owner; }
        public new void Add(SheetView sheet) { sheet.Owner = owner; base.Add(sheet); owner.Invalidate(); }
        public new void AddRange(IEnumerable<SheetView> sheets) { foreach (var s in sheets) Add(s); }
    }

    /// <summary>The view of the workbook: cell rectangles and viewports (one viewport here).</summary>
    public class SpreadView
    {
        private readonly FpSpread owner;
        internal SpreadView(FpSpread owner) { this.owner = owner; }
        public SheetViewCollection Sheets => owner.Sheets;
        public int GetActiveRowViewportIndex() => 0;
        public int GetActiveColumnViewportIndex() => 0;
        public Rectangle GetCellRectangle(int rowViewport, int columnViewport, int row, int column) => owner.CellBounds(row, column);
    }

    // Event arguments
    public class CellClickEventArgs : EventArgs
    {
        public CellClickEventArgs(SpreadView view, int row, int column, int x, int y, MouseButtons button, bool columnHeader, bool rowHeader)
        { View = view; Row = row; Column = column; X = x; Y = y; Button = button; ColumnHeader = columnHeader; RowHeader = rowHeader; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public int X { get; }
        public int Y { get; }
        public MouseButtons Button { get; }
        public bool ColumnHeader { get; }
        public bool RowHeader { get; }
        public bool Cancel { get; set; }
    }

    public class EditorNotifyEventArgs : EventArgs
    {
        public EditorNotifyEventArgs(SpreadView view, Control editingControl, int row, int column)
        { View = view; EditingControl = editingControl; Row = row; Column = column; }
        public SpreadView View { get; }
        public Control EditingControl { get; }
        public int Row { get; }
        public int Column { get; }
    }

    public class EnterCellEventArgs : EventArgs
    {
        public EnterCellEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }

    public class LeaveCellEventArgs : EventArgs
    {
        public LeaveCellEventArgs(SpreadView view, int row, int column, int newRow, int newColumn)
        { View = view; Row = row; Column = column; NewRow = newRow; NewColumn = newColumn; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public int NewRow { get; }
        public int NewColumn { get; }
        public bool Cancel { get; set; }
    }

    public class TopChangeEventArgs : EventArgs
    {
        public TopChangeEventArgs(int newTop) { NewTop = newTop; }
        public int NewTop { get; }
    }

    public class SelectionChangedEventArgs : EventArgs
    {
        public SelectionChangedEventArgs(SpreadView view, CellRange range) { View = view; Range = range; }
        public SpreadView View { get; }
        public CellRange Range { get; }
    }

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        public ColumnWidthChangedEventArgs(SpreadView view) { View = view; }
        public SpreadView View { get; }
    }

    public class SubEditorOpeningEventArgs : CancelEventArgs
    {
        public SubEditorOpeningEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }

    [ToolboxItem(true)]
    public class FpSpread : Control, ISupportInitialize
    {
        private readonly Dictionary<InputMapMode, InputMap> inputMaps = new Dictionary<InputMapMode, InputMap>
        {
            { InputMapMode.WhenFocused, new InputMap() }, { InputMapMode.WhenAncestorOfFocused, new InputMap() }
        };
        private readonly SpreadView view;
        private Control editor;
        private int topRow, leftColumn;
        private int activeSheetIndex;

        public FpSpread()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.Selectable | ControlStyles.UserPaint, true);
            Sheets = new SheetViewCollection(this);
            view = new SpreadView(this);
            EditorHandle = new EditorStopper(this);
        }

        public event EventHandler<CellClickEventArgs> CellClick;
        public event EventHandler<CellClickEventArgs> CellDoubleClick;
        public event EventHandler<EditorNotifyEventArgs> ButtonClicked;
        public event EventHandler<EditorNotifyEventArgs> EditChange;
        public event EventHandler<EditorNotifyEventArgs> ComboSelChange;
        public event EventHandler<EditorNotifyEventArgs> ComboCloseUp;
        public event EventHandler EditModeOn;
        public event EventHandler<ChangeEventArgs> Change;
        public event EventHandler<EnterCellEventArgs> EnterCell;
        public event EventHandler<LeaveCellEventArgs> LeaveCell;
        public event EventHandler<TopChangeEventArgs> TopChange;
        public event EventHandler<SelectionChangedEventArgs> SelectionChanged;
        public event EventHandler<ColumnWidthChangedEventArgs> ColumnWidthChanged;
        public event EventHandler<SubEditorOpeningEventArgs> SubEditorOpening;

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public SheetViewCollection Sheets { get; }
        public NamedStyleCollection NamedStyles { get; } = new NamedStyleCollection();
        public int ActiveSheetIndex { get => activeSheetIndex; set { activeSheetIndex = value; Invalidate(); } }
        public SheetView ActiveSheet
        {
            get => Sheets.Count == 0 ? null : Sheets[Math.Min(activeSheetIndex, Sheets.Count - 1)];
            set { var i = Sheets.IndexOf(value); if (i >= 0) ActiveSheetIndex = i; }
        }

        public bool AllowEditOverflow { get; set; }
        public bool AllowCellOverflow { get; set; }
        public bool AutoClipboard { get; set; } = true;
        public BorderStyle BorderStyle { get; set; } = BorderStyle.Fixed3D;
        public IFocusIndicatorRenderer FocusRenderer { get; set; } = new DefaultFocusIndicatorRenderer();
        public ISelectionRenderer SelectionRenderer { get; set; }
        public SplitBoxPolicy RowSplitBoxPolicy { get; set; }
        public SplitBoxPolicy ColumnSplitBoxPolicy { get; set; }
        public ScrollBarPolicy HorizontalScrollBarPolicy { get; set; }
        public ScrollBarPolicy VerticalScrollBarPolicy { get; set; }
        public ScrollBarTrackPolicy ScrollBarTrackPolicy { get; set; }
        public bool ScrollBarMaxAlign { get; set; }
        public bool ScrollBarShowMax { get; set; } = true;
        public SelectionBlockOptions SelectionBlockOptions { get; set; } = SelectionBlockOptions.Cells;
        /// <summary>When True, the selection stays shown while the control has no focus.</summary>
        public bool RetainSelectionBlock { get; set; } = true;
        public bool AllowUserZoom { get; set; } = true;
        public TabStripPolicy TabStripPolicy { get; set; }
        public TipAppearance TextTipAppearance { get; set; } = new TipAppearance();
        public VisualStyles VisualStyles { get; set; }
        /// <summary>When True, a cell enters edit mode as soon as it becomes active.</summary>
        public bool EditModePermanent { get; set; }
        /// <summary>When True, an editor that opens selects the cell's whole text.</summary>
        public bool EditModeReplace { get; set; }

        public bool IsEditing => editor != null;
        public Control EditingControl => editor;
        internal ICellEditor EditorHandle { get; }

        public InputMap GetInputMap(InputMapMode mode) => inputMaps[mode];
        public void SetCursor(CursorType type, Cursor cursor) { if (type == CursorType.Normal) Cursor = cursor; }
        public SpreadView GetRootWorkbook() => view;

        // Viewport
        public int GetViewportTopRow(int viewport) => topRow;
        public int GetViewportLeftColumn(int viewport) => leftColumn;
        public void SetViewportTopRow(int viewport, int row)
        {
            row = Math.Max(0, row);
            if (row == topRow) return;
            topRow = row; Invalidate();
            TopChange?.Invoke(this, new TopChangeEventArgs(row));
        }
        public void SetViewportLeftColumn(int viewport, int column) { leftColumn = Math.Max(0, column); Invalidate(); }
        public int GetViewportBottomRow(int viewport)
        {
            var s = ActiveSheet; if (s == null) return -1;
            int y = HeaderHeight(s), last = topRow;
            for (int r = topRow; r < s.RowCount; r++) { if (!s.Rows[r].Visible) continue; y += (int)s.Rows[r].Height; if (y > ClientSize.Height) break; last = r; }
            return last;
        }
        public int GetViewportRightColumn(int viewport)
        {
            var s = ActiveSheet; if (s == null) return -1;
            int x = HeaderWidth(s), last = leftColumn;
            for (int c = leftColumn; c < s.ColumnCount; c++) { if (!s.Columns[c].Visible) continue; x += (int)s.Columns[c].Width; if (x > ClientSize.Width) break; last = c; }
            return last;
        }
        public void ShowCell(int rowViewport, int columnViewport, int row, int column, VerticalPosition vertical, HorizontalPosition horizontal)
        {
            if (vertical == VerticalPosition.Top || row < topRow || row > GetViewportBottomRow(0)) SetViewportTopRow(0, row);
            if (horizontal == HorizontalPosition.Left || column < leftColumn || column > GetViewportRightColumn(0)) SetViewportLeftColumn(0, column);
        }

        // Geometry
        private static int HeaderHeight(SheetView s) => s.ColumnHeader.Visible ? s.ColumnHeader.Rows.Where(r => r.Visible).Sum(r => (int)r.Height) : 0;
        private static int HeaderWidth(SheetView s) => s.RowHeader.Visible ? s.RowHeader.Columns.Where(c => c.Visible).Sum(c => (int)c.Width) : 0;

        internal Rectangle CellBounds(int row, int column)
        {
            var s = ActiveSheet;
            if (s == null || row < topRow || column < leftColumn || row >= s.RowCount || column >= s.ColumnCount) return Rectangle.Empty;
            if (!s.Rows[row].Visible || !s.Columns[column].Visible) return Rectangle.Empty;
            int y = HeaderHeight(s); for (int r = topRow; r < row; r++) if (s.Rows[r].Visible) y += (int)s.Rows[r].Height;
            int x = HeaderWidth(s); for (int c = leftColumn; c < column; c++) if (s.Columns[c].Visible) x += (int)s.Columns[c].Width;
            return new Rectangle(x, y, (int)s.Columns[column].Width, (int)s.Rows[row].Height);
        }

        /// <summary>The cell under a point; -1 for the row or column when the point is on a header or past the cells.</summary>
        public CellRange GetCellFromPixel(int rowViewport, int columnViewport, int x, int y)
        {
            var s = ActiveSheet;
            int row = -1, column = -1;
            if (s != null)
            {
                int top = HeaderHeight(s), left = HeaderWidth(s);
                if (y >= top) for (int r = topRow, yy = top; r < s.RowCount; r++) { if (!s.Rows[r].Visible) continue; yy += (int)s.Rows[r].Height; if (y < yy) { row = r; break; } }
                if (x >= left) for (int c = leftColumn, xx = left; c < s.ColumnCount; c++) { if (!s.Columns[c].Visible) continue; xx += (int)s.Columns[c].Width; if (x < xx) { column = c; break; } }
            }
            return new CellRange(row, column, 1, 1);
        }

        // Painting
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var s = ActiveSheet; if (s == null) return;
            var g = e.Graphics;
            g.Clear(s.GrayAreaBackColor);
            int headerH = HeaderHeight(s), headerW = HeaderWidth(s);
            using (var gridPen = new Pen(s.HorizontalGridLine.Color))
            {
                for (int r = topRow; r < s.RowCount; r++)
                {
                    var first = CellBounds(r, leftColumn);
                    if (first.Top > ClientSize.Height) break;
                    for (int c = leftColumn; c < s.ColumnCount; c++)
                    {
                        var rc = CellBounds(r, c);
                        if (rc.IsEmpty) continue;
                        if (rc.Left > ClientSize.Width) break;
                        var cell = s.DataArea.FindCell(s.Rows[r], s.Columns[c]);
                        var back = cell?.BackColor ?? Color.Empty;
                        if (back.IsEmpty) back = s.DefaultStyle.BackColor.IsEmpty ? BackColor : s.DefaultStyle.BackColor;
                        using (var b = new SolidBrush(back)) g.FillRectangle(b, rc);
                        if (cell != null) DrawText(g, cell.Text, cell.Font ?? s.DefaultStyle.Font ?? Font, cell.ForeColor.IsEmpty ? ForeColor : cell.ForeColor, rc, cell.HorizontalAlignment);
                        if (s.IsSelected(r, c))
                        {
                            if (SelectionRenderer != null) SelectionRenderer.PaintSelection(g, rc.X, rc.Y, rc.Width, rc.Height);
                            else using (var sb = new SolidBrush(Color.FromArgb(60, SystemColors.Highlight))) g.FillRectangle(sb, rc);
                        }
                        if (s.HorizontalGridLine.Type != GridLineType.None) g.DrawLine(gridPen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1);
                        if (s.VerticalGridLine.Type != GridLineType.None) g.DrawLine(gridPen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1);
                    }
                }
                if (s.ColumnHeader.Visible)
                    for (int c = leftColumn, x = headerW; c < s.ColumnCount && x < ClientSize.Width; c++)
                    {
                        if (!s.Columns[c].Visible) continue;
                        var rc = new Rectangle(x, 0, (int)s.Columns[c].Width, headerH);
                        ControlPaint.DrawButton(g, rc, ButtonState.Normal);
                        var hc = s.ColumnHeader.FindCell(s.ColumnHeader.Rows[s.ColumnHeader.Rows.Count - 1], s.Columns[c]);
                        DrawText(g, hc?.Text ?? "", Font, ForeColor, rc, CellHorizontalAlignment.Center);
                        x += rc.Width;
                    }
                if (s.RowHeader.Visible)
                    for (int r = topRow, y = headerH; r < s.RowCount && y < ClientSize.Height; r++)
                    {
                        if (!s.Rows[r].Visible) continue;
                        var rc = new Rectangle(0, y, headerW, (int)s.Rows[r].Height);
                        ControlPaint.DrawButton(g, rc, ButtonState.Normal);
                        var hc = s.RowHeader.FindCell(s.Rows[r], s.RowHeader.Columns[0]);
                        DrawText(g, hc?.Text ?? r.ToString(), Font, ForeColor, rc, CellHorizontalAlignment.Center);
                        y += rc.Height;
                    }
            }
            if (Focused && editor == null && FocusRenderer != null)
            {
                var rc = CellBounds(s.ActiveRowIndex, s.ActiveColumnIndex);
                if (!rc.IsEmpty) FocusRenderer.Paint(g, new Rectangle(rc.X, rc.Y, rc.Width - 1, rc.Height - 1));
            }
        }

        private static void DrawText(Graphics g, string text, Font font, Color color, Rectangle rc, CellHorizontalAlignment align)
        {
            if (string.IsNullOrEmpty(text)) return;
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix;
            flags |= align == CellHorizontalAlignment.Center ? TextFormatFlags.HorizontalCenter : align == CellHorizontalAlignment.Right ? TextFormatFlags.Right : TextFormatFlags.Left;
            TextRenderer.DrawText(g, text, font, rc, color, flags);
        }

        // Active cell and selection
        internal void OnActiveCellMoved(SheetView sheet, int oldRow, int oldColumn, int row, int column)
        {
            if (sheet != ActiveSheet) return;
            StopCellEditing();
            EnterCell?.Invoke(this, new EnterCellEventArgs(view, row, column));
            Invalidate();
            if (EditModePermanent) StartCellEditing();
        }

        internal void OnSelectionChanged(SheetView sheet, CellRange range)
        {
            Invalidate();
            SelectionChanged?.Invoke(this, new SelectionChangedEventArgs(view, range));
        }

        /// <summary>Moves the active cell, raising LeaveCell first; returns False when a handler cancels.</summary>
        private bool MoveActiveCell(int row, int column)
        {
            var s = ActiveSheet; if (s == null) return false;
            row = Math.Max(0, Math.Min(row, s.RowCount - 1));
            column = Math.Max(0, Math.Min(column, s.ColumnCount - 1));
            if (row == s.ActiveRowIndex && column == s.ActiveColumnIndex) return true;
            var leave = new LeaveCellEventArgs(view, s.ActiveRowIndex, s.ActiveColumnIndex, row, column);
            LeaveCell?.Invoke(this, leave);
            if (leave.Cancel) return false;
            s.SetActiveCell(row, column);
            if (s.SelectionPolicy != SelectionPolicy.MultiRange) s.ClearSelection();
            ShowCell(0, 0, row, column, VerticalPosition.Nearest, HorizontalPosition.Nearest);
            return true;
        }

        // Editing
        private sealed class EditorStopper : ICellEditor
        {
            private readonly FpSpread owner;
            public EditorStopper(FpSpread owner) { this.owner = owner; }
            public void StopEditing() { owner.StopCellEditing(); }
        }

        /// <summary>Opens the editor of the active cell: a drop-down list for combo cells, a text box otherwise.</summary>
        public void StartCellEditing()
        {
            var s = ActiveSheet;
            if (s == null || editor != null || s.OperationMode == OperationMode.ReadOnly) return;
            if (s.ActiveRowIndex < 0 || s.ActiveColumnIndex < 0 || s.ActiveRowIndex >= s.RowCount || s.ActiveColumnIndex >= s.ColumnCount) return;
            var cell = s.Cells[s.ActiveRowIndex, s.ActiveColumnIndex];
            if (cell.Locked && s.Protect) return;
            if (cell.CellType is ImageCellType || cell.CellType is ButtonCellType || cell.CellType is CheckBoxCellType) return;
            int row = s.ActiveRowIndex, column = s.ActiveColumnIndex;
            if (cell.CellType is ComboBoxCellType combo)
            {
                var box = new FpCombo { DropDownStyle = combo.Editable ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList, MaxDropDownItems = Math.Max(1, combo.MaxDrop) };
                if (combo.Items != null) box.Items.AddRange(combo.Items);
                box.Text = cell.Text;
                var i = combo.Items == null ? -1 : Array.IndexOf(combo.Items, cell.Text);
                if (i >= 0) box.SelectedIndex = i;
                box.SelectedIndexChanged += (o, e) => { if (editor == box) ComboSelChange?.Invoke(this, new EditorNotifyEventArgs(view, box, row, column)); };
                box.DropDownClosed += (o, e) => { if (editor == box) ComboCloseUp?.Invoke(this, new EditorNotifyEventArgs(view, box, row, column)); };
                editor = box;
            }
            else
            {
                var tb = new TextBox { BorderStyle = BorderStyle.None, Text = cell.Text };
                if (cell.CellType is TextCellType t) { tb.MaxLength = t.MaxLength; tb.Multiline = t.Multiline; if (t.PasswordChar != '\0') tb.PasswordChar = t.PasswordChar; }
                tb.TextChanged += (o, e) => { if (editor == tb) EditChange?.Invoke(this, new EditorNotifyEventArgs(view, tb, row, column)); };
                editor = tb;
            }
            editor.Bounds = CellBounds(row, column);
            editor.Font = cell.Font ?? Font;
            editor.KeyDown += Editor_KeyDown;
            Controls.Add(editor);
            editor.Focus();
            if (editor is TextBox box2) { if (EditModeReplace) box2.SelectAll(); else box2.SelectionStart = box2.TextLength; }
            EditModeOn?.Invoke(this, EventArgs.Empty);
        }

        private void Editor_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape) { CancelCellEditing(); e.Handled = true; }
            else if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab) { OnKeyDown(e); e.Handled = true; }
        }

        /// <summary>Writes the editor's text into the cell (raising Change when it differs) and closes the editor.</summary>
        public void StopCellEditing()
        {
            if (editor == null) return;
            var s = ActiveSheet;
            var ed = editor; editor = null;
            var cell = s.Cells[s.ActiveRowIndex, s.ActiveColumnIndex];
            var text = ed.Text;
            Controls.Remove(ed);
            ed.Dispose();
            if (text != cell.Text)
            {
                cell.Text = text;
                Change?.Invoke(this, new ChangeEventArgs(view, s.ActiveRowIndex, s.ActiveColumnIndex));
            }
            Invalidate();
        }

        public void CancelCellEditing()
        {
            if (editor == null) return;
            var ed = editor; editor = null;
            Controls.Remove(ed); ed.Dispose();
            Invalidate();
        }

        // Mouse and keys
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!Focused) Focus();
            var s = ActiveSheet; if (s == null) return;
            var range = GetCellFromPixel(0, 0, e.X, e.Y);
            bool colHeader = s.ColumnHeader.Visible && e.Y < HeaderHeight(s);
            bool rowHeader = s.RowHeader.Visible && e.X < HeaderWidth(s);
            var args = new CellClickEventArgs(view, colHeader ? -1 : range.Row, rowHeader ? -1 : range.Column, e.X, e.Y, e.Button, colHeader, rowHeader);
            CellClick?.Invoke(this, args);
            if (args.Cancel || range.Row < 0 || range.Column < 0) return;
            if (MoveActiveCell(range.Row, range.Column))
            {
                var cell = s.Cells[range.Row, range.Column];
                if (cell.CellType is ButtonCellType) ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(view, null, range.Row, range.Column));
                else if (cell.CellType is CheckBoxCellType && !(cell.Locked && s.Protect))
                {
                    cell.Value = !(cell.Value is bool b && b);
                    ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(view, null, range.Row, range.Column));
                    Change?.Invoke(this, new ChangeEventArgs(view, range.Row, range.Column));
                }
            }
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var range = GetCellFromPixel(0, 0, e.X, e.Y);
            var s = ActiveSheet; if (s == null) return;
            bool colHeader = s.ColumnHeader.Visible && e.Y < HeaderHeight(s);
            var args = new CellClickEventArgs(view, colHeader ? -1 : range.Row, range.Column, e.X, e.Y, e.Button, colHeader, false);
            CellDoubleClick?.Invoke(this, args);
            if (!args.Cancel && range.Row >= 0 && range.Column >= 0) StartCellEditing();
        }

        protected override bool IsInputKey(Keys keyData) =>
            (keyData & Keys.KeyCode) == Keys.Tab || (keyData & Keys.KeyCode) == Keys.Enter || base.IsInputKey(keyData) ||
            (keyData & Keys.KeyCode) is Keys.Up or Keys.Down or Keys.Left or Keys.Right;

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            var s = ActiveSheet; if (s == null) return;
            var stroke = new Keystroke(e.KeyCode, e.Modifiers);
            SpreadActions action;
            if (!inputMaps[InputMapMode.WhenFocused].TryGet(stroke, out action) && !inputMaps[InputMapMode.WhenAncestorOfFocused].TryGet(stroke, out action))
            {
                switch (e.KeyCode)
                {
                    case Keys.Tab: action = e.Shift ? SpreadActions.MoveToPreviousColumn : SpreadActions.MoveToNextColumnWrap; break;
                    case Keys.Enter: case Keys.Down: action = SpreadActions.MoveToNextRow; break;
                    case Keys.Up: action = SpreadActions.MoveToPreviousRow; break;
                    case Keys.Left: action = SpreadActions.MoveToPreviousColumn; break;
                    case Keys.Right: action = SpreadActions.MoveToNextColumn; break;
                    case Keys.F2: StartCellEditing(); e.Handled = true; return;
                    default: return;
                }
            }
            StopCellEditing();
            int r = s.ActiveRowIndex, c = s.ActiveColumnIndex;
            switch (action)
            {
                case SpreadActions.None: return;
                case SpreadActions.MoveToNextColumnWrap:
                    if (c + 1 < s.ColumnCount) MoveActiveCell(r, c + 1); else if (r + 1 < s.RowCount) MoveActiveCell(r + 1, 0);
                    break;
                case SpreadActions.MoveToNextColumn: MoveActiveCell(r, c + 1); break;
                case SpreadActions.MoveToPreviousColumn: MoveActiveCell(r, c - 1); break;
                case SpreadActions.MoveToNextRow: MoveActiveCell(r + 1, c); break;
                case SpreadActions.MoveToPreviousRow: MoveActiveCell(r - 1, c); break;
            }
            e.Handled = true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar) || editor != null) return;
            StartCellEditing();
            if (editor is TextBox tb) { tb.Text = e.KeyChar.ToString(); tb.SelectionStart = 1; e.Handled = true; }
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }

        /// <summary>Asks the user for text and makes the first cell holding it (from the start cell on) active.</summary>
        public void SearchWithDialog(int sheetIndex, string searchString, bool caseSensitive, bool exactMatch, bool alternateSearch, bool useWildcards, int startRowIndex, int startColumnIndex)
        {
            var text = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Find", searchString);
            if (string.IsNullOrEmpty(text)) return;
            var s = Sheets[sheetIndex];
            var cmp = caseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase;
            for (int r = Math.Max(0, startRowIndex); r < s.RowCount; r++)
                for (int c = r == startRowIndex ? Math.Max(0, startColumnIndex) : 0; c < s.ColumnCount; c++)
                {
                    var cell = s.DataArea.FindCell(s.Rows[r], s.Columns[c]);
                    if (cell == null) continue;
                    var t = cell.Text;
                    if (exactMatch ? string.Equals(t, text, cmp) : t.IndexOf(text, cmp) >= 0) { MoveActiveCell(r, c); return; }
                }
        }

        /// <summary>The visible rows of a sheet (or its PrintInfo row range) that print, one text line each.</summary>
        private List<int> PrintRows(SheetView sheet)
        {
            var info = sheet.PrintInfo;
            int first = info.PrintType == PrintType.CellRange ? info.RowStart : 0;
            int last = info.PrintType == PrintType.CellRange ? info.RowEnd : sheet.RowCount - 1;
            var rows = new List<int>();
            for (int r = first; r <= last && r < sheet.RowCount; r++) if (sheet.Rows[r].Visible) rows.Add(r);
            return rows;
        }

        private int RowsPerPage(Rectangle bounds) => Math.Max(1, bounds.Height / Font.Height);

        /// <summary>How many pages the sheet takes when drawn into bounds by OwnerPrintDraw.</summary>
        public int GetOwnerPrintPageCount(Graphics g, Rectangle bounds, int sheetIndex)
        {
            int n = PrintRows(Sheets[sheetIndex]).Count;
            return Math.Max(1, (n + RowsPerPage(bounds) - 1) / RowsPerPage(bounds));
        }

        /// <summary>Draws one page (from 1) of the sheet into bounds as a plain table.</summary>
        public void OwnerPrintDraw(Graphics g, Rectangle bounds, int sheetIndex, int page)
        {
            var sheet = Sheets[sheetIndex];
            var rows = PrintRows(sheet);
            int per = RowsPerPage(bounds);
            float y = bounds.Top;
            for (int i = (page - 1) * per; i < rows.Count && i < page * per; i++)
            {
                float x = bounds.Left;
                if (sheet.PrintInfo.ShowRowHeaders && sheet.RowHeaderVisible)
                {
                    g.DrawString(sheet.RowHeader.Cells[rows[i], 0].Text, Font, Brushes.Black, x, y);
                    x += sheet.RowHeader.Columns[0].Width;
                }
                for (int c = 0; c < sheet.ColumnCount; c++)
                {
                    if (!sheet.Columns[c].Visible) continue;
                    var cell = sheet.DataArea.FindCell(sheet.Rows[rows[i]], sheet.Columns[c]);
                    g.DrawString(cell?.Text ?? "", Font, Brushes.Black, x, y);
                    x += sheet.Columns[c].Width;
                }
                y += Font.Height;
            }
        }

        /// <summary>Prints the sheet's visible cells (or the PrintInfo row range) as a plain table.</summary>
        public void PrintSheet(SheetView sheet)
        {
            using (var doc = new System.Drawing.Printing.PrintDocument())
            {
                var info = sheet.PrintInfo;
                int row = info.PrintType == PrintType.CellRange ? info.RowStart : 0;
                int end = info.PrintType == PrintType.CellRange ? info.RowEnd : sheet.RowCount - 1;
                doc.PrintPage += (o, e) =>
                {
                    var font = Font; float y = e.MarginBounds.Top;
                    if (!string.IsNullOrEmpty(info.Header)) { e.Graphics.DrawString(info.Header, font, Brushes.Black, e.MarginBounds.Left, y); y += font.Height * 2; }
                    for (; row <= end && row < sheet.RowCount; row++)
                    {
                        if (!sheet.Rows[row].Visible) continue;
                        if (y + font.Height > e.MarginBounds.Bottom) { e.HasMorePages = true; return; }
                        float x = e.MarginBounds.Left;
                        for (int c = 0; c < sheet.ColumnCount; c++)
                        {
                            if (!sheet.Columns[c].Visible) continue;
                            var cell = sheet.DataArea.FindCell(sheet.Rows[row], sheet.Columns[c]);
                            e.Graphics.DrawString(cell?.Text ?? "", font, Brushes.Black, new RectangleF(x, y, sheet.Columns[c].Width, font.Height));
                            x += sheet.Columns[c].Width;
                        }
                        y += font.Height;
                    }
                    if (!string.IsNullOrEmpty(info.Footer)) e.Graphics.DrawString(info.Footer, font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Bottom);
                };
                doc.Print();
            }
        }

        /// <summary>Writes the active sheet as an Excel XML spreadsheet (headers first when asked for).</summary>
        public bool SaveExcel(Stream stream, FarPoint.Excel.ExcelSaveFlags flags)
        {
            var s = ActiveSheet;
            var sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\"?>\r\n<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\">\r\n");
            sb.Append("<Worksheet ss:Name=\"").Append(System.Security.SecurityElement.Escape(s.SheetName)).Append("\"><Table>\r\n");
            void AppendRow(IEnumerable<string> values)
            {
                sb.Append("<Row>");
                foreach (var v in values) sb.Append("<Cell><Data ss:Type=\"String\">").Append(System.Security.SecurityElement.Escape(v ?? "")).Append("</Data></Cell>");
                sb.Append("</Row>\r\n");
            }
            bool viewed = (flags & FarPoint.Excel.ExcelSaveFlags.SaveAsViewed) != 0;
            var columns = s.Columns.Where(c => !viewed || c.Visible).ToList();
            if ((flags & FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders) != 0 && s.ColumnHeader.Visible)
                AppendRow(columns.Select(c => c.Label));
            foreach (var r in s.Rows.Where(r => !viewed || r.Visible))
                AppendRow(columns.Select(c => s.DataArea.FindCell(r, c)?.Text));
            sb.Append("</Table></Worksheet>\r\n</Workbook>\r\n");
            var bytes = Encoding.UTF8.GetBytes(sb.ToString());
            stream.Write(bytes, 0, bytes.Length);
            return true;
        }

        public void BeginInit() { }
        public void EndInit() { foreach (var s in Sheets) s.Owner = this; }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { editor?.Dispose(); editor = null; }
            base.Dispose(disposing);
        }
    }
}

namespace FarPoint.Excel
{
    [Flags]
    public enum ExcelSaveFlags
    {
        NoFlagsSet = 0,
        SaveCustomColumnHeaders = 2,
        SaveBothCustomRowAndColumnHeaders = 3,
        SaveAsFiltered = 8,
        SaveAsViewed = 16,
        UseOOXMLFormat = 32,
    }
}
