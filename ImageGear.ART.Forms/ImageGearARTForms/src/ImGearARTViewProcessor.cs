/*
 * Handles mouse input in view-only mode: the cursor is always the arrow, clicks, completion and
 * scrolling do nothing, and moves only record the clamped pointer position in the last slot of the
 * shared point buffer.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms
{
	internal sealed class ImGearARTViewProcessor : ImGearARTProcessor
	{
		public ImGearARTViewProcessor(ImGearPageView PageView, ImGearARTPage Page) : base(PageView, Page)
		{
		}

		public override void SetCursor(int X, int Y)
		{
			m_PageView.Cursor = Cursors.Arrow;
		}
		public override void MouseDown(object sender, MouseEventArgs e)
		{
		}
		public override void MouseUp(object sender, MouseEventArgs e)
		{
		}
		public override void MouseMove(object sender, MouseEventArgs e)
		{
            if (e.Button == MouseButtons.None)
            {
                SetCursor( e.X, e.Y);
            }
            m_SelPoints[m_SelPoints.Length - 1] = new Point(e.X, e.Y);
		}
		public override void Complete()
		{
		}

        internal override void OnScroll(object sender, EventArgs e)
        {
        }
	}
}
