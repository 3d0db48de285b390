/*
 * Edits a weekly schedule through a main grid and a read-only summary grid; the main grid has one
 * row per hour or half-hour slot and one column per weekday, and the summary lists each day's
 * operating blocks. The seven HoursOfOperation objects in m_HoursOfOperation are the model.
 * ObjectToMainGrid paints cells from them, storing 1 or 0 in each cell's Tag, and
 * ObjectToSummaryGrid lists their blocks as text. On mouse-up the selected cells flip state,
 * MainGridToObject rebuilds each day by parsing the marked slots, the summary is redrawn and
 * DataChanged fires. Rows are built once in OnLoad, so StartAt and ShowHalfHours must be set
 * first.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Text;
using System.Collections.Generic;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Summary description for ocx_HoursOfOperation.
	/// </summary>
	internal class ocxHoursOfOperation : ocxUserControlBase
	{
		/// <summary>
		/// Indices of the two label columns in m_Grid, matching the order in which
		/// InitializeComponent adds columns; the seven day columns follow at indices 2 to 8.
		/// </summary>
		private const int GRID_COL_HOUR = 0;
		private const int GRID_COL_MINUTE = 1;

		/// <summary>
		/// The AM, PM and closed texts are filled only by LoadResStrings and are read by
		/// InitializeGrid and the summary routines.
		/// </summary>
		private string m_AM;
		private string m_Closed;
		private Color m_OperatingColor;
		private string m_PM;
		private Color m_NotOperatingColor;
		/// <summary>
		/// Chooses 48 half-hour rows instead of 24 hourly rows; the row count is fixed when
		/// InitializeGrid runs.
		/// </summary>
		private bool m_ShowHalfHours = true;
		/// <summary>
		/// One schedule per weekday, Monday at index 0 through Sunday at 6. Entries start null, so
		/// every day must be assigned through its property before OnLoad paints the grids.
		/// </summary>
		private HoursOfOperation[] m_HoursOfOperation = new HoursOfOperation[7];
		/// <summary>
		/// Raised at the end of OnLoad; until then the day setters skip repainting because the main
		/// grid has no rows yet.
		/// </summary>
		private bool m_Loaded = false;

		public ocxHoursOfOperation() : base()
		{
			//This call is required by the Windows Form Designer.
			InitializeComponent();
			m_NotOperatingColor = Color.Beige;
			m_OperatingColor = Color.DarkSeaGreen;
			m_ShowHalfHours = true;
			m_HoursOfOperation = new HoursOfOperation[7];
			m_Loaded = false;
		}

		//UserControl overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Order matters here: the rows must exist (InitializeGrid) before ObjectToMainGrid paints
		/// them, and m_Loaded is raised last so day setters only repaint a built grid.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			// Default row colors match the not-operating color, so a cell without its own style
			// shows as closed.
			m_Grid.AlternatingRowsDefaultCellStyle.BackColor = m_NotOperatingColor;
			m_Grid.RowsDefaultCellStyle.BackColor = m_NotOperatingColor;

			InitializeGrid();
			m_Grid.MouseUp += new MouseEventHandler(m_Grid_MouseUp);

			m_grdSummary.ClearSelection();
			ObjectToMainGrid();
			ObjectToSummaryGrid();
			m_Loaded = true;
		}
		/// <summary>
		/// Backing delegate for DataChanged, exposed through explicit add and remove accessors.
		/// </summary>
		private event EventHandler ec;
		public event EventHandler DataChanged
		{
			add { ec += value; }
			remove { ec -= value; }
		}
		/// <summary>
		/// Raises DataChanged outside design mode; any exception thrown by a handler is caught and
		/// discarded here.
		/// </summary>
		private void OnDataChanged()
		{
			if (ec != null)
			{
				if (!this.DesignMode)
				{
					try
					{
						ec(this, EventArgs.Empty);
					}
					catch
					{

					}
				}
			}
		}

		#region Initialization
		/// <summary>
		/// Builds the time-slot rows and their labels. Column 0 shows the 12-hour clock hour.
		/// Column 1 shows AM/PM on row 0 and at each 12 o'clock, and 00 on other hour rows;
		/// half-hour rows get 30. Rows.Add appends to any existing rows, and only OnLoad calls
		/// this.
		/// </summary>
		private void InitializeGrid()
		{
			if (this.ShowHalfHours == true)
				m_Grid.Rows.Add(48);
			else
				m_Grid.Rows.Add(24);

			int row = 0;
			int col = GRID_COL_HOUR;

			//	AM-PM stuff
			string ampm;

			// The first AM/PM label follows StartAt, and the value flips each time it is written.
			// With StartAt 8, row 0 shows AM and the 12 o'clock row shows PM.
			if (this.StartAt > 11)
			{
				ampm = this.m_PM;
			}
			else
			{
				ampm = this.m_AM;
			}

			for (int i = 0; i < 24; i++)
			{
				//	Row stuff
				if (this.ShowHalfHours == true)
					row = i * 2;
				else
					row = i;

				//  Hour
				int tempCmbIndex = (i + (this.StartAt - 1)) % 12 + 1;
				// The hour label is (i + StartAt - 1) % 12 + 1. With StartAt 8, i 0 gives 8, i 4
				// gives 12 and i 5 wraps to 1.
				m_Grid[col, row].Value = tempCmbIndex + ":";
				// Row 0 and each 12 o'clock row carry the bold AM/PM marker in the minute column
				// instead of 00.
				if (row == 0 || tempCmbIndex == 12)
				{
					m_Grid[col + 1, row].Value = ampm;
					if (ampm == this.m_AM)
					{
						ampm = this.m_PM;
					}
					else
					{
						ampm = this.m_AM;
					}

					m_Grid[col + 1, row].Style.Font = new Font("Arial", 9, FontStyle.Bold);

					if (this.ShowHalfHours == true)
						m_Grid[col + 1, row + 1].Value = "30";
				}
				else
				{
					m_Grid[col + 1, row].Value = "00";
					if (this.ShowHalfHours == true)
						m_Grid[col + 1, row + 1].Value = "30";
				}
			}

			// Seeds seven summary rows as closed; in OnLoad, ObjectToSummaryGrid clears and
			// refills them right afterwards.
			m_grdSummary.RowCount = 7;
			m_grdSummary[0, 0].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Monday;
			m_grdSummary[1, 0].Value = m_Closed;
			m_grdSummary[0, 1].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Tuesday;
			m_grdSummary[1, 1].Value = m_Closed;
			m_grdSummary[0, 2].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Wednesday;
			m_grdSummary[1, 2].Value = m_Closed;
			m_grdSummary[0, 3].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Thursday;
			m_grdSummary[1, 3].Value = m_Closed;
			m_grdSummary[0, 4].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Friday;
			m_grdSummary[1, 4].Value = m_Closed;
			m_grdSummary[0, 5].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Saturday;
			m_grdSummary[1, 5].Value = m_Closed;
			m_grdSummary[0, 6].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Sunday;
			m_grdSummary[1, 6].Value = m_Closed;
		}

		/// <summary>
		/// Writes one day into the summary starting at currentRow, adding rows as needed. The first
		/// row gets the day name and the first block, or the closed text. Further blocks go on the
		/// following rows with the day cell left empty. Returns the next row to write: for blocks A
		/// and B at row 0 it fills rows 0 and 1 and returns 2, and a row at that index always
		/// exists afterwards.
		/// </summary>
		private int DisplayInSummaryGrid(int currentRow, string Text, List<string> OperatingBlocks)
		{
			while (currentRow >= m_grdSummary.Rows.Count)
			{
				m_grdSummary.Rows.Add();
			}
			m_grdSummary[0, currentRow].Value = Text;
			if (OperatingBlocks.Count > 0)
			{
				m_grdSummary[1, currentRow].Value = OperatingBlocks[0];
			}
			else
			{
				m_grdSummary[1, currentRow].Value = m_Closed;
			}

			currentRow++;

			while (currentRow >= m_grdSummary.Rows.Count)
			{
				m_grdSummary.Rows.Add();
			}

			for (int i = 1; i < OperatingBlocks.Count; i++)
			{
				m_grdSummary[1, currentRow].Value = OperatingBlocks[i];
				currentRow++;
				while (currentRow >= m_grdSummary.Rows.Count)
				{
					m_grdSummary.Rows.Add();
				}
			}

			return currentRow;
		}
		#endregion

		#region Grid conversion functions
		/// <summary>
		/// Formats a 24-hour time on a 12-hour clock without AM/PM: 0:05 gives 12:05, 13:05 gives
		/// 1:05, and 12:30 stays 12:30.
		/// </summary>
		class SchedTime
		{
			public short Hours;
			public short Minutes;

			public override string ToString()
			{
				if (Hours == 0)
				{
					return "12:" + Minutes.ToString("00");
				}
				else if (Hours > 12)
				{
					return (Hours - 12) + ":" + Minutes.ToString("00");
				}
				else
				{
					return Hours + ":" + Minutes.ToString("00");
				}
			}
		}

		class ColumnBlock
		{
			public short Start;
			public short End;
		}

		/// <summary>
		/// Maps a main-grid row to the start time of its slot. With half hours, the hour is StartAt
		/// plus row / 2 and odd rows add 30 minutes; hourly, the hour is StartAt plus row. Hours
		/// wrap past 23, so StartAt 8 and half-hour row 33 give 0:30.
		/// </summary>
		private void CalculateTimeForRow(int row, ref short hours, ref short minutes)
		{
			if (this.ShowHalfHours == true)
			{
				hours = (short)((row / 2) + this.StartAt);
				if (hours >= 24)
					hours -= 24;

				if (row % 2 == 0)
				{
					minutes = 0;
				}
				else
				{
					minutes = 30;
				}
			}
			else
			{
				hours = (short)(row + this.StartAt);
				if (hours >= 24)
					hours -= 24;
				minutes = 0;
			}
		}

		/// <summary>
		/// Paints all seven day columns from m_HoursOfOperation, in the same index order
		/// MainGridToObject uses; skipped in design mode.
		/// </summary>
		private void ObjectToMainGrid()
		{
			if (this.DesignMode == true)
				return;

			ObjectToMainGridDay(m_colMonday, m_HoursOfOperation[0]);
			ObjectToMainGridDay(m_colTuesday, m_HoursOfOperation[1]);
			ObjectToMainGridDay(m_colWednessday, m_HoursOfOperation[2]);
			ObjectToMainGridDay(m_colThursday, m_HoursOfOperation[3]);
			ObjectToMainGridDay(m_colFriday, m_HoursOfOperation[4]);
			ObjectToMainGridDay(m_colSaturday, m_HoursOfOperation[5]);
			ObjectToMainGridDay(m_colSunday, m_HoursOfOperation[6]);
		}

		/// <summary>
		/// Marks each cell of one day column. A cell gets Tag 1 and the operating color when the
		/// schedule is open at the slot's time, otherwise Tag 0 and the closed color.
		/// MainGridToObjectDay and the mouse handler read these tags.
		/// </summary>
		private void ObjectToMainGridDay(DataGridViewColumn column,
			HoursOfOperation OperatingHours)
		{
			short operatingHour = 0;
			short operatingMinute = 0;

			for (int i = 0; i < m_Grid.Rows.Count; i++)
			{
				CalculateTimeForRow(i, ref operatingHour, ref operatingMinute);
				// Half-hour slots are probed at minute 31, one minute inside the slot, rather than
				// on its 30-minute boundary.
				if (operatingMinute == 30)
					operatingMinute++;

				if (OperatingHours.IsOperating(operatingHour, operatingMinute))
				{
					m_Grid[column.Index, i].Tag = 1;
					m_Grid[column.Index, i].Style.BackColor = m_OperatingColor;
				}
				else
				{
					m_Grid[column.Index, i].Tag = 0;
					m_Grid[column.Index, i].Style.BackColor = m_NotOperatingColor;
				}
			}
		}

		/// <summary>
		/// Rebuilds the summary from scratch, each day continuing at the row the previous one
		/// returned, so days with several blocks push later days down.
		/// </summary>
		private void ObjectToSummaryGrid()
		{
			if (this.DesignMode == true)
				return;

			int currentRow = 0;
			m_grdSummary.Rows.Clear();
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[0], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Monday, currentRow);
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[1], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Tuesday, currentRow);
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[2], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Wednesday, currentRow);
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[3], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Thursday, currentRow);
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[4], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Friday, currentRow);
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[5], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Saturday, currentRow);
			currentRow = ObjectToSummaryGridDay(m_HoursOfOperation[6], GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Sunday, currentRow);

		}

		/// <summary>
		/// Collects each block's friendly text in enumeration order; an empty schedule yields an
		/// empty list, which DisplayInSummaryGrid shows as closed.
		/// </summary>
		private int ObjectToSummaryGridDay(HoursOfOperation Hours, string dayName, int currentRow)
		{
			List<string> fromStrings = new List<string>();

			foreach (HoursOfOperationTimeBlock block in Hours)
			{
				fromStrings.Add(block.ToFriendlyString());
			}

			return DisplayInSummaryGrid(currentRow, dayName, fromStrings);
		}

		/// <summary>
		/// Returns the end time of the slot starting at inHour:inMinute. With half hours, :00
		/// becomes :30 of the same hour and :30 becomes :00 of the next; hourly, the hour advances
		/// and the minutes stay. Hours wrap modulo 24, so 23:30 ends at 0:00.
		/// </summary>
		private void IncrementTime(short inHour, short inMinute, out short outHour, out short outMinute)
		{
			if (this.ShowHalfHours == true)
			{
				if (inMinute == 30)
				{
					outHour = (short)((inHour + 1) % 24);
					outMinute = 0;
				}
				else
				{
					outHour = inHour;
					outMinute = 30;
				}
			}
			else
			{
				outHour = (short)((inHour + 1) % 24);
				outMinute = inMinute;
			}
		}

		/// <summary>
		/// Rebuilds every day's schedule from the main grid's tags.
		/// </summary>
		private void MainGridToObject()
		{
			MainGridToObjectDay(m_colMonday, 0);
			MainGridToObjectDay(m_colTuesday, 1);
			MainGridToObjectDay(m_colWednessday, 2);
			MainGridToObjectDay(m_colThursday, 3);
			MainGridToObjectDay(m_colFriday, 4);
			MainGridToObjectDay(m_colSaturday, 5);
			MainGridToObjectDay(m_colSunday, 6);
		}

		/// <summary>
		/// Turns the marked cells of one day column into text such as 8:00 - 8:30|8:30 - 9:00, with
		/// 24-hour hours, two-digit minutes and one entry per marked slot. It then replaces the
		/// day's schedule with HoursOfOperation.Parse of that text. With no marked cell, the
		/// existing schedule is cleared in place instead. Every cell's Tag must hold an int, which
		/// ObjectToMainGridDay sets for every row.
		/// </summary>
		private void MainGridToObjectDay(DataGridViewColumn column, int HoursOfOperationIndex)
		{
			short fromHour = 0;
			short fromMinute = 0;
			short toHour;
			short toMinute;
			StringBuilder text = new StringBuilder();

			for (int i = 0; i < m_Grid.Rows.Count; i++)
			{
				CalculateTimeForRow(i, ref fromHour, ref fromMinute);
				IncrementTime(fromHour, fromMinute, out toHour, out toMinute);

				if ((int)m_Grid[column.Index, i].Tag == 1)
				{
					text.AppendFormat("{0}:{1:D2} - {2}:{3:D2}",
						fromHour, fromMinute,
						toHour, toMinute);
					text.Append("|");
				}
			}

			if (text.Length == 0)
			{
				this.m_HoursOfOperation[HoursOfOperationIndex].Clear();
			}
			else
			{
				// Drops the trailing separator added after the last slot.
				text.Remove(text.Length - 1, 1);
				this.m_HoursOfOperation[HoursOfOperationIndex] = HoursOfOperation.Parse(text.ToString());
			}
			this.m_HoursOfOperation[HoursOfOperationIndex].Normalize();
		}
		#endregion

		#region Event handlers
		/// <summary>
		/// Toggles every selected day cell between operating and closed, counting a null Tag as
		/// closed; mixed selections flip cell by cell. It also deselects all cells, label columns
		/// included, so the next selection starts empty. It then pushes the grid into the
		/// schedules, redraws the summary and raises DataChanged.
		/// </summary>
		private void m_Grid_MouseUp(object sender, MouseEventArgs e)
		{
			if (this.DesignMode == true)
				return;

			foreach (DataGridViewCell selectedCell in m_Grid.SelectedCells)
			{
				if ((selectedCell.ColumnIndex == GRID_COL_HOUR) ||
					(selectedCell.ColumnIndex == GRID_COL_MINUTE))
				{
					selectedCell.Selected = false;
				}
				else
				{
					if ((selectedCell.Tag == null) || ((int)selectedCell.Tag == 0))
					{
						selectedCell.Style.BackColor = m_OperatingColor;
						selectedCell.Tag = 1;
					}
					else
					{
						selectedCell.Style.BackColor = m_NotOperatingColor;
						selectedCell.Tag = 0;
					}
					selectedCell.Selected = false;
				}
			}

			MainGridToObject();
			ObjectToSummaryGrid();
			OnDataChanged();
		}

		#endregion

		#region properties
		/// <summary>
		/// Setting either color does not repaint; it applies the next time ObjectToMainGrid runs.
		/// OnLoad also uses NotOperatingColor as the main grid's default row color.
		/// </summary>
		public Color OperatingColor
		{
			get { return m_OperatingColor; }
			set { m_OperatingColor = value; }
		}

		public Color NotOperatingColor
		{
			get { return m_NotOperatingColor; }
			set { m_NotOperatingColor = value; }
		}

		#region Non Browsable Properties
		/// <summary>
		/// Applies localized column headers and loads the AM, PM and closed texts used by
		/// InitializeGrid and the summary. It then seeds seven summary rows, each with a day name
		/// followed by a colon and the closed text.
		/// </summary>
		protected override void LoadResStrings()
		{
			m_colMonday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Monday;
			m_colTuesday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Tuesday;
			m_colWednessday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Wednesday;
			m_colThursday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Thursday;
			m_colFriday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Friday;
			m_colSaturday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Saturday;
			m_colSunday.HeaderText = GalraNo.GaldaRel.UI.Properties.Resources.General_DayAbbr_Sunday;
			m_AM = GalraNo.GaldaRel.UI.Properties.Resources.General_Time_AM;
			m_Closed = GalraNo.GaldaRel.UI.Properties.Resources.ocxHoursOfOperation_Closed;
			m_PM = GalraNo.GaldaRel.UI.Properties.Resources.General_Time_PM;

			m_grdSummary.RowCount = 7;
			m_grdSummary[0, 0].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Monday + ":";
			m_grdSummary[0, 1].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Tuesday + ":";
			m_grdSummary[0, 2].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Wednesday + ":";
			m_grdSummary[0, 3].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Thursday + ":";
			m_grdSummary[0, 4].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Friday + ":";
			m_grdSummary[0, 5].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Saturday + ":";
			m_grdSummary[0, 6].Value = GalraNo.GaldaRel.UI.Properties.Resources.General_Day_Sunday + ":";

			m_grdSummary[1, 0].Value = this.m_Closed;
			m_grdSummary[1, 1].Value = this.m_Closed;
			m_grdSummary[1, 2].Value = this.m_Closed;
			m_grdSummary[1, 3].Value = this.m_Closed;
			m_grdSummary[1, 4].Value = this.m_Closed;
			m_grdSummary[1, 5].Value = this.m_Closed;
			m_grdSummary[1, 6].Value = this.m_Closed;
		}

		/// <summary>
		/// First hour shown in row 0, limited to 0 through 23. InitializeGrid labels rows from it
		/// only once, while CalculateTimeForRow reads it on every conversion, so set it before
		/// load.
		/// </summary>
		private short m_StartAt = HoursOfOperationTimeBlock.StartAt;
		public short StartAt
		{
			get { return m_StartAt; }
			set
			{
				if (value < 0 || value > 23)
					throw new ArgumentException("The value must be between 0 and 23, inclusive.");

				m_StartAt = value;
			}
		}

		/// <summary>
		/// Read by InitializeGrid, CalculateTimeForRow and IncrementTime. The row count is fixed
		/// once in InitializeGrid, so this must not change after load.
		/// </summary>
		public bool ShowHalfHours
		{
			get { return this.m_ShowHalfHours; }
			set { this.m_ShowHalfHours = value; }
		}

		/// <summary>
		/// Each day property reads and writes its own slot of m_HoursOfOperation, Monday 0 through
		/// Sunday 6. The getter redraws the summary grid as a side effect and returns the stored
		/// object itself. The setter repaints only the main grid, and only after load and outside
		/// design mode; the summary waits for the next get or Refresh.
		/// </summary>
		[Browsable(false)]
		public HoursOfOperation Monday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[0];
			}
			set
			{
				m_HoursOfOperation[0] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}

		[Browsable(false)]
		public HoursOfOperation Tuesday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[1];
			}
			set
			{
				m_HoursOfOperation[1] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}

		[Browsable(false)]
		public HoursOfOperation Wednesday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[2];
			}
			set
			{
				m_HoursOfOperation[2] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}

		[Browsable(false)]
		public HoursOfOperation Thursday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[3];
			}
			set
			{
				m_HoursOfOperation[3] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}

		[Browsable(false)]
		public HoursOfOperation Friday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[4];
			}
			set
			{
				m_HoursOfOperation[4] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}

		[Browsable(false)]
		public HoursOfOperation Saturday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[5];
			}
			set
			{
				m_HoursOfOperation[5] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}

		[Browsable(false)]
		public HoursOfOperation Sunday
		{
			get
			{
				ObjectToSummaryGrid();
				return m_HoursOfOperation[6];
			}
			set
			{
				m_HoursOfOperation[6] = value;
				if (DesignMode == false && m_Loaded == true)
					ObjectToMainGrid();
			}
		}
		#endregion

		#endregion

		/// <summary>
		/// Repaints both grids from the stored schedules; ClearAll, SelectAll and the color setters
		/// rely on this, as they do not repaint.
		/// </summary>
		public override void Refresh()
		{
			
			ObjectToMainGrid();
			ObjectToSummaryGrid();			
			base.Refresh();
		}

		/// <summary>
		/// Clears every day's schedule in place without repainting or raising DataChanged.
		/// </summary>
		public void ClearAll()
		{
			for (int i = 0; i < m_HoursOfOperation.Length; i++)
			{
				m_HoursOfOperation[i].Clear();
			}
		}

		/// <summary>
		/// Replaces every day's blocks with the single block built by Add(0, 0, 0, 0); like
		/// ClearAll, it neither repaints nor raises DataChanged.
		/// </summary>
		public void SelectAll()
		{
			for (int i = 0; i < m_HoursOfOperation.Length; i++)
			{
				m_HoursOfOperation[i].Clear();
				m_HoursOfOperation[i].Add(0, 0, 0, 0);
			}
		}

		#region Component Designer generated code
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.DataGridView m_Grid;
		private System.Windows.Forms.DataGridView m_grdSummary;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colDay;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colHours;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colRowHeader;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colRowHeader2;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colMonday;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colTuesday;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colWednessday;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colThursday;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colFriday;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colSaturday;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colSunday;

		/// <summary>
		/// Designer layout: m_Grid gets the two label columns followed by the seven day columns,
		/// all frozen and read-only, so clicks only select cells for the mouse-up toggle.
		/// m_grdSummary is a read-only two-column grid without headers.
		/// </summary>
		private void InitializeComponent()
		{
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxHoursOfOperation));
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
			this.m_Grid = new System.Windows.Forms.DataGridView();
			this.m_grdSummary = new System.Windows.Forms.DataGridView();
			this.m_colDay = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colHours = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colRowHeader = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colRowHeader2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colMonday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colTuesday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colWednessday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colThursday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colFriday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colSaturday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colSunday = new System.Windows.Forms.DataGridViewTextBoxColumn();
			((System.ComponentModel.ISupportInitialize)(this.m_Grid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_grdSummary)).BeginInit();
			this.SuspendLayout();
			// 
			// m_Grid
			// 
			this.m_Grid.AllowUserToAddRows = false;
			this.m_Grid.AllowUserToDeleteRows = false;
			this.m_Grid.AllowUserToResizeColumns = false;
			this.m_Grid.AllowUserToResizeRows = false;
			dataGridViewCellStyle1.BackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle1.Padding = new System.Windows.Forms.Padding(2);
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.RosyBrown;
			this.m_Grid.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
			resources.ApplyResources(this.m_Grid, "m_Grid");
			this.m_Grid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
			dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle2.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.m_Grid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
			this.m_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.m_Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
			this.m_colRowHeader,
			this.m_colRowHeader2,
			this.m_colMonday,
			this.m_colTuesday,
			this.m_colWednessday,
			this.m_colThursday,
			this.m_colFriday,
			this.m_colSaturday,
			this.m_colSunday});
			this.m_Grid.GridColor = System.Drawing.Color.LightGray;
			this.m_Grid.Name = "m_Grid";
			this.m_Grid.RowHeadersVisible = false;
			dataGridViewCellStyle3.BackColor = System.Drawing.Color.Beige;
			dataGridViewCellStyle3.Padding = new System.Windows.Forms.Padding(2);
			dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.RosyBrown;
			this.m_Grid.RowsDefaultCellStyle = dataGridViewCellStyle3;
			this.m_Grid.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			// 
			// m_grdSummary
			// 
			this.m_grdSummary.AllowUserToAddRows = false;
			this.m_grdSummary.AllowUserToDeleteRows = false;
			this.m_grdSummary.AllowUserToResizeColumns = false;
			this.m_grdSummary.AllowUserToResizeRows = false;
			dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.Control;
			this.m_grdSummary.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle4;
			this.m_grdSummary.BackgroundColor = System.Drawing.SystemColors.Control;
			this.m_grdSummary.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_grdSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.m_grdSummary.ColumnHeadersVisible = false;
			this.m_grdSummary.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
			this.m_colDay,
			this.m_colHours});
			this.m_grdSummary.GridColor = System.Drawing.SystemColors.Control;
			resources.ApplyResources(this.m_grdSummary, "m_grdSummary");
			this.m_grdSummary.MultiSelect = false;
			this.m_grdSummary.Name = "m_grdSummary";
			this.m_grdSummary.ReadOnly = true;
			this.m_grdSummary.RowHeadersVisible = false;
			dataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control;
			this.m_grdSummary.RowsDefaultCellStyle = dataGridViewCellStyle5;
			// 
			// m_colDay
			// 
			dataGridViewCellStyle6.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_colDay.DefaultCellStyle = dataGridViewCellStyle6;
			this.m_colDay.Frozen = true;
			this.m_colDay.Name = "m_colDay";
			this.m_colDay.ReadOnly = true;
			// 
			// m_colHours
			// 
			dataGridViewCellStyle7.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_colHours.DefaultCellStyle = dataGridViewCellStyle7;
			this.m_colHours.Frozen = true;
			this.m_colHours.Name = "m_colHours";
			this.m_colHours.ReadOnly = true;
			resources.ApplyResources(this.m_colHours, "m_colHours");
			// 
			// m_colRowHeader
			// 
			dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dataGridViewCellStyle8.Font = new System.Drawing.Font("Arial", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_colRowHeader.DefaultCellStyle = dataGridViewCellStyle8;
			this.m_colRowHeader.Frozen = true;
			resources.ApplyResources(this.m_colRowHeader, "m_colRowHeader");
			this.m_colRowHeader.Name = "m_colRowHeader";
			this.m_colRowHeader.ReadOnly = true;
			this.m_colRowHeader.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colRowHeader2
			// 
			dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dataGridViewCellStyle9.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_colRowHeader2.DefaultCellStyle = dataGridViewCellStyle9;
			this.m_colRowHeader2.Frozen = true;
			resources.ApplyResources(this.m_colRowHeader2, "m_colRowHeader2");
			this.m_colRowHeader2.Name = "m_colRowHeader2";
			this.m_colRowHeader2.ReadOnly = true;
			// 
			// m_colMonday
			// 
			this.m_colMonday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colMonday.DefaultCellStyle = dataGridViewCellStyle10;
			this.m_colMonday.Frozen = true;
			resources.ApplyResources(this.m_colMonday, "m_colMonday");
			this.m_colMonday.Name = "m_colMonday";
			this.m_colMonday.ReadOnly = true;
			this.m_colMonday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colTuesday
			// 
			this.m_colTuesday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colTuesday.DefaultCellStyle = dataGridViewCellStyle11;
			this.m_colTuesday.Frozen = true;
			resources.ApplyResources(this.m_colTuesday, "m_colTuesday");
			this.m_colTuesday.Name = "m_colTuesday";
			this.m_colTuesday.ReadOnly = true;
			this.m_colTuesday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colWednessday
			// 
			this.m_colWednessday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colWednessday.DefaultCellStyle = dataGridViewCellStyle12;
			this.m_colWednessday.Frozen = true;
			resources.ApplyResources(this.m_colWednessday, "m_colWednessday");
			this.m_colWednessday.Name = "m_colWednessday";
			this.m_colWednessday.ReadOnly = true;
			this.m_colWednessday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colThursday
			// 
			this.m_colThursday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colThursday.DefaultCellStyle = dataGridViewCellStyle13;
			this.m_colThursday.Frozen = true;
			resources.ApplyResources(this.m_colThursday, "m_colThursday");
			this.m_colThursday.Name = "m_colThursday";
			this.m_colThursday.ReadOnly = true;
			this.m_colThursday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colFriday
			// 
			this.m_colFriday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colFriday.DefaultCellStyle = dataGridViewCellStyle14;
			this.m_colFriday.Frozen = true;
			resources.ApplyResources(this.m_colFriday, "m_colFriday");
			this.m_colFriday.Name = "m_colFriday";
			this.m_colFriday.ReadOnly = true;
			this.m_colFriday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colSaturday
			// 
			this.m_colSaturday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colSaturday.DefaultCellStyle = dataGridViewCellStyle15;
			this.m_colSaturday.Frozen = true;
			resources.ApplyResources(this.m_colSaturday, "m_colSaturday");
			this.m_colSaturday.Name = "m_colSaturday";
			this.m_colSaturday.ReadOnly = true;
			this.m_colSaturday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// m_colSunday
			// 
			this.m_colSunday.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			dataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			this.m_colSunday.DefaultCellStyle = dataGridViewCellStyle16;
			this.m_colSunday.Frozen = true;
			resources.ApplyResources(this.m_colSunday, "m_colSunday");
			this.m_colSunday.Name = "m_colSunday";
			this.m_colSunday.ReadOnly = true;
			this.m_colSunday.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			// 
			// ocxHoursOfOperation
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_grdSummary);
			this.Controls.Add(this.m_Grid);
			this.Name = "ocxHoursOfOperation";
			((System.ComponentModel.ISupportInitialize)(this.m_Grid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_grdSummary)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
