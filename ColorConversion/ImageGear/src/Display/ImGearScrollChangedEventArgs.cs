/*
 * Event data for a scroll bar change: the kind of change, which bar, its scroll information and
 * three flags, all fixed at construction and exposed through read-only properties.
 */
namespace ImageGear.Display
{
    using System;

    public class ImGearScrollChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Only the constructor writes these fields, so an instance never changes afterwards.
        /// </summary>
        private ImGearScrollChangeType scrollChangeType;
        private ImGearScrollBarType scrollBarType;
        private ImGearScrollInfo scrollInformation;
        private bool redrawFlag;
        private bool enabledFlag;
        private bool visibleFlag;

        /// <summary>
        /// Arguments are stored as given, without validation. The three booleans map to Redraw,
        /// IsEnabled and IsVisible, in that order.
        /// </summary>
        public ImGearScrollChangedEventArgs(ImGearScrollChangeType scrollChangeType, ImGearScrollBarType scrollBarType, ImGearScrollInfo scrollInfo, bool redraw, bool isEnabled, bool isVisible)
        {
            this.scrollChangeType = scrollChangeType;
            this.scrollBarType = scrollBarType;
            this.scrollInformation = scrollInfo;
            this.redrawFlag = redraw;
            this.enabledFlag = isEnabled;
            this.visibleFlag = isVisible;
        }

        public ImGearScrollChangeType ScrollChangeType
        {
            get
            {
                return this.scrollChangeType;
            }
        }

        public ImGearScrollBarType ScrollBarType
        {
            get
            {
                return this.scrollBarType;
            }
        }

        public ImGearScrollInfo ScrollInformation
        {
            get
            {
                return this.scrollInformation;
            }
        }

        public bool Redraw
        {
            get
            {
                return this.redrawFlag;
            }
        }

        public bool IsEnabled
        {
            get
            {
                return this.enabledFlag;
            }
        }

        public bool IsVisible
        {
            get
            {
                return this.visibleFlag;
            }
        }
    }
}
