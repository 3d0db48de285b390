/*
 * Configures a data grid subclass once, in its constructor, with fixed styles, row and column
 * behaviour, group icons and an empty data binding. Afterwards it keeps column minimum widths in
 * line as columns are added. Setup clears existing groups, rows and columns before styling. Clear
 * repeats the column and row clearing, followed by the same empty binding. A pointer image column
 * and a blank bitmap are created here but are only handed out through properties; the remaining
 * properties just store values.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using GalraNo.Controls.Grids;

namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// Summary description for GridControl.
	/// </summary>
	class GridControl : OutlookGrid
	{
		/// <summary>
		/// Built during setup but not added to Columns in this class. Its 17-pixel width is fixed,
		/// because resizing is turned off.
		/// </summary>
		private DataGridViewImageColumn _pointerColumn;
		private bool _bGroupAndSortBySameColumn = false;
		/// <summary>
		/// The default of 4 is returned until the property is set; this class never reads the value
		/// itself.
		/// </summary>
		private int _iLastSortedColummn = 4;
		private Bitmap _blankImage = new Bitmap(16,16);
		//#33789
		private int _rowHeight = 17;
		/// <summary>
		/// Applied by OnColumnAdded, so a change affects only columns added afterwards.
		/// </summary>
		private int _minColumnWidth = 25;
        public GridControl()
		{
			SetupMedicationGridView();
		}
		/// <summary>
		/// Repaints the whole control after every scroll, rather than only the strip the scroll
		/// exposes.
		/// </summary>
		protected override void OnScroll(ScrollEventArgs e)
		{
			base.OnScroll(e);
			Invalidate();
		}
		private void SetupMedicationGridView()
		{
			try
			{
				this.ClearGroups();
				this.ClearRows();
				this.Columns.Clear();
				this.Rows.Clear();
				this.GroupTemplate = null;

				DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
				dataGridViewCellStyle1.BackColor = SystemColors.Window;
				dataGridViewCellStyle1.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0)));
				dataGridViewCellStyle1.ForeColor = SystemColors.ControlText;
				dataGridViewCellStyle1.SelectionBackColor = Color.FromArgb(179, 200, 232);
				dataGridViewCellStyle1.SelectionForeColor = SystemColors.WindowText;
				dataGridViewCellStyle1.WrapMode = DataGridViewTriState.True;
				dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.TopLeft;
				dataGridViewCellStyle1.NullValue = String.Empty;
				this.DefaultCellStyle = dataGridViewCellStyle1;

				DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
				dataGridViewCellStyle2.BackColor = Color.FromArgb(241, 245, 250);
				dataGridViewCellStyle2.WrapMode = DataGridViewTriState.True;
				dataGridViewCellStyle2.NullValue = String.Empty;
				this.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;

				DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
				dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
				dataGridViewCellStyle3.BackColor = SystemColors.Desktop;
				dataGridViewCellStyle3.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0)));
				dataGridViewCellStyle3.ForeColor = SystemColors.WindowText;
				dataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight;
				dataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText;
				this.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;

				DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
				dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleCenter;
				dataGridViewCellStyle4.Padding = new Padding(0);
				dataGridViewCellStyle4.SelectionBackColor = SystemColors.Window;
				dataGridViewCellStyle4.SelectionForeColor = SystemColors.ControlText;
				
				DataGridViewCellStyle dataGridViewCellStyle5 = new DataGridViewCellStyle();
				dataGridViewCellStyle5.BackColor = Color.FromArgb(241, 245, 250);
				dataGridViewCellStyle5.ForeColor = SystemColors.ControlText;

				this.GridColor = SystemColors.Control;
				// RowHeight is read only here, so changing it later does not update the row
				// template. AllCells row autosizing can still make rows taller than this.
				this.RowTemplate.Height = this.RowHeight;
				this.BackgroundColor = SystemColors.Window;
				this.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
				this.RowHeadersVisible = false;
				this.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
				this.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
				this.AllowUserToAddRows = false;
				this.AllowUserToDeleteRows = false;
				this.AllowUserToResizeRows = false;
				this.AllowUserToOrderColumns = true;
				this.AllowUserToResizeColumns = true;
				this.EditMode = DataGridViewEditMode.EditProgrammatically;
				this.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0)));
				this.Name = "_logGridControl";
				this.MultiSelect = false;
  
				// Columns and rows size to their content. Because wrapping is on in the default
				// style, long cell text makes rows taller instead of being cut off.
				this.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
				this.RowTemplate.Resizable = DataGridViewTriState.False;
				this.AllowUserToResizeRows = false;
				AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;

				this.CollapseIcon = GalraNo.EMR.PatientEducation.Properties.Resources.expand.ToBitmap();
				this.ExpandIcon = GalraNo.EMR.PatientEducation.Properties.Resources.colapse.ToBitmap();
				
				// The flag still has its default of false at this point, so sorting within groups
				// is switched on. Setting GroupAndSortBySameColumn later does not change
				// SortWithinGroup in this class.
				this.SortWithinGroup = !this._bGroupAndSortBySameColumn;
				this.SortedColumnCellStyle = dataGridViewCellStyle5;

				this.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False;
				//#33789 outlook grid fails if no rows exists
				this.BindData(null,null);
				// Width and MinimumWidth are both 17 and resizing is off, so the column stays at
				// icon width. It has no header text and can't be sorted.
				this._pointerColumn = new DataGridViewImageColumn();
				this._pointerColumn.HeaderText = "";
				this._pointerColumn.Name = "_pointerColumn";
				this._pointerColumn.ReadOnly = true;
				this._pointerColumn.Resizable = DataGridViewTriState.False;
				this._pointerColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
				this._pointerColumn.Width = 17;
				this._pointerColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader;
				_pointerColumn.MinimumWidth = 17;
				// Subscribed after the setup binding, so only columns added later get the width
				// rules.
				this.ColumnAdded += new DataGridViewColumnEventHandler(this.OnColumnAdded);
			}
			catch (Exception e)
			{
				// Any setup failure surfaces as a single exception with this message, with the
				// original kept as the inner exception.
				throw new Exception("Failed to setup report result grid view", e);
			}
		}
		
		//#33789
		void OnColumnAdded(object sender, DataGridViewColumnEventArgs e)
		{
			// Errors while adjusting a column are ignored, and the column is left as it was added.
			try
			{
				// Columns named _blank get a fixed width of MinColumnWidth and no sorting.
				if (e.Column.Name == "_blank")
				{
					e.Column.Width = this.MinColumnWidth;
					e.Column.SortMode = DataGridViewColumnSortMode.NotSortable;
				}	
				else if (e.Column.MinimumWidth == 5)
				{
					// 5 is the standard default minimum width of a grid column. Only columns whose
					// minimum was never set explicitly are raised to MinColumnWidth, which is 25
					// unless changed.
					e.Column.MinimumWidth = this.MinColumnWidth;
				}
			}
			catch (Exception)
			{
			}
		}
		/// <summary>
		/// Empties columns and rows and rebinds empty data, but unlike setup it leaves groups and
		/// styles in place. Any error is ignored.
		/// </summary>
		public void Clear()
		{
			try
			{
				this.Columns.Clear();
				this.Rows.Clear();
				//#33789 outlook grid fails if no rows exists
				this.BindData(null,null);
			}
			catch (Exception)
			{
			}
		}
		/// <summary>
		/// A plain stored flag; this class reads it only during construction.
		/// </summary>
		public bool GroupAndSortBySameColumn
		{
			get
			{
				return this._bGroupAndSortBySameColumn;
			}
			set
			{
				this._bGroupAndSortBySameColumn = value;
			}
		}
		public int LastSortedColummn
		{
			get
			{
				return this._iLastSortedColummn;
			}
			set
			{
				this._iLastSortedColummn = value;
			}
		}
		public DataGridViewImageColumn PointerColumn
		{
			get
			{
				return this._pointerColumn;
			}
		}
		/// <summary>
		/// A 16 by 16 bitmap created with the control and never drawn on here. The same instance is
		/// returned every time.
		/// </summary>
		public Bitmap BlankImage
		{
			get
			{
				return this._blankImage;
			}
		}
		//#33789
		public int RowHeight
		{
			get
			{
				return this._rowHeight;
			}
			set
			{
				this._rowHeight = value;
			}
		}
		//#33789
		public int MinColumnWidth
		{
			get
			{
				return this._minColumnWidth;
			}
			set
			{
				this._minColumnWidth = value;
			}
		}
	}
}
