/*
 * Handles pointer input without editing marks: UpdateCursor, MouseDown, MouseUp and OnScroll do
 * nothing, and MouseMove only feeds the pointer position to the shared mouse tracker.
 */
using System;

namespace ImageGear.ART.Windows.Controls
{
    internal sealed class ViewProcessor : Processor
    {
        public ViewProcessor(Annotator annotator)
            : base(annotator)
        {
        }

        public override void UpdateCursor(double x, double y)
        {
        }

        public override void MouseDown(double x, double y, bool isRightButton)
        {
        }

        public override void MouseUp(double x, double y, bool isRightButton)
        {
        }

        public override void MouseMove(double x, double y)
        {
            _mouseTracker.Track(x, y);
        }

        internal override void OnScroll(object sender, EventArgs e)
        {
        }

    }
}
