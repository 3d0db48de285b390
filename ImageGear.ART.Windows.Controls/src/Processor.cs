/*
 * Abstract base for the annotator's mouse-mode handlers. Subclasses receive mouse and scroll
 * events in view coordinates and share the annotator, a cursor bound to the page view, and a point
 * tracker set up with the annotator's settings. Tool, aggregate select, page view and page are all
 * read live through the annotator, so they follow its current state. HitTest gives subclasses a
 * mark lookup that tolerates a pointer slightly off the mark.
 */
using System;
using ImageGear.Core;

namespace ImageGear.ART.Windows.Controls
{
	internal abstract class Processor
	{
		private Annotator _annotator;

		protected Cursor _cursor;

		public abstract void UpdateCursor(double x, double y);
		public abstract void MouseDown(double x, double y, bool isRightButton);
		public abstract void MouseUp(double x, double y, bool isRightButton);
		public abstract void MouseMove(double x, double y);
		internal abstract void OnScroll(object sender, EventArgs e);

		//
		// Properties
		//

		protected Annotator Annotator
		{
			get { return _annotator; }
		}

		protected ImGearARTMarkType Tool
		{
			get { return _annotator.Tool; }
			set { _annotator.Tool = value; }
		}

		protected bool IsAggregateSelect
		{
			get { return _annotator.IsAggregateSelect; }
		}

		public ImageGear.Windows.Controls.PageView PageView
		{
			get
			{
				return _annotator.PageView;
			}
		}

		public virtual ImGearARTPage Page
		{
			get 
			{ 
				// Returns null instead of failing when the view or its display is not set yet.
				if (PageView == null)
				{
					return null;
				}

				if (PageView.Display == null)
				{
					return null;
				}

				return ((ImageGear.Display.ImGearPageDisplay)PageView.Display).ARTPage as ImGearARTPage; 
			}

		}

		// Protected

		protected MouseTracker _mouseTracker = new MouseTracker();

		public Processor(Annotator annotator)
		{
			// Must be assigned first, because PageView reads _annotator and the Cursor is built
			// from PageView.
			_annotator = annotator;
			_cursor = new Cursor(PageView);
			_mouseTracker.Settings = annotator.Settings;
		}

		public int HitTest(double x, double y)
		{
			int result = -1;
			ImGearDoublePoint[] testArea;

			//make sure that the mouse is over an item.
			//Looks for items within +- 2 pixels of where the mouse position was recorded.
			ImGearDoublePoint[] HitTestPoints = new ImGearDoublePoint[9]
			{
				new ImGearDoublePoint(x,y), new ImGearDoublePoint(x-1,y),
				new ImGearDoublePoint(x+1,y), new ImGearDoublePoint(x-2,y),
				new ImGearDoublePoint(x+2,y), new ImGearDoublePoint(x,y-1),
				new ImGearDoublePoint(x,y+1), new ImGearDoublePoint(x,y-2),
				new ImGearDoublePoint(x,y+2)
			};

			testArea = HitTestPoints;
			// Probes a cross of nine points in order: the centre, then ±1 and ±2 along X, then
			// along Y. It returns the first non-negative result, so the centre takes priority, and
			// -1 means no probe hit a mark.
			for (int i = 0; i < testArea.Length; i++)
			{
				//Try hit testing a variety of points near the mouse.
				// break from the loop, if we hit a mark.
				result = PageView.Display.HitTestCanvas(testArea[i], PageView, PageView.Canvas, 0, 0);
				if (result >= 0)
				{
					break;
				}
			}

			return result;
		}
	}
}
