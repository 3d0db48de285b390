// Stand-in for the imaging toolkit's Windows Forms page viewer (ImageGear.Windows.Forms.ImGearPageView),
// which no registry serves. Holds the page and display it is given; as a renderer it is not rebuilt, so it
// draws no page. After each paint it raises its after-draw event and calls the painters registered with it,
// as the annotation forms (052/074) and the scanner (025) use them. It is the scrollable view that the
// core's display converts coordinates against: it has no scroll bars, so its scroll position stays at 0.
// The designer's scrolling settings are kept as plain values.
using System;
using System.Drawing;
using System.Windows.Forms;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.Windows.Forms
{
    public class ImGearPageView : Control, IImGearScrollableView
    {
        public delegate void AfterDraw(Graphics gr);

        private ImGearPage page;
        private AfterDraw afterDraw;

        public ImGearPageView()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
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

        public event EventHandler<ImGearAfterDrawEventArgs> AfterDrawEvent;

        public event ScrollEventHandler Scroll;

        public void RegisterAfterDraw(AfterDraw painter)
        {
            afterDraw = painter;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (AfterDrawEvent != null)
                AfterDrawEvent(this, new ImGearAfterDrawEventArgs(e.Graphics));
            if (afterDraw != null)
                afterDraw(e.Graphics);
        }

        void IImGearScrollableView.GetScrollParams(ImGearScrollBarType scrollBarType, ref ImGearScrollInfo scrollInfo)
        {
        }

        void IImGearScrollableView.SetScrollParams(ImGearScrollBarType scrollBarType, ImGearScrollInfo scrollInfo, bool redraw)
        {
        }

        bool IImGearScrollableView.IsScrollBarVisible(ImGearScrollBarType scrollBarType)
        {
            return false;
        }

        void IImGearScrollableView.ShowScrollBar(ImGearScrollBarType scrollBarType, bool state)
        {
        }

        void IImGearScrollableView.EnableScrollBar(ImGearScrollBarType scrollBarType, bool state)
        {
        }

        bool IImGearScrollableView.IsScrollBarEnabled(ImGearScrollBarType scrollBarType)
        {
            return false;
        }

        ImGearSize IImGearScrollableView.GetScrollBarDimensions(ImGearScrollBarType scrollBarType)
        {
            return new ImGearSize();
        }

        ImGearRectangle IImGearScrollableView.ClientRectangle
        {
            get { return new ImGearRectangle(ClientRectangle.X, ClientRectangle.Y, ClientRectangle.Width, ClientRectangle.Height); }
        }
    }

    public class ImGearAfterDrawEventArgs : EventArgs
    {
        public Graphics graphics;

        public ImGearAfterDrawEventArgs(Graphics graphics)
        {
            this.graphics = graphics;
        }
    }
}
