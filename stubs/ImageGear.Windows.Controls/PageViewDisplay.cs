// Stand-in for the page display of the imaging toolkit's WPF viewer: the core's page display with the
// WPF viewer's hit test of the ART marks (called by 220's processors).
using System.Drawing;
using System.Windows.Controls;
using ImageGear.ART;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.Windows.Controls
{
    public class PageViewDisplay : ImGearPageDisplay
    {
        /// <summary>
        /// The ID of the topmost mark of the display's ART page at a point of the view, or -1 where there is none.
        /// </summary>
        public int HitTestCanvas(ImGearDoublePoint point, IImGearScrollableView view, Canvas canvas, int offsetLeft, int offsetTop)
        {
            ImGearARTPage page = ARTPage as ImGearARTPage;
            if (page == null)
                return -1;
            return page.HitTest(new ImGearPoint((int)point.X, (int)point.Y), view, this, (Graphics)null, offsetLeft, offsetTop);
        }
    }
}
