using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// One row of an NG_OLDataGridView: an image, a title with up to three lines of description, a date, and the
    /// values of any columns the caller adds (AdditionalColumns, in column order after the grid's own three).
    /// </summary>
    public class NG_OLDataGridViewData
    {
        public NG_OLDataGridViewData()
        {
            Title = Description = Description2 = Description3 = ImageText = EntityName = string.Empty;
            ImageTextColor = Color.Black;
            ImageTextSize = 9F;
        }

        public Image Image { get; set; }
        public string ImageText { get; set; }
        public Color ImageTextColor { get; set; }
        public float ImageTextSize { get; set; }
        public int ImageSortOrder { get; set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public string Description2 { get; set; }
        public string Description3 { get; set; }
        public DateTime DateTime { get; set; }
        public string EntityName { get; set; }
        public object[] AdditionalColumns { get; set; }
        public DataGridViewCellStyle DefaultCellStyle { get; set; }
        public Control EditControl { get; set; }
        public int EditControlHeight { get; set; }
        public object Tag { get; set; }
    }

    /// <summary>
    /// A list grid whose rows show an image and a title followed by its description lines (the EHR alert and
    /// history lists). Data sets the rows; Items are the rows shown; SelectedItemChangedEvent tells the current row.
    /// </summary>
    public class NG_OLDataGridView : UserControl
    {
        public delegate void SelectedItemChangedEventHandler(object sender, NG_OLDataGridViewData item);
        public delegate void ItemDoubleClickedEventHandler(object sender, NG_OLDataGridViewData item);

        public event SelectedItemChangedEventHandler SelectedItemChangedEvent;
        public event ItemDoubleClickedEventHandler ItemDoubleClickedEvent;

        private const int C_BASE_COLUMNS = 3;
        private readonly DataGridView m_grid = new DataGridView();
        private readonly BindingSource m_binding = new BindingSource();
        private readonly List<NG_OLDataGridViewData> m_items = new List<NG_OLDataGridViewData>();
        private readonly DataGridViewTextBoxColumn m_titleColumn, m_dateColumn;
        private int m_textLines = 1;
        private bool m_alternate;
        private Color m_alternateColor = SystemColors.Window;

        public NG_OLDataGridView()
        {
            m_grid.Dock = DockStyle.Fill;
            m_grid.AutoGenerateColumns = false;
            m_grid.AllowUserToAddRows = false;
            m_grid.AllowUserToDeleteRows = false;
            m_grid.ReadOnly = true;
            m_grid.RowHeadersVisible = false;
            m_grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            m_grid.BackgroundColor = SystemColors.Window;
            m_grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            m_grid.Columns.Add(new DataGridViewImageColumn { Name = "_Image", HeaderText = string.Empty, DataPropertyName = "Image", Width = 35 });
            m_titleColumn = new DataGridViewTextBoxColumn { Name = "_Title", HeaderText = "Title", DataPropertyName = "Title", AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill };
            m_dateColumn = new DataGridViewTextBoxColumn { Name = "_DateTime", HeaderText = "DateTime", DataPropertyName = "DateTime", Width = 120 };
            m_grid.Columns.Add(m_titleColumn);
            m_grid.Columns.Add(m_dateColumn);
            m_grid.DataSource = m_binding;
            m_grid.CellFormatting += Grid_CellFormatting;
            m_grid.SelectionChanged += Grid_SelectionChanged;
            m_grid.CellDoubleClick += Grid_CellDoubleClick;
            Controls.Add(m_grid);
        }

        /// <summary>The inner grid (columns, selection, refresh).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DataGridView DataGridView { get { return m_grid; } }

        /// <summary>The binding the rows are shown through (MoveNext moves the current row).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public BindingSource BindingData { get { return m_binding; } }

        /// <summary>The rows (null clears them).</summary>
        public NG_OLDataGridViewData[] Data
        {
            get { return m_items.ToArray(); }
            set
            {
                m_items.Clear();
                if (value != null)
                    m_items.AddRange(value);
                Rebind();
            }
        }

        /// <summary>The rows shown.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public List<NG_OLDataGridViewData> Items { get { return m_items; } }

        /// <summary>The rows selected, in row order.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public List<NG_OLDataGridViewData> SelectedItems
        {
            get
            {
                List<NG_OLDataGridViewData> list = new List<NG_OLDataGridViewData>();
                foreach (DataGridViewRow row in m_grid.Rows)
                    if (row.Selected && row.Index < m_items.Count)
                        list.Add(m_items[row.Index]);
                return list;
            }
        }

        /// <summary>Selects the row of that index (and makes it current).</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int SelectRow
        {
            get { return m_grid.SelectedRows.Count > 0 ? m_grid.SelectedRows[0].Index : -1; }
            set
            {
                if (value < 0 || value >= m_grid.Rows.Count)
                    return;
                m_grid.ClearSelection();
                m_grid.Rows[value].Selected = true;
                if (m_grid.Columns.Count > 1 && m_grid.Columns[1].Visible)
                    m_grid.CurrentCell = m_grid.Rows[value].Cells[1];
            }
        }

        public string TitleColumnHeaderText { get { return m_titleColumn.HeaderText; } set { m_titleColumn.HeaderText = value; } }
        public string DateColumnHeaderText { get { return m_dateColumn.HeaderText; } set { m_dateColumn.HeaderText = value; } }
        public bool DateColumnVisible { get { return m_dateColumn.Visible; } set { m_dateColumn.Visible = value; } }

        /// <summary>The lines of text a row shows (its height).</summary>
        public int TextLinesInRow
        {
            get { return m_textLines; }
            set { m_textLines = Math.Max(1, value); m_grid.RowTemplate.Height = m_textLines * Font.Height + 4; Rebind(); }
        }

        public Color MultiLineFontColor { get { return m_grid.DefaultCellStyle.ForeColor; } set { m_grid.DefaultCellStyle.ForeColor = value; } }
        public bool DisplayAlternatingRowColors { get { return m_alternate; } set { m_alternate = value; ApplyAlternating(); } }
        public Color AlternatingRowColor { get { return m_alternateColor; } set { m_alternateColor = value; ApplyAlternating(); } }

        /// <summary>The image drawn beside the current row (none when null).</summary>
        public Image PointerIcon { get; set; }

        public new BorderStyle BorderStyle { get { return base.BorderStyle; } set { base.BorderStyle = value; } }

        private void ApplyAlternating()
        {
            m_grid.AlternatingRowsDefaultCellStyle.BackColor = m_alternate ? m_alternateColor : m_grid.DefaultCellStyle.BackColor;
        }

        private void Rebind()
        {
            m_binding.DataSource = null;
            m_binding.DataSource = m_items;
            for (int i = 0; i < m_grid.Rows.Count && i < m_items.Count; i++)
            {
                m_grid.Rows[i].Height = m_textLines * Font.Height + 4;
                if (m_items[i].DefaultCellStyle != null)
                    m_grid.Rows[i].DefaultCellStyle = m_items[i].DefaultCellStyle;
            }
        }

        private void Grid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.RowIndex >= m_items.Count)
                return;
            NG_OLDataGridViewData item = m_items[e.RowIndex];
            if (e.ColumnIndex == m_titleColumn.Index)
            {
                List<string> lines = new List<string>();
                foreach (string s in new[] { item.Title, item.Description, item.Description2, item.Description3 })
                    if (!string.IsNullOrEmpty(s))
                        lines.Add(s);
                e.Value = string.Join(Environment.NewLine, lines.ToArray());
                e.FormattingApplied = true;
            }
            else if (e.ColumnIndex >= C_BASE_COLUMNS && item.AdditionalColumns != null && e.ColumnIndex - C_BASE_COLUMNS < item.AdditionalColumns.Length)
            {
                e.Value = item.AdditionalColumns[e.ColumnIndex - C_BASE_COLUMNS];
                e.FormattingApplied = true;
            }
        }

        private void Grid_SelectionChanged(object sender, EventArgs e)
        {
            SelectedItemChangedEventHandler handler = SelectedItemChangedEvent;
            if (handler == null || m_grid.SelectedRows.Count == 0)
                return;
            int index = m_grid.SelectedRows[0].Index;
            if (index < m_items.Count)
                handler(this, m_items[index]);
        }

        private void Grid_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            ItemDoubleClickedEventHandler handler = ItemDoubleClickedEvent;
            if (handler != null && e.RowIndex >= 0 && e.RowIndex < m_items.Count)
                handler(this, m_items[e.RowIndex]);
        }
    }
}
