using System;
using System.Drawing;
using C1.Win.C1Chart;

namespace DORDEREX.Stress
{
	/// <summary>
	/// A live trend chart of the current phase: values over the phase's seconds. The time axis
	/// starts at DEFAULT_TIME_BASE seconds and grows a minute at a time as the phase runs on.
	/// </summary>
	internal class RtTrendChart
	{
		protected const int DEFAULT_TIME_BASE = 180;
		protected const int TIME_BASE_STEP = 60;

		protected C1Chart m_Chart;
		private int m_TimeBase;

		public RtTrendChart(C1Chart chart, string strHeader, int nSeries)
		{
			m_Chart = chart;
			m_Chart.Reset();
			m_Chart.Header.Text = strHeader;
			m_Chart.Header.Visible = true;
			m_Chart.Footer.Visible = false;
			m_Chart.Legend.Visible = false;
			m_Chart.Interaction.Enabled = false;
			m_Chart.ChartArea.AxisX.Min = 0;
			m_Chart.ChartArea.AxisX.GridMajor.Visible = true;
			m_Chart.ChartArea.AxisY.GridMajor.Visible = true;
			for (int i = 0; i < nSeries; i++)
			{
				ChartDataSeries s = new ChartDataSeries();
				s.LegendEntry = false;
				s.SymbolStyle.Shape = SymbolShapeEnum.None;
				SeriesGroup(i).ChartData.SeriesList.Add(s);
			}
			TimeBase = DEFAULT_TIME_BASE;
		}

		/// <summary>
		/// The group a series is drawn in; all of them in group 0 unless a chart says otherwise.
		/// </summary>
		protected virtual ChartGroup SeriesGroup(int iSeries)
		{
			return m_Chart.ChartGroups[0];
		}

		protected ChartDataSeries Series(int iSeries)
		{
			return SeriesGroup(iSeries).ChartData.SeriesList[SeriesIndexInGroup(iSeries)];
		}

		protected virtual int SeriesIndexInGroup(int iSeries)
		{
			return iSeries;
		}

		/// <summary>
		/// The length of the time axis in seconds.
		/// </summary>
		public int TimeBase
		{
			get
			{
				return m_TimeBase;
			}
			set
			{
				m_TimeBase = value;
				m_Chart.ChartArea.AxisX.Max = value;
				m_Chart.Invalidate();
			}
		}

		/// <summary>
		/// Adds one point to a series, widening the time axis when the point lies past it.
		/// </summary>
		protected void AddSeriesValue(int iSeries, int nSeconds, double value)
		{
			ChartDataSeries s = Series(iSeries);
			s.X.Add(nSeconds);
			s.Y.Add(value);
			while (nSeconds > m_TimeBase)
			{
				TimeBase = m_TimeBase + TIME_BASE_STEP;
			}
			FitAxis(iSeries);
			m_Chart.Invalidate();
		}

		/// <summary>
		/// Starts a series over with one point at the start of the phase.
		/// </summary>
		protected void RestartSeries(int iSeries, double startValue)
		{
			ChartDataSeries s = Series(iSeries);
			s.PointData.Clear();
			s.X.Add(0);
			s.Y.Add(startValue);
			FitAxis(iSeries);
		}

		/// <summary>
		/// Sets the value axis of a series' group to span the values of the group, with a tenth of
		/// the span (at least 1) around them.
		/// </summary>
		protected void FitAxis(int iSeries)
		{
			ChartGroup group = SeriesGroup(iSeries);
			double min = double.MaxValue, max = double.MinValue;
			foreach (ChartDataSeries s in group.ChartData.SeriesList)
			{
				for (int i = 0; i < s.Y.Length; i++)
				{
					double v = Convert.ToDouble(s.Y[i]);
					min = Math.Min(min, v);
					max = Math.Max(max, v);
				}
			}
			if (min > max)
				return;
			double pad = Math.Max(1.0, (max - min) / 10.0);
			Axis axis = (group == m_Chart.ChartGroups[0]) ? m_Chart.ChartArea.AxisY : m_Chart.ChartArea.AxisY2;
			axis.Min = Math.Floor(min - pad);
			axis.Max = Math.Ceiling(max + pad);
		}
	}

