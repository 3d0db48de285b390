/*
 * Handles the mouse while annotations are run rather than edited. Only pointer movement has an
 * effect: it switches the cursor to a hand over any mark that HitTest finds and tracks the last
 * point. Presses, releases and scrolling do nothing.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Windows.Controls
{
	/// <summary>
	/// The RunProccessor is used to handle the mouse states during running an action.
	/// </summary>
	internal sealed class RunProcessor: Processor
	{
		public RunProcessor(Annotator annotator) : base(annotator)
		{
		}

		// Public

		public override void UpdateCursor(double x, double y)
		{
			if (HitTest(x, y) >=0)
			{
				_cursor.SetHand();
			}
			else
			{
				_cursor.SetDefault();
			}
		}

		public override void MouseDown(double x, double y, bool isRightButton)
		{
		}

		public override void MouseUp(double x, double y, bool isRightButton)
		{
		}

		public override void MouseMove(double x, double y)
		{
			UpdateCursor(x, y);
			_mouseTracker.Track(x, y);
		}

        internal override void OnScroll(object sender, EventArgs e)
		{
		}
	}
}
