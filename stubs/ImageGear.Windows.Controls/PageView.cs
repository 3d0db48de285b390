// Stand-in for the imaging toolkit's WPF page viewer (ImageGear.Windows.Controls.PageView).
// Written from the callers in 220 (the ART annotation controls): a control that shows one page through a
// core page display, with a canvas that the annotation controls draw their rubber bands on.
using System;
using System.Drawing;
using System.Windows.Controls;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.Windows.Controls
{
    public class PageView : UserControl, IImGearScrollableView
    {
        private readonly Canvas _canvas = new Canvas();
        private ImGearScrollInfo _horizontal;
        private ImGearScrollInfo _vertical;

        public PageView()
        {
            this.Content = _canvas;
        }

        /// <summary>The page shown.</summary>
        public ImGearPage Page { get; set; }

        /// <summary>The display that lays the page (and its ART page) out in the view.</summary>
        public PageViewDisplay Display { get; set; }

        /// <summary>The canvas over the page that interactive drawing goes on.</summary>
        public Canvas Canvas
        {
            get { return _canvas; }
        }

        /// <summary>Raised after the view has been redrawn or scrolled.</summary>
        public event EventHandler Updated;

        /// <summary>Redraws the annotations over the page.</summary>
        public void UpdateAnnotations(bool update)
        {
            if (!update)
                return;
            InvalidateVisual();
            EventHandler handler = Updated;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        public void GetScrollParams(ImGearScrollBarType scrollBarType, ref ImGearScrollInfo scrollInfo)
        {
            scrollInfo = scrollBarType == ImGearScrollBarType.VERTICAL ? _vertical : _horizontal;
        }

        public void SetScrollParams(ImGearScrollBarType scrollBarType, ImGearScrollInfo scrollInfo, bool redraw)
        {
            if (scrollBarType == ImGearScrollBarType.VERTICAL)
                _vertical = scrollInfo;
            else
                _horizontal = scrollInfo;
        }

        public bool IsScrollBarVisible(ImGearScrollBarType scrollBarType)
        {
            return false;
        }

        public void ShowScrollBar(ImGearScrollBarType scrollBarType, bool state)
        {
        }

        public void EnableScrollBar(ImGearScrollBarType scrollBarType, bool state)
        {
        }

        public bool IsScrollBarEnabled(ImGearScrollBarType scrollBarType)
        {
            return false;
        }

        public ImGearSize GetScrollBarDimensions(ImGearScrollBarType scrollBarType)
        {
            return new ImGearSize();
        }

        public ImGearRectangle ClientRectangle
        {
            get { return new ImGearRectangle(0, 0, (int)ActualWidth, (int)ActualHeight); }
        }
    }
}