	/// <summary>
	/// Live heart rate trend of the current phase.
	/// </summary>
	internal class RtHrChart : RtTrendChart
	{
		public RtHrChart(C1Chart chart) : base(chart, "HR (bpm)", 1)
		{
			Series(0).LineStyle.Color = Color.Red;
		}

		public void InitForNewPhase(double lastHr)
		{
			TimeBase = DEFAULT_TIME_BASE;
			RestartSeries(0, lastHr);
		}

		public void AddPoint(int nPhaseSeconds, double hr)
		{
			AddSeriesValue(0, nPhaseSeconds, hr);
		}
	}

	/// <summary>
	/// Live ST trend of the current phase: the ST level against the left axis and the ST slope
	/// against the right one, in the units the profile's ST settings choose.
	/// </summary>
	internal class RtStChart : RtTrendChart
	{
		private const int LEVEL = 0;
		private const int SLOPE = 1;

		public RtStChart(C1Chart chart, bool bLevelInMM, bool bSlopeInMvPerSec) : base(chart, "ST", 2)
		{
			m_Chart.ChartArea.AxisY.Text = bLevelInMM ? "mm" : "mV";
			m_Chart.ChartArea.AxisY2.Text = bSlopeInMvPerSec ? "mV/s" : "mm/s";
			m_Chart.ChartArea.AxisY2.Visible = true;
			Series(LEVEL).LineStyle.Color = Color.Brown;
			Series(SLOPE).LineStyle.Color = Color.Blue;
		}

		protected override ChartGroup SeriesGroup(int iSeries)
		{
			return m_Chart.ChartGroups[iSeries == SLOPE ? 1 : 0];
		}

		protected override int SeriesIndexInGroup(int iSeries)
		{
			return 0;
		}

		public void InitForNewPhase(double lastLevel, double lastSlope)
		{
			TimeBase = DEFAULT_TIME_BASE;
			RestartSeries(LEVEL, lastLevel);
			RestartSeries(SLOPE, lastSlope);
		}

		public void SetStPoints(int nPhaseSeconds, double level, double slope)
		{
			AddSeriesValue(LEVEL, nPhaseSeconds, level);
			AddSeriesValue(SLOPE, nPhaseSeconds, slope);
		}

		/// <summary>
		/// Replaces the trend with the given points (another lead or measurement point).
		/// </summary>
		public void ChangeTrendData(int[] phaseTime, double[] levels, double[] slopes)
		{
			Series(LEVEL).PointData.Clear();
			Series(SLOPE).PointData.Clear();
			for (int i = 0; i < phaseTime.Length; i++)
			{
				AddSeriesValue(LEVEL, phaseTime[i], levels[i]);
				AddSeriesValue(SLOPE, phaseTime[i], slopes[i]);
			}
			m_Chart.Invalidate();
		}
	}

	/// <summary>
	/// Live blood pressure trend of the current phase: systolic and diastolic.
	/// </summary>
	internal class RtBpChart : RtTrendChart
	{
		private const int SYSTOLIC = 0;
		private const int DIASTOLIC = 1;

		public RtBpChart(C1Chart chart) : base(chart, "BP (mmHg)", 2)
		{
			Series(SYSTOLIC).LineStyle.Color = Color.Red;
			Series(DIASTOLIC).LineStyle.Color = Color.Blue;
		}

		public void InitForNewPhase(int lastSystolic, int lastDiastolic)
		{
			TimeBase = DEFAULT_TIME_BASE;
			RestartSeries(SYSTOLIC, lastSystolic);
			RestartSeries(DIASTOLIC, lastDiastolic);
		}

		public void AddSeriesPoint(int nPhaseSeconds, int systolic, int diastolic)
		{
			AddSeriesValue(SYSTOLIC, nPhaseSeconds, systolic);
			AddSeriesValue(DIASTOLIC, nPhaseSeconds, diastolic);
		}

		/// <summary>
		/// Replaces the values of the last reading (a corrected entry); the time stays.
		/// </summary>
		public void CorrectLastBp(int systolic, int diastolic)
		{
			ChartDataSeries s = Series(SYSTOLIC);
			ChartDataSeries d = Series(DIASTOLIC);
			if (s.Y.Length == 0 || d.Y.Length == 0)
				return;
			s.Y[s.Y.Length - 1] = systolic;
			d.Y[d.Y.Length - 1] = diastolic;
			FitAxis(SYSTOLIC);
			m_Chart.Invalidate();
		}
	}
}
