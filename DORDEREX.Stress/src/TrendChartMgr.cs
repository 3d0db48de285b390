/*
 * Drives a C1Chart that plots a pulse series on the Y axis and a pressure series on the Y2 axis
 * over a shared X axis. Each series is paired with a red sphere series that holds highlighted
 * copies of chosen points. The constructor resets and styles the chart, builds the four series and
 * calls ResetChart, which the later data and zone calls build on. The public mouse and paint
 * handlers share state through fields: a release picks the nearest data point as the marker, a
 * press near the marker line starts dragging it, and mouse moves update hover labels for the
 * nearest value and the phase zone under the cursor.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using C1.Win.C1Chart;

namespace DORDEREX.Stress
{
	internal class TrendChartMgr
	{
		// Attributes
		protected C1Chart m_Chart;
		protected ChartDataSeries m_Series0;
		protected ChartDataSeries m_Series1;
		protected ChartDataSeries m_Series0_X;
		protected ChartDataSeries m_Series1_X;

		private Scaling m_Scaling;
		/// <summary>
		/// Index into the pulse series where the marker line is drawn. A value of -1 means no
		/// marker; ResetChart and a release that finds no point both set this value.
		/// </summary>
		private int m_MarkerIndex = -1;
		private Pen m_MarkerPen;
		private bool m_bShowMarker;
		private bool m_bShowValueLabel;
		/// <summary>
		/// Pixel position of the marker, refreshed by OnMouseUp and by OnPaint. OnMouseDown
		/// compares the x of each press against it.
		/// </summary>
		private int m_MarkerXPt;
		private int m_MarkerYPt;
		/// <summary>
		/// True from a press within 2 pixels of the marker line until the next mouse up. While it
		/// is set, OnPaint draws the line at m_MouseXPt instead of at the marker.
		/// </summary>
		private bool m_bGrabMode;
		private int m_MouseXPt;
		private Font m_ChartFont;
		private Font m_HeaderFont;
		private Font m_LabelFont;

		// Constructors
		public TrendChartMgr(C1Chart chart, bool bShowLargeFont)
		{
			m_Scaling = new Scaling();

			m_Chart = chart;

			// The large variant uses bigger fonts, a 2-pixel marker pen and larger symbols. Both
			// variants pass their sizes through the screen and DPI scaling.
			if (bShowLargeFont)
			{
				m_ChartFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(8.0f), System.Drawing.FontStyle.Regular);
				m_HeaderFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(12.0f), System.Drawing.FontStyle.Bold);
				m_LabelFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(9.0f), System.Drawing.FontStyle.Regular);
				m_MarkerPen = new Pen(Color.Red, 2);
			}
			else
			{
				m_ChartFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(6.8F), System.Drawing.FontStyle.Regular);
				m_HeaderFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(8.5f), System.Drawing.FontStyle.Bold);
				m_LabelFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(7.5f), System.Drawing.FontStyle.Regular);
				m_MarkerPen = new Pen(Color.Red, 1);
			}

			// basic chart configuration
			m_Chart.Reset();

			m_Chart.Style.Font = m_ChartFont;
			m_Chart.Header.Style.Font = m_HeaderFont;

			m_Chart.Style.Border.BorderStyle = BorderStyleEnum.ThinLine;
			m_Chart.Style.HorizontalAlignment = AlignHorzEnum.Center;
			m_Chart.Style.BackColor = Color.White;
			
			// X|Y axis grid line
			m_Chart.ChartArea.AxisX.GridMajor.Visible = true;
			m_Chart.ChartArea.AxisY.GridMajor.Visible = true;
		
			m_Chart.ChartArea.Margins.SetMargins(0,0,0,0);
			m_Chart.Footer.Visible = false;
			m_Chart.Header.Visible = true;

			// setup series 0 (pulse)
			ChartGroup chartGroup0 = m_Chart.ChartGroups[0];
			// Existing series are removed first, so the group holds exactly the pulse series and
			// then its marking series. OnMouseUp and OnPaint rely on this order when they read
			// ChartData[0] as the pulse series.
			chartGroup0.ChartData.SeriesList.RemoveAll();
			m_Series0 = new ChartDataSeries();
			m_Series0.LegendEntry=true;
			ChartData chartData0 = chartGroup0.ChartData;
			chartData0.SeriesList.Add(m_Series0);
			m_Series0.SymbolStyle.Color = Color.Brown;
			m_Series0.SymbolStyle.Size = m_Scaling.ScaleX(bShowLargeFont?3:1);
			m_Series0.SymbolStyle.Shape = SymbolShapeEnum.Pentagon;
			m_Series0.LineStyle.Color = Color.Brown;

			// setup bogus series 0 for highlited marking
			m_Series0_X = new ChartDataSeries();
			// Kept out of the legend. It receives points only through AddSeriesXPoint, and
			// ResetChart empties it.
			m_Series0_X.LegendEntry=false;
			chartData0.SeriesList.Add(m_Series0_X);
			m_Series0_X.SymbolStyle.Color = Color.Red;
			m_Series0_X.SymbolStyle.Size = m_Scaling.ScaleX(bShowLargeFont?6:2);
			m_Series0_X.SymbolStyle.Shape = SymbolShapeEnum.Sphere;
			m_Series0_X.LineStyle.Pattern = LinePatternEnum.MediumDot;

			// setup series 1 (pressure - additional axis)
			ChartGroup chartGroup1 = m_Chart.ChartGroups[1];
			// Group 1 plots against the Y2 axis, whose range comes from SetY2Range and whose
			// visibility follows ShowY2.
			chartGroup1.ChartData.SeriesList.RemoveAll();
			m_Series1 = new ChartDataSeries();
			m_Series1.LegendEntry=true;
			ChartData chartData1 = chartGroup1.ChartData;
			chartData1.SeriesList.Add(m_Series1);
			m_Series1.SymbolStyle.Color = Color.Blue;
			m_Series1.SymbolStyle.Shape = SymbolShapeEnum.Triangle;
			m_Series1.SymbolStyle.Size = m_Scaling.ScaleX(bShowLargeFont?3:1);
			m_Series1.LineStyle.Color = Color.Blue;

			// setup bogus series 1 for highlited marking
			m_Series1_X = new ChartDataSeries();
			m_Series1_X.LegendEntry=false;
			chartData1.SeriesList.Add(m_Series1_X);
			m_Series1_X.SymbolStyle.Color = Color.Red;
			m_Series1_X.SymbolStyle.Size = m_Scaling.ScaleX(bShowLargeFont?6:2);
			m_Series1_X.SymbolStyle.Shape = SymbolShapeEnum.Sphere;
			m_Series1_X.LineStyle.Pattern = LinePatternEnum.MediumDot;

			// setup axis y/y2 color code
			m_Chart.ChartArea.AxisY.ForeColor  = Color.Brown;
			m_Chart.ChartArea.AxisY2.ForeColor = Color.Blue;

			// disable interaction
			if(m_Chart.Interaction!=null)
			{
				// Built-in chart interaction is turned off, so pointer behaviour comes from the
				// public handlers below, whose signatures match the mouse and paint event
				// delegates.
				m_Chart.Interaction.Enabled=false;
			}

			// reset chart data
			ResetChart();		
		}

		/// <summary>
		/// emtpy chart data if value = -1
		/// </summary>
		public void ResetChart()
		{
			// Leaves one placeholder point at (-1, -1) in each main series instead of none. That
			// point lies outside the ranges set just below (X from 0 to 2.25, Y from 0 to 10), so
			// nothing shows.
			m_Series0.X.Length = 1; m_Series0.Y.Length = 1;
			m_Series1.X.Length = 1; m_Series1.Y.Length = 1;
			m_Series0.X[0] = -1; m_Series0.Y[0] = -1;
			m_Series1.X[0] = -1; m_Series1.Y[0] = -1;

			m_Series0_X.PointData.Clear();
			m_Series1_X.PointData.Clear();

			// SetXRange pads 0.25 on each side, so this call yields an X axis from 0 to 2.25.
			SetXRange(0.25, 2);
			SetYRange(0.0, 10.0);
			SetY2Range(0,10);

			m_MarkerIndex = -1;

			// reset zones first
			m_Chart.ChartArea.PlotArea.AlarmZones.Clear();
		}

		/// <summary>
		/// Replaces the pulse series data. The old points are cleared first, so an empty values
		/// array leaves the series empty. Any exception from copying is reported in a message box
		/// and not passed to the caller.
		/// </summary>
		public void AddSeriesPoints(double[] xpoints, double[] values)
		{
			m_Series0.PointData.Clear();
			if (values.Length <= 0)
			{
				return;
			}
			try
			{
				m_Series0.X.CopyDataIn(xpoints);
				m_Series0.Y.CopyDataIn(values);
			}
			catch (Exception e)
			{
				MessageBox.Show("Adding series0 data points failed due to: " + e.Message);
			}
			return;
		}

		/// <summary>
		/// Works like AddSeriesPoints, but for the pressure series on Y2.
		/// </summary>
		public void AddY2SeriesPoints(double[] xpoints, double[] values)
		{
			m_Series1.PointData.Clear();
			if (values.Length <= 0)
			{
				return;
			}
			try
			{
				m_Series1.X.CopyDataIn(xpoints);
				m_Series1.Y.CopyDataIn(values);
			}
			catch (Exception e)
			{
				MessageBox.Show("Adding series1 data points failed due to: " + e.Message);
			}
			return;
		}

		public void SetXYTitles(string textX, string textY)
		{
			m_Chart.ChartArea.AxisX.Text = textX;
			m_Chart.ChartArea.AxisY.Text = textY;
			// The Y title also becomes the pulse series label, which is the text its legend entry
			// shows.
			m_Series0.Label = textY;
		}

		public void SetY2Title(string textY)
		{
			m_Chart.ChartArea.AxisY2.Text = textY;
			m_Series1.Label = textY;
		}

		public void SetHeader(string text)
		{
			m_Chart.Header.Text = text;
			m_Chart.Header.Visible = true;
		}

		public void SetYRange(double dMin, double dMax)
		{
			m_Chart.ChartArea.AxisY.Max=dMax;
			m_Chart.ChartArea.AxisY.Min=dMin;
		}

		public void SetY2Range(double dMin, double dMax)
		{
			m_Chart.ChartArea.AxisY2.Max=dMax;
			m_Chart.ChartArea.AxisY2.Min=dMin;
		}

		/// <summary>
		/// Widens the requested range by 0.25 on each side: SetXRange(0.25, 2) gives an axis from 0
		/// to 2.25.
		/// </summary>
		public void SetXRange(double dMin, double dMax)
		{
			m_Chart.ChartArea.AxisX.Max = dMax + 0.25;
			m_Chart.ChartArea.AxisX.Min = dMin - 0.25;
		}

		#region Event Handling
		/// <summary>
		/// Starts a drag only if the press is within 2 pixels horizontally of the marker's last
		/// computed x.
		/// </summary>
		public void OnMouseDown(object sender, MouseEventArgs e)
		{
			m_bGrabMode = false;
			int diff = Math.Abs(e.X - m_MarkerXPt);
			if (diff <= 2)
			{
				m_bGrabMode = true;
				m_Chart.Cursor = Cursors.Hand;
			}
		}

		/// <summary>
		/// Ends any drag and moves the marker to the data point nearest the release. The point is
		/// read from the pulse series at the found index, whichever series the nearest point
		/// belonged to. A release outside the plot area keeps the old marker, and the chart is
		/// redrawn in every case.
		/// </summary>
		public void OnMouseUp(object sender, MouseEventArgs e)
		{
			m_bGrabMode = false;
			m_Chart.Cursor = Cursors.Arrow;

			int iGroup = 0;
			int iSeries = 0;
			int iPointIndex = 0;
			bool bValue = false;

			// determine which group/series/data point
			Rectangle plotAreaRect = new Rectangle(m_Chart.ChartArea.PlotArea.Location, m_Chart.ChartArea.PlotArea.Size);
			if (plotAreaRect.Contains(e.X,e.Y))
			{
				bValue = m_Chart.ChartGroups.Group0.CoordToDataIndex (e.X, e.Y, CoordinateFocusEnum.XandYCoord, 
					ref iSeries, ref iPointIndex, ref iGroup);

				if (bValue)
				{	// got the marker - set it
					PointF dataPoint = (PointF)(m_Chart.ChartGroups.Group0.ChartData[0].PointData[iPointIndex]);
					// Stores the point's pixel position so the next OnMouseDown can test the press
					// against it.
					bValue = m_Chart.ChartGroups.Group0.DataCoordToCoord ((double) dataPoint.X, (double) dataPoint.Y, ref m_MarkerXPt, ref m_MarkerYPt);
					m_MarkerIndex = iPointIndex;
				}
				else
				{	// index is invalid 
					m_MarkerIndex = -1;
				}
			}
			m_Chart.Invalidate();
		}


		/// <summary>
		/// During a drag, the red line follows the mouse x and nothing else is drawn. Otherwise the
		/// line is drawn at the marker point, but only when ShowMarker is on and a marker index is
		/// set. In both cases the line spans the plot area's full height.
		/// </summary>
		public void OnPaint(object sender, PaintEventArgs e)
		{
			Point pt = m_Chart.ChartArea.PlotArea.Location;
			Size sz = m_Chart.ChartArea.PlotArea.Size;
			Graphics gr = e.Graphics;
			if (m_bGrabMode)
			{
				pt.X = m_MouseXPt;
				gr.DrawLine(m_MarkerPen, new Point(pt.X, pt.Y), new Point(pt.X, (pt.Y + sz.Height)));
				return;
			}

			if (m_bShowMarker)
			{
				if (m_MarkerIndex != -1)
				{
					PointF dataPoint = (PointF)(m_Chart.ChartGroups.Group0.ChartData[0].PointData[m_MarkerIndex]);
					// The pixel position is recomputed on every paint, so the line follows changes
					// of axis range or chart size.
					bool bValue = m_Chart.ChartGroups.Group0.DataCoordToCoord ((double) dataPoint.X, (double) dataPoint.Y, ref m_MarkerXPt, ref m_MarkerYPt);
					if (bValue)
					{	// got the marker - show it
						pt.X = m_MarkerXPt;
						gr.DrawLine(m_MarkerPen, new Point(pt.X, pt.Y), new Point(pt.X, (pt.Y + sz.Height)));
					}
				}
			}
			return;
		}

		public bool ShowValueLabel
		{
			set
			{
				m_bShowValueLabel = value;
			}
			get
			{
				return m_bShowValueLabel;
			}
		}


		/// <summary>
		/// Shows or moves the yellow hover label at the cursor, and negative coordinates remove it.
		/// Both showing and removing are skipped while ShowValueLabel is false. The label is
		/// created once and found again by its name on later calls. When no point is found, the
		/// method calls itself with (-1, -1) to remove the label.
		/// </summary>
		private void AddValueLabel(int x, int y)
		{
			// valid when ShowValueLabel = true
			if (!ShowValueLabel)
			{
				return;
			}


			C1.Win.C1Chart.Label label = null;
			if (x < 0 || y < 0)
			{// remove value label
				label = m_Chart.ChartLabels["ValueLabel"];
				if (label != null)
				{
					label.Visible = false;
					m_Chart.ChartLabels.LabelsCollection.Remove(label);
				}
				return;
			}

			int iPointIdx = -1;
			int iSeriesIdx = -1;
			int iGroupIdx = -1;
			ChartGroup chartGroup = m_Chart.ChartGroups[0];					// group 0
			bool bSuccess = chartGroup.CoordToDataIndex(x, y, CoordinateFocusEnum.XandYCoord, ref iSeriesIdx, ref iPointIdx, ref iGroupIdx);
			// Picks the nearest point in either series, but the text always reads that index from
			// the pulse series. Y2 is read only when ShowY2 is on and the pressure series holds
			// that index.
			if (bSuccess && iPointIdx >= 0 && iSeriesIdx >= 0 && iGroupIdx <= 3)
			{
				label = m_Chart.ChartLabels["ValueLabel"];
				if (label == null)
				{
					label = m_Chart.ChartLabels.LabelsCollection.AddNewLabel();
					label.Compass = LabelCompassEnum.BottomRight;
					label.Name = "ValueLabel";
					label.Connected = false;
					label.Style.Font = m_LabelFont;
					label.Style.BackColor = Color.Yellow;
					label.Style.Border.BorderStyle = BorderStyleEnum.SingleRaisedInner;
					label.Style.Border.Thickness = 1;
					label.Style.VerticalAlignment = AlignVertEnum.Near;
					label.Style.HorizontalAlignment = AlignHorzEnum.Center;
					label.Offset = 5;
					int iBorder = m_Chart.Style.Border.Thickness;
					label.AttachMethod = AttachMethodEnum.Coordinate;
					label.Visible = true;
				}
				label.AttachMethodData.X = x;
				label.AttachMethodData.Y = y;
				label.AttachMethodData.PointIndex = iPointIdx;
				if (!ShowY2 || iPointIdx >= m_Series1.Y.Length)
				{
					// Shows x with one decimal and y with two, for example x=1.5, y=72.00.
					label.Text = string.Format("x={0:#0.0}, y={1:#0.00}", m_Series0.X[iPointIdx], m_Series0.Y[iPointIdx]);
				}
				else
				{
					label.Text = string.Format("x={0:#0.0}, y={1:#0.00}, y2={2:#0.00}", m_Series0.X[iPointIdx], m_Series0.Y[iPointIdx], m_Series1.Y[iPointIdx]);
				}
				return;
			}

			// pass invalid index to hide value label
			AddValueLabel(-1, -1);
		}

		/// <summary>
		/// Converts the cursor to data coordinates in group 0 and takes the name of the first alarm
		/// zone whose X extent strictly contains that point, so a point exactly on a zone boundary
		/// matches no zone. The label is created on the first match, anchored at the chart's
		/// bottom-right corner and placed up and to the left of it. It is removed when no zone
		/// matches.
		/// </summary>
		private void AddStageLabel(int x, int y)
		{	// valid ond mouse move event only

			string strName = "";
			double dData=0.0;
			double dResult=0.0;
			m_Chart.ChartGroups[0].CoordToDataCoord(x, y, ref dData, ref dResult);
			
			foreach(AlarmZone zone in m_Chart.ChartArea.PlotArea.AlarmZones)
			{
				if (zone.NearExtent < dData && zone.FarExtent > dData)
				{
					strName = zone.Name;
					break;
				}
			}
		

			// show stage label
			C1.Win.C1Chart.Label label = m_Chart.ChartLabels["StageLabel"];		
			if (strName != "")
			{
				// display the data
				if (label == null)
				{
					label = m_Chart.ChartLabels.LabelsCollection.AddNewLabel();
					label.Compass = LabelCompassEnum.TopLeft;
					label.Name = "StageLabel";
					label.Connected = false;
					label.Style.Font = m_LabelFont;
					label.Style.BackColor = Color.White;
					label.Style.Border.BorderStyle = BorderStyleEnum.PlainRaised;
					label.Style.Border.Thickness = 1;
					label.Style.HorizontalAlignment = AlignHorzEnum.Center;
					label.Offset = 15;
					int iBorder = m_Chart.Style.Border.Thickness;
					label.AttachMethod = AttachMethodEnum.Coordinate;
					label.AttachMethodData.X = m_Chart.Size.Width - iBorder;
					label.AttachMethodData.Y = (m_Chart.Size.Height - label.Style.Font.SizeInPoints);
					label.Visible = true;
				}
				// The prefix comes from GenFunc.LoadString. The zone name already carries its
				// start and end times from AddAZone.
				label.Text = GenFunc.LoadString("Stage") + ": " + strName;
			}
			else	// zone not found
			{
				if (label != null)
				{
					label.Visible = false;
					m_Chart.ChartLabels.LabelsCollection.Remove(label);
				}
			}
		}

		/// <summary>
		/// Updates both hover labels for the point under the cursor, passing (-1, -1) outside the
		/// plot area so the value label is removed. During a drag, it also records the mouse x and
		/// repaints so that OnPaint moves the line.
		/// </summary>
		public void OnMouseMove(object sender, MouseEventArgs e)
		{
			ChartRegionEnum ChartRegion = m_Chart.ChartRegionFromCoord(e.X, e.Y);
			if (ChartRegion == ChartRegionEnum.PlotArea)
			{
				this.AddValueLabel(e.X, e.Y);
				this.AddStageLabel(e.X, e.Y);
			}
			else
			{
				this.AddValueLabel(-1, -1);
				this.AddStageLabel(-1, -1);
			}

			if (m_bGrabMode)
			{
				m_MouseXPt = e.X;
				m_Chart.Invalidate();
			}
		}
		#endregion

		#region Properties

		public bool ShowMarker
		{
			set
			{
				m_bShowMarker = value;
			}
			get
			{
				return m_bShowMarker;
			}
		}

		public int MarkerIndex
		{
			set
			{
				if (m_MarkerIndex == value)
				{
					return;
				}
				// The bound is checked against the pulse series length, which OnPaint indexes.
				// Out-of-range values are ignored without any error.
				if (value >= 0 && value < m_Series0.X.Length)
				{
					m_MarkerIndex = value;
					m_Chart.Invalidate();
				}
			}
			get
			{
				return m_MarkerIndex;
			}
		}

		public bool ShowLegend
		{
			set
			{
				m_Chart.Legend.Visible = value;
			}
			get
			{
				return m_Chart.Legend.Visible;
			}
		}

		/// <summary>
		/// Shows or hides the pressure group together with its axis, while the getter reports only
		/// the group's visibility. AddValueLabel reads this property to decide whether to add a y2
		/// value.
		/// </summary>
		public bool ShowY2
		{
			set
			{
				m_Chart.ChartGroups[1].Visible = value;
				m_Chart.ChartArea.AxisY2.Visible = value;
				return;
			}
			get
			{
				return m_Chart.ChartGroups[1].Visible;
			}
		}

		#endregion
		
		/// <summary>
		/// Adds a full-height zone from iStart to iStop on the X axis, and does nothing when the
		/// two are equal. The name shows both bounds as the whole part and the fraction times 60,
		/// each padded to two digits. For example, 0.25 to 2.5 is labelled (00:15 - 02:30).
		/// </summary>
		public void AddAZone(string strName, float iStart, float iStop, Color clr)
		{
			if(iStart == iStop)
			{
				return;
			}

			// add zone into chart area - stage dynamically
			AlarmZone zone = m_Chart.ChartArea.PlotArea.AlarmZones.AddNewZone();
			string strStart = string.Format("{0:#00}:{1:#00}", Math.Floor(iStart), Convert.ToInt32((iStart*60)%60));
			string strEnd   = string.Format("{0:#00}:{1:#00}", Math.Floor(iStop),  Convert.ToInt32((iStop*60)%60));
			zone.Name = strName +" ("+ strStart + " - " + strEnd + ")";
			zone.BackColor = clr;
			zone.NearExtent = iStart;
			zone.FarExtent = iStop;
			// Setting the lower and upper extents to the int limits makes the zone span the whole
			// Y range.
			zone.LowerExtent = int.MinValue;
			zone.UpperExtent = int.MaxValue;
			zone.Visible=true;
		}

		/// <summary>
		/// Same as the overload above, but also draws a hatch pattern over the back colour.
		/// </summary>
		public void AddAZone(string strName, float iStart, float iStop, Color clr, System.Drawing.Drawing2D.HatchStyle hs)
		{
			if(iStart == iStop)
			{
				return;
			}

			// add zone into chart area - stage dynamically
			AlarmZone zone = m_Chart.ChartArea.PlotArea.AlarmZones.AddNewZone();
			string strStart = string.Format("{0:#00}:{1:#00}", Math.Floor(iStart), Convert.ToInt32((iStart*60)%60));
			string strEnd   = string.Format("{0:#00}:{1:#00}", Math.Floor(iStop),  Convert.ToInt32((iStop*60)%60));
			zone.Name = strName +" ("+ strStart + " - " + strEnd + ")";
			zone.BackColor = clr;
			zone.PatternVisible=true;
			zone.PatternStyle = hs;
			zone.NearExtent = iStart;
			zone.FarExtent = iStop;
			zone.LowerExtent = int.MinValue;
			zone.UpperExtent = int.MaxValue;
			zone.Visible=true;
		}

		/// <summary>
		/// Clears all zones first, so repeated calls replace the zones rather than add to them. The
		/// three phases share their boundaries, and a phase whose start equals its stop is left
		/// out.
		/// </summary>
		public void AddZones(float iPreStart, float iExStart, float iExStop, float iRecStop)
		{
			// add zone into chart area - stage dynamically
			m_Chart.ChartArea.PlotArea.AlarmZones.Clear();

			AddAZone("Pre-Exercise Phase", iPreStart, iExStart, Color.FloralWhite, System.Drawing.Drawing2D.HatchStyle.SmallConfetti);
			AddAZone("Exercise Phase",     iExStart,  iExStop,  Color.MintCream, System.Drawing.Drawing2D.HatchStyle.Divot);
			AddAZone("Recovery Phase",     iExStop,   iRecStop, Color.LightBlue,  System.Drawing.Drawing2D.HatchStyle.DottedDiamond);
		}

		/// <summary>
		/// Adds a new connected label on each call, pinned at data x xVal and at the Y axis maximum
		/// read at call time. These labels have no name, and ResetChart does not remove them.
		/// </summary>
		public void AddStageLabel(string str, float xVal)
		{
			C1.Win.C1Chart.Label label0 = m_Chart.ChartLabels.LabelsCollection.AddNewLabel();
			label0.Text = str;
			label0.AttachMethodData.GroupIndex = 0;
			label0.AttachMethodData.SeriesIndex = -1;
			label0.AttachMethodData.X = xVal;
			label0.AttachMethodData.Y = m_Chart.ChartArea.AxisY.Max;
			label0.Connected = true;
			label0.Compass = LabelCompassEnum.Center;
			label0.AttachMethod = AttachMethodEnum.Coordinate;
			label0.Style.Border.BorderStyle = BorderStyleEnum.Schematic;
			label0.Style.HorizontalAlignment = AlignHorzEnum.Center;
			label0.Style.VerticalAlignment = AlignVertEnum.Near;
			label0.Visible=true;
		}

		#region add/remove marking series

		/// <summary>
		/// Copies point index from both main series into the marking series, so the index must be
		/// valid in both the pulse and the pressure series. Adding the same index twice stores two
		/// copies.
		/// </summary>
		public void AddSeriesXPoint(int index)
		{
			m_Series0_X.X.Add(m_Series0.X[index]);
			m_Series0_X.Y.Add(m_Series0.Y[index]);
			m_Series1_X.X.Add(m_Series1.X[index]);
			m_Series1_X.Y.Add(m_Series1.Y[index]);
		}

		/// <summary>
		/// Finds the first marked entry whose X equals the pulse X at index, then removes that
		/// position from all four marking arrays. This relies on AddSeriesXPoint adding to all four
		/// arrays together, which keeps their positions aligned. Nothing happens when no entry
		/// matches.
		/// </summary>
		public void RemoveSeriesXPoint(int index)
		{
			int idx = m_Series0_X.X.IndexOf(m_Series0.X[index]);
			if (idx != -1)
			{
				m_Series0_X.X.RemoveAt(idx);
				m_Series0_X.Y.RemoveAt(idx);
				m_Series1_X.X.RemoveAt(idx);
				m_Series1_X.Y.RemoveAt(idx);
			}
		}

		#endregion add/remove marking series
	}
}
