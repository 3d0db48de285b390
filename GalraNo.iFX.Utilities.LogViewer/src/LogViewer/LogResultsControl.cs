/*
 * Shows log events from an XML element in a grid under a header strip that can collapse the panel
 * to the strip's height, raise a close event or report double-clicks. The public DisplayData
 * rebuilds the columns and creates one OutlookGridRow per "event" element. The private overload
 * then sorts the events by a named child element's text, fills those rows and adds them to the
 * grid. Clicking a sortable column header reruns that overload on the stored XML, and the sort
 * direction flips on every run. Double-clicking a row selects and centres the row with the same
 * index Tag in FullView.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using GalraNo.Core.Cryptography;
using GalraNo.Core.Logging;
using GalraNo.iFX.Utilities.LogViewer.Controls;

namespace GalraNo.iFX.Utilities.LogViewer.LogViewer
{
	public partial class LogResultsControl : UserControl
	{
		/// <summary>
		/// Height to restore when the panel expands; the Collapsed setter and OnResize keep it
		/// current.
		/// </summary>
		private Size _expandedSize = Size.Empty;

		public LogResultsControl()
		{
			InitializeComponent();

			this._expandedSize = this.Size;

			this._closeTsButton.Image = Resources.close.ToBitmap();

			this._gridControl.ColumnHeaderMouseClick += OnGridColumnHeaderMouseClick;
			this._gridControl.RowHeight = 15;
		}

		protected override void Dispose(bool disposing)
		{
			// Rows stays null until DisplayData receives non-null XML, hence the guard.
			for (int i = 0; i < (Rows == null ? 0 : Rows.Count()); ++i)
			{
				Rows[i].Dispose();
				Rows[i] = null;
			}

			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		public void ClearAll()
		{
			// Any exception from clearing the grid is swallowed, so the caller carries on.
			try
			{
				_gridControl.Clear();
			}
			catch (Exception)
			{
			}
		}

		public void DisplayData(XElement xmlData)
		{
			XmlData = xmlData;

			this.ClearAll();

			// Resetting to None means the first sort pass flips it to Descending.
			SortOrder = SortOrder.None;

			_gridControl.Columns.Add(_gridControl.PointerColumn);
			_gridControl.Columns.Add("datetime", "Date/Time");
			_gridControl.Columns.Add("level", "Level");
            _gridControl.Columns.Add("message", "Message");

			_gridControl.Columns["datetime"].FillWeight = 80;
			_gridControl.Columns["level"].FillWeight = 60;
            _gridControl.Columns["message"].FillWeight = 300;

			foreach (DataGridViewColumn column in _gridControl.Columns)
				column.SortMode = DataGridViewColumnSortMode.Programmatic;

			// Added after the SortMode loop, so this column keeps its default sort mode.
			this._gridControl.Columns.Add("_blank", string.Empty);


            if (xmlData != null)
            {
                for (int i = 0; i < (Rows == null ? 0 : Rows.Count()); ++i)
                {
                    Rows[i].Dispose();
                    Rows[i] = null;
                }
                // The private overload fills Rows[i] with the i-th sorted event, so the array
                // length must equal the event count. The same row objects are reused on every
                // re-sort.
                int count = xmlData.Elements("event").Count();
                Rows = new OutlookGridRow[count];
                for (int i = 0; i < count; ++i)
                {
                    Rows.SetValue(new OutlookGridRow(), i);
                }

                DisplayData(xmlData, "datetime");
            }
		}


		private void DisplayData(XElement xmlData, string sortColumnName)
		{
			try
			{
				Bitmap defaultIcon = new Bitmap(16, 16);

				_gridControl.Rows.Clear();
				foreach (DataGridViewColumn column in _gridControl.Columns)
				{
					column.HeaderCell.SortGlyphDirection = SortOrder.None;
				}

				// The direction flips on every call, whatever the column: the first load is
				// Descending, the next click Ascending, then Descending again.
				SortOrder = SortOrder == SortOrder.Descending ? SortOrder.Ascending : SortOrder.Descending;

				XElement[] events;

				try
				{
					// Comparison uses the element text, not parsed dates or numbers; for example,
					// "10" sorts before "9" in ascending order.
					events = SortOrder == SortOrder.Ascending
						? xmlData.Elements("event").OrderBy(e => e.Element(sortColumnName).Value).ToArray()
						: xmlData.Elements("event").OrderByDescending(e => e.Element(sortColumnName).Value).ToArray();
				}
				catch (Exception)
				{
					// An event missing the sort element throws here. The fallback re-sorts by
					// datetime, which flips SortOrder a second time. A failure on datetime itself
					// is rethrown and wrapped by the outer catch.
					if (sortColumnName == "datetime")
						throw;
					DisplayData(xmlData, "datetime");
					return;
				}

				for (int i = 0; i < events.Count(); ++i)
				{
					string date = events[i].Element("datetime").Value;
					// The level text must name a LogLevel member, or Enum.Parse throws and the
					// whole display fails.
					LogLevel level = (LogLevel)Enum.Parse(typeof(LogLevel), events[i].Element("level").Value);

					bool encrypted = false;
					// A missing or unparsable "encrypted" element leaves the flag false.
					if (events[i].Element("encrypted") != null)
					{
						bool.TryParse(events[i].Element("encrypted").Value, out encrypted);
					}

					string message = string.Empty;
					// If decryption throws, the stored text is shown as is.
					try
					{
						if (encrypted)
							message = NGEncrypt.DecryptAES(events[i].Element("message").Value,
														 NGEncrypt.sNG_PASSWORD_KEY);
						else
							message = events[i].Element("message").Value;
					}
					catch
					{
						message = events[i].Element("message").Value;
					}

					OutlookGridRow row = Rows[i];

					row.CreateCells(_gridControl, defaultIcon, date, level, message);
					// Holds the event's "index" value, or -1 if it has none; OnGridDoubleClick
					// matches rows on it.
					row.Tag = events[i].Element("index") == null ? -1 : Convert.ToInt32(events[i].Element("index").Value);
				}

                Utilities.ShowWaitMessage("Loading file. Please Wait...", true);
				this._gridControl.Rows.AddRange(Rows.ToArray());
				this._gridControl.Columns[sortColumnName].HeaderCell.SortGlyphDirection = SortOrder;

                Utilities.CloseWaitMessage();
			}
			catch (Exception ex)
			{
				throw new Exception("Failed to display data", ex);
			}
		}

		private void OnControlLoad(object sender, EventArgs e)
		{
			// Replaces the size captured in the constructor with the size at load time.
			_expandedSize = this.Size;
		}

		private void OnClosedClicked(object sender, EventArgs e)
		{
			if (CloseEvent != null)
			{
				CloseEvent(this, EventArgs.Empty);
			}
		}

		private void OnCollapseClicked(object sender, EventArgs e)
		{
			Collapsed = !Collapsed;
		}

		private void OnToolStripDoubleClicked(object sender, EventArgs e)
		{
			if (ToolStripDoubleClicked != null)
			{
				ToolStripDoubleClicked(this, EventArgs.Empty);
			}
		}

		private void OnResize(object sender, EventArgs e)
		{
			// Only expanded sizes are stored, so the collapsed height never becomes the height to
			// restore.
			if (!Collapsed)
			{
				_expandedSize = this.Size;
			}
		}

		private void OnGridColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
		{
			// Otherwise the column Name is used as the sort element, so it must match a child
			// element of each event.
			if (_gridControl.Columns[e.ColumnIndex].SortMode == DataGridViewColumnSortMode.NotSortable ||
				string.IsNullOrEmpty(_gridControl.Columns[e.ColumnIndex].Name))
				return;

            DisplayData(this.XmlData, _gridControl.Columns[e.ColumnIndex].Name);
		}

		public void OnGridDoubleClick(object sender, EventArgs e)
		{
			if (FullView == null || this.Grid.SelectedRows.Count == 0)
				return;

			// This Tag is the event index stored by DisplayData.
			int index = Convert.ToInt32(this.Grid.SelectedRows[0].Tag);

			// Every row in FullView must carry an int Tag. If two rows share an index,
			// the first one is used.
			DataGridViewRow row = FullView.Grid.Rows.Cast<DataGridViewRow>().FirstOrDefault(r => (int)r.Tag == index);

			if (row == null)
				return;

			FullView.Grid.CurrentCell = row.Cells[0];
			row.Selected = true;

			// Centres the row. For example, row 50 with 20 rows visible gives 40 as the first
			// shown row; row 3 gives -7, which is clamped to 0.
			int position = row.Index - (FullView.Grid.DisplayedRowCount(false) / 2);
			FullView.Grid.FirstDisplayedScrollingRowIndex = (position < 0 ? 0 : position);

			FullView.Grid.Focus();
		}


		public delegate void CloseEventHandler(object sender, EventArgs e);

		public delegate void CollapseEventHandler(object sender, bool collapsed);

		public delegate void ToolStripDoubleClickedEventHandler(object sender, EventArgs e);

		public event CloseEventHandler CloseEvent;

		public event CollapseEventHandler CollapseClicked;

		public event ToolStripDoubleClickedEventHandler ToolStripDoubleClicked;

		public bool Collapsed
		{
			get
			{
				// Collapsed is derived from the height rather than stored: any height equal to the
				// header strip's reads as collapsed.
				return this.Height == headerToolStrip2.Size.Height;
			}
			set
			{
				if (value)
				{
					// Saves the size before shrinking. Expanding restores only the saved height
					// and keeps the current width.
					_expandedSize = this.Size;
					this.Size = new Size(this.Width, headerToolStrip2.Size.Height);
					this._gridControl.Visible = false;

					this._toggleTsButton.Image = Resources.expand_panel.ToBitmap();
					if (CollapseClicked != null) CollapseClicked(this, true);
				}
				else
				{
					this.Size = new Size(this.Width, _expandedSize.Height);
					this._gridControl.Visible = true;

					this._toggleTsButton.Image = Resources.colapse_panel;
					if (CollapseClicked != null) CollapseClicked(this, false);
				}
			}
		}

		public string Title
		{
			get
			{
				return this._titleTsLabel.Text;
			}
			set
			{
				this._titleTsLabel.Text = value;
			}
		}

		public bool ShowCloseButton
		{
			get
			{
				return this._closeTsButton.Visible;
			}
			set
			{
				this._closeTsButton.Visible = value;
			}
		}

		public bool ShowCollapseButton
		{
			get
			{
				return this._toggleTsButton.Visible;
			}
			set
			{
				this._toggleTsButton.Visible = value;
			}
		}

		/// <summary>
		/// A single direction is shared by all columns.
		/// </summary>
		private SortOrder SortOrder { get; set; }

		private XElement XmlData { get; set; }

		public HeaderToolStrip ToolStrip
		{
			get
			{
				return this.headerToolStrip2;
			}
		}

		public GridControl Grid
		{
			get
			{
				return this._gridControl;
			}
		}

		private OutlookGridRow[] Rows { get; set; }

		/// <summary>
		/// The control whose grid OnGridDoubleClick navigates; while it is null, double-clicks do
		/// nothing.
		/// </summary>
		public LogResultsControl FullView { get; set; }
	}
}
