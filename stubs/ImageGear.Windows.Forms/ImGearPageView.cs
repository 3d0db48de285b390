// Stand-in for the imaging toolkit's Windows Forms page viewer (ImageGear.Windows.Forms.ImGearPageView),
// which no registry serves. Holds the page and display it is given; as a renderer it is not rebuilt, so it
// draws no page. The designer's scrolling settings are kept as plain values.
using System;
using System.Drawing;
using System.Windows.Forms;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.Windows.Forms
{
    public class ImGearPageView : Control
    {
        private ImGearPage page;

        public ImGearPageView()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
        }

        public ImGearPage Page
        {
            get { return page; }
            set { page = value; Invalidate(); }
        }

        public ImGearPageDisplay Display { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public bool BindArrowKeyScrolling { get; set; }
        public int HorizontalArrowIncerment { get; set; }
        public int VerticalArrowIncerment { get; set; }
        public bool UseConfiguredScrollbarIncrements { get; set; }
        public EventHandler NotifyPageDown { get; set; }
        public EventHandler NotifyPageUp { get; set; }
    }
}
