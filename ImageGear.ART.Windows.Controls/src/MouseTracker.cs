#region Using directives

using System;
using ImageGear.Core;

#endregion

namespace ImageGear.ART.Windows.Controls
{
	/// <summary>
	/// An MouseTracker object is used for keeping track of the shape
	/// of the mouse when the user drags it across the screen.
	/// </summary>
	internal class MouseTracker
	{
		private AnnotatorSettings _settings;

		// Currently captured points. 
		private ImGearPoint[] _points;

		private bool _doubleClick;

		/// <summary>
		/// UTC ticks of the previous click, used to detect a double click.
		/// </summary>
		private long _lastClickTicks;

		// Public

		public AnnotatorSettings Settings { set { _settings = value; } }

		/// <summary>
		/// Points that have been captured, either from mouse down - up
		/// action or from drag action. This is an array of N points.
		/// In case of the mouse down - up this array has two elements, 
		/// which start and end capturing. For dragging,
		/// the array has more points, which start and end capturing,
		/// plus intermediate points.
		/// </summary>
		public ImGearPoint[] Points
		{
			get { return _points; }
		}

		/// <summary>
		/// Double click processing was done and the last click was
		/// recognized as double click.
		/// </summary>
		public bool IsDoubleClick
		{
			get { return _doubleClick; }
		}

		// Constructor

		public MouseTracker()
		{
			Reset();
		}

		// Public

		public void Reset()
		{
			// Starts with one point, so Points is never empty and index 0 is always the start.
			_points = new ImGearPoint[1];
		}

		/// <summary>
		/// User started action, remember this position.
		/// </summary>
		public void SetStart(double x, double y)
		{
			// Coordinates are truncated toward zero, so 12.7 becomes 12.
			_points[0].X = (int)x;
			_points[0].Y = (int)y;
		}

		/// <summary>
		/// Track mouse position.
		/// </summary>
		public void Track(double x, double y)
		{
			// Overwrites the last point. Before any Append, that is the start point.
			_points[_points.Length - 1].X = (int)x;
			_points[_points.Length - 1].Y = (int)y;
		}

		/// <summary>
		/// When user presses mouse button, this end of action point is
		/// added to the array of capturing points.
		/// </summary>
		public void Append(double x, double y, bool checkDoubleClick)
		{
			if (checkDoubleClick)
			{
				// The threshold is taken as milliseconds, and a tick is 100 ns. A threshold of 500
				// gives 5,000,000 ticks.
				long delta = 10000L * _settings.DoubleClickThreshold;
				_doubleClick = ((DateTime.UtcNow.Ticks - _lastClickTicks) < delta);
				_lastClickTicks = DateTime.UtcNow.Ticks;
				// A double click adds no point. The timestamp was still updated, so a third quick
				// click also counts as double.
				if (_doubleClick)
				{
					return;
				}
			}

			// The array grows by one per call, copying all earlier points.
			ImGearPoint[] newPoints = new ImGearPoint[_points.Length + 1];
            for (int i = 0; i < _points.Length; i++)
			{
				newPoints[i] = _points[i];
			}
			newPoints[_points.Length].X = (int)x;
			newPoints[_points.Length].Y = (int)y;
			_points = newPoints;
		}

		/// <summary>
		/// Undo action
		/// </summary>
		public void RemoveLast()
		{
			// The start point is never removed.
			if (_points.Length > 1)
			{
				ImGearPoint[] newPoints = new ImGearPoint[_points.Length - 1];
				for (int i = 0; i < newPoints.Length; i++)
				{
					newPoints[i] = _points[i];
				}
				_points = newPoints;
			}
		}
	}
}
