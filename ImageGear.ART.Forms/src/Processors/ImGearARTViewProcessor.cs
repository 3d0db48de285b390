/*
 * Implements a view-only processor for an ART page view: construction hides popups, the cursor is
 * always the arrow, and mouse down, mouse up, completion and scrolling do nothing. A mouse move
 * with no button held refreshes the cursor, and every move stores the pointer position.
 */
using System;
using System.Windows.Forms;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms.Processors
{
    internal sealed class ImGearARTViewProcessor : ImGearARTProcessor
    {
        public ImGearARTViewProcessor(ImGearPageView pageView, ImGearARTPage page)
            : base(pageView, page)
        {
            HidePopups();
        }

        public override void SetCursor(int x, int y)
        {
            pageView.Cursor = Cursors.Arrow;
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
                SetCursor(e.X, e.Y);
            }
            
            // The position is stored even while a button is pressed, and it goes into the last
            // slot of the inherited input array.
            inputPoints[inputPoints.Length - 1] = new System.Drawing.Point(e.X, e.Y);            
        }

        public override void Complete()
        {
            
        }

        internal override void OnScroll(object sender, EventArgs e)
        {
        }
    }
}
