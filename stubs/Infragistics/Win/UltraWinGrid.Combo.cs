// Stand-in for Infragistics' grid combo (Infragistics.Win.UltraWinGrid.UltraCombo) and its drop-down
// form (Infragistics.Win.DropDownManager): an edit box over the rows of bound data, whose text and
// value follow the selected row (the DisplayMember and ValueMember columns), with a drop-down list of
// the rows that picks one on a click, and arrow keys that move through the rows.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Win.DropDownManager
{
    /// <summary>The borderless form a drop-down list is shown in.</summary>
    public class DropDownForm : Form
    {
        public DropDownForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            TopMost = true;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraComboUIElement : ControlUIElementBase
    {
        internal UltraComboUIElement(UltraCombo combo) : base(combo) { }
    }

    public class EditorWithComboUIElement : UIElement
    {
        internal EditorWithComboUIElement(UIElement parent) : base(parent) { }
        protected override void DrawBorders(ref UIElementDrawParams p)
        {
            ControlPaint.DrawBorder(p.Graphics, Rect, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }
    }

    /// <summary>The list shown in the drop-down: the combo's rows as a grid's row elements.</summary>
    internal sealed class ComboListControl : UltraControlBase
    {
        private readonly UltraCombo combo;
        internal ComboListControl(UltraCombo combo) { this.combo = combo; CreationFilter = combo.CreationFilter; DrawFilter = combo.DrawFilter; }

        protected override ControlUIElementBase CreateRootElement() => new UltraGridUIElement(this, combo);
        protected override void CreateChildElements(UIElement parent)
        {
            if (parent is UltraGridUIElement) GridElements.AddRows(combo, parent, combo.TopIndex);
        }

        private UltraGridRow RowAt(Point pt) => UIElement.ElementFromPoint(pt)?.GetContext(typeof(UltraGridRow)) as UltraGridRow
                                              ?? (UIElement.ElementFromPoint(pt)?.GetContext(typeof(UltraGridCell)) as UltraGridCell)?.Row;

        protected override void OnMouseMove(MouseEventArgs e)
        {
            var hot = RowAt(e.Location);
            if (hot != combo.HotRow) { combo.HotRow = hot; Invalidate(); }
            base.OnMouseMove(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            var row = RowAt(e.Location);
            if (row != null && row.Activation != Activation.Disabled) combo.PickFromList(row, e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            combo.TopIndex = Math.Max(0, Math.Min(combo.Rows.Count - 1, combo.TopIndex - Math.Sign(e.Delta) * 3));
            Invalidate();
        }
    }

    /// <summary>
    /// A combo over the rows of its data source. Its text is the DisplayMember value of the selected row
    /// and its Value the ValueMember value; setting Text or Value selects the row that holds it.
    /// </summary>
    public class UltraCombo : UltraGridBase
    {
        private readonly TextBox textbox = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.None };
        private UltraGridRow selectedRow;
        private object value;
        private bool syncing;
        private Infragistics.Win.DropDownManager.DropDownForm dropDown;
        private ComboListControl list;
        private UltraComboStyle dropDownStyle = UltraComboStyle.DropDown;
        private const int ButtonWidth = 17;

        public UltraCombo()
        {
            SetStyle(ControlStyles.Selectable, true);
            TabStop = true;
            Controls.Add(textbox);
            textbox.TextChanged += (s, e) => { if (!syncing) MatchTypedText(); OnTextChanged(e); };
            textbox.KeyDown += (s, e) => OnKeyDown(e);
            textbox.KeyPress += (s, e) => OnKeyPress(e);
            textbox.KeyUp += (s, e) => OnKeyUp(e);
            LayoutTextbox();
        }

        public event RowSelectedEventHandler RowSelected;
        public event CancelEventHandler BeforeDropDown;
        public event EventHandler AfterDropDown;
        public event EventHandler AfterCloseUp;
        public event EventHandler ValueChanged;

        public TextBox Textbox => textbox;

        public CheckedListSettings CheckedListSettings { get; } = new CheckedListSettings();
        public string NullText { get; set; }
        public System.Drawing.Size PreferredDropDownSize { get; set; }
        public Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }

        /// <summary>The rows whose CheckedListSettings.CheckStateMember cell holds true (none while no member is named).</summary>
        public List<UltraGridRow> CheckedRows
        {
            get
            {
                string member = CheckedListSettings.CheckStateMember;
                var result = new List<UltraGridRow>();
                if (string.IsNullOrEmpty(member) || DisplayLayout.Bands.Count == 0 || !DisplayLayout.Bands[0].Columns.Exists(member))
                    return result;
                foreach (UltraGridRow row in Rows)
                {
                    object v = row.GetCellValue(member);
                    if (v is bool b && b) result.Add(row);
                    else if (v is System.Windows.Forms.CheckState cs && cs == System.Windows.Forms.CheckState.Checked) result.Add(row);
                }
                return result;
            }
        }

        /// <summary>Binds the combo to a data source and member at once.</summary>
        public void SetDataBinding(object dataSource, string dataMember)
        {
            DataMember = dataMember;
            DataSource = dataSource;
        }
        public string DisplayMember { get; set; } = "";
        public string ValueMember { get; set; } = "";
        public int DropDownWidth { get; set; }
        public int MaxDropDownItems { get; set; } = 8;
        public bool IsDroppedDown { get; private set; }
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public EditAreaDisplayStyle EditAreaDisplayStyle { get; set; }
        public new Size Padding { get; set; }
        public bool ReadOnly { get => textbox.ReadOnly; set => textbox.ReadOnly = value; }
        public int MaxLength { get => textbox.MaxLength; set => textbox.MaxLength = value; }
        public CharacterCasing CharacterCasing { get => textbox.CharacterCasing; set => textbox.CharacterCasing = value; }
        public UltraComboStyle DropDownStyle { get => dropDownStyle; set { dropDownStyle = value; textbox.ReadOnly = value == UltraComboStyle.DropDownList; } }

        public override string Text
        {
            get => textbox.Text;
            set
            {
                value = value ?? "";
                var row = FindRow(value, DisplayColumn);
                if (row != selectedRow) Select(row, false);
                this.value = row != null ? CellValue(row, ValueColumn) : value;
                SetText(value);
            }
        }

        public object Value
        {
            get => value;
            set
            {
                var row = FindRow(value, ValueColumn);
                if (row != null) { SelectedRow = row; return; }
                if (selectedRow != null) Select(null, false);
                this.value = value;
                SetText(value == null || value is DBNull ? "" : Convert.ToString(value));
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>The row the combo stands on; choosing one sets Text and Value from it and raises RowSelected.</summary>
        public UltraGridRow SelectedRow
        {
            get { if (selectedRow != null) Rows.Ensure(); return selectedRow; }
            set
            {
                if (value == selectedRow) return;
                Select(value, true);
            }
        }

        public UltraGridRow ActiveRow { get => SelectedRow; set => SelectedRow = value; }

        private void Select(UltraGridRow row, bool updateText)
        {
            selectedRow = row;
            if (updateText)
            {
                value = row == null ? null : CellValue(row, ValueColumn);
                SetText(row == null ? "" : CellText(row, DisplayColumn));
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
            Invalidate();
            list?.Invalidate();
            if (EventManager.AllEventsEnabled) RowSelected?.Invoke(this, new RowSelectedEventArgs(row));
        }

        private void SetText(string text)
        {
            if (textbox.Text == text) return;
            syncing = true;
            try { textbox.Text = text; } finally { syncing = false; }
        }

        private string DisplayColumn => !string.IsNullOrEmpty(DisplayMember) ? DisplayMember : ValueMember;
        private string ValueColumn => !string.IsNullOrEmpty(ValueMember) ? ValueMember : DisplayMember;

        private static UltraGridColumn Column(UltraGridRow row, string key)
        {
            var cols = row.Band.Columns;
            if (!string.IsNullOrEmpty(key) && cols.Exists(key)) return cols[key];
            return cols.Count > 0 ? cols[0] : null;
        }
        private static object CellValue(UltraGridRow row, string key) { var c = Column(row, key); return c == null ? null : row.Cells[c].Value; }
        private static string CellText(UltraGridRow row, string key) { var c = Column(row, key); return c == null ? "" : row.Cells[c].Text; }

        /// <summary>The first row whose given column holds the value (text compared without case).</summary>
        private UltraGridRow FindRow(object v, string key)
        {
            if (v == null || v is DBNull || Rows == null) return null;
            foreach (UltraGridRow row in Rows)
            {
                var cv = CellValue(row, key);
                if (Equals(cv, v) || (v is string s && string.Equals(Convert.ToString(cv), s, StringComparison.CurrentCultureIgnoreCase) && s.Length > 0))
                    return row;
            }
            return null;
        }

        /// <summary>Typed text that names a row selects it; other text leaves the combo on no row.</summary>
        private void MatchTypedText()
        {
            var row = FindRow(textbox.Text, DisplayColumn);
            if (row != selectedRow) Select(row, false);
            value = row != null ? CellValue(row, ValueColumn) : textbox.Text;
        }

        internal override bool IsRowSelected(UltraGridRow row, bool flag) => row == selectedRow;

        internal override bool SetRowSelected(UltraGridRow row, bool value)
        {
            if (value) SelectedRow = row;
            else if (row == selectedRow) SelectedRow = null;
            return false;
        }

        internal override void ActivateRow(UltraGridRow row) { SelectedRow = row; }

        internal override void RowRemoved(UltraGridRow row)
        {
            base.RowRemoved(row);
            if (row == selectedRow) selectedRow = null;
        }

        public void ToggleDropdown()
        {
            if (IsDroppedDown) CloseUp(); else DropDown();
        }

        /// <summary>Opens the list below the combo, unless BeforeDropDown cancels it.</summary>
        private void DropDown()
        {
            if (!Enabled || IsDroppedDown) return;
            var e = new CancelEventArgs();
            if (EventManager.AllEventsEnabled) BeforeDropDown?.Invoke(this, e);
            if (e.Cancel) return;
            if (dropDown == null)
            {
                dropDown = new Infragistics.Win.DropDownManager.DropDownForm();
                list = new ComboListControl(this) { Dock = DockStyle.Fill, Font = Font };
                dropDown.Controls.Add(list);
                dropDown.Deactivate += (s, a) => { if (IsDroppedDown) CloseUp(); };
            }
            int h = GridElements.RowHeight(this);
            bool headers = DisplayLayout.Bands.Count > 0 && DisplayLayout.Bands[0].ColHeadersVisible;
            int rows = Math.Max(1, Math.Min(Rows.Count, MaxDropDownItems)) + (headers ? 1 : 0);
            int width = DropDownWidth > 0 ? DropDownWidth : Width;
            TopIndex = selectedRow == null ? 0 : Math.Max(0, selectedRow.Index - MaxDropDownItems + 1);
            dropDown.Bounds = new Rectangle(PointToScreen(new Point(0, Height)), new Size(width, rows * h + 2));
            IsDroppedDown = true;
            dropDown.Show(FindForm());
            if (EventManager.AllEventsEnabled) AfterDropDown?.Invoke(this, EventArgs.Empty);
        }

        private void CloseUp()
        {
            if (!IsDroppedDown) return;
            IsDroppedDown = false;
            dropDown?.Hide();
            HotRow = null;
            if (EventManager.AllEventsEnabled) AfterCloseUp?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>A click on a row of the list: raised as the combo's MouseDown, then the row is chosen and the list closes.</summary>
        internal void PickFromList(UltraGridRow row, MouseEventArgs e)
        {
            base.OnMouseDown(e);
            SelectedRow = row;
            if (IsDroppedDown) CloseUp();
        }

        protected override ControlUIElementBase CreateRootElement() => new UltraComboUIElement(this);

        protected override void CreateChildElements(UIElement parent)
        {
            if (parent is UltraComboUIElement)
            {
                var editor = parent.AddChild(new EditorWithComboUIElement(parent) { Rect = parent.Rect });
                editor.AddChild(new EditorWithComboDropDownButtonUIElement(editor) { Rect = ButtonRect, Pushed = IsDroppedDown });
                editor.AddChild(new TextUIElement(editor, textbox.Text) { Rect = textbox.Bounds, HAlign = HAlign.Left });
            }
        }

        private Rectangle ButtonRect => new Rectangle(Math.Max(0, ClientSize.Width - ButtonWidth - 1), 1, ButtonWidth, Math.Max(0, ClientSize.Height - 2));

        private void LayoutTextbox()
        {
            int h = textbox.PreferredHeight;
            textbox.SetBounds(3, Math.Max(1, (ClientSize.Height - h) / 2), Math.Max(0, ClientSize.Width - ButtonWidth - 5), Math.Min(h, Math.Max(1, ClientSize.Height - 2)));
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); LayoutTextbox(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); textbox.Font = Font; LayoutTextbox(); }
        protected override void OnEnabledChanged(EventArgs e) { base.OnEnabledChanged(e); if (!Enabled) CloseUp(); }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left && (ButtonRect.Contains(e.Location) || !textbox.Enabled || DropDownStyle == UltraComboStyle.DropDownList))
                ToggleDropdown();
        }

        /// <summary>Keys the combo's handlers leave: Up and Down move to the previous or next row, F4 and Alt+Down open or close the list, Enter and Escape close it.</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            if (e.KeyCode == Keys.F4 || (e.Alt && (e.KeyCode == Keys.Down || e.KeyCode == Keys.Up))) { ToggleDropdown(); e.Handled = true; return; }
            if ((e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape) && IsDroppedDown) { CloseUp(); e.Handled = true; return; }
            if (e.KeyCode != Keys.Down && e.KeyCode != Keys.Up) return;
            int count = Rows.Count;
            if (count == 0) return;
            int i = selectedRow == null ? -1 : selectedRow.Index;
            int next = e.KeyCode == Keys.Down ? Math.Min(count - 1, i + 1) : Math.Max(0, i - 1);
            SelectedRow = Rows[next];
            e.Handled = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { dropDown?.Dispose(); dropDown = null; }
            base.Dispose(disposing);
        }
    }
}
