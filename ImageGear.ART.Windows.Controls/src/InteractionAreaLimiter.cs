// Written from the callers in 220 (CreateAction, SelectAction, MoveAction), in the manner of the WinForms
// annotator's InteractionAreaLimiter (052): keeps points and moves inside the annotator's interaction area.
using System;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Windows.Controls
{
    internal class InteractionAreaLimiter
    {
        private Annotator _annotator;
        private ImGearARTPage _page;

        internal InteractionAreaLimiter(Annotator annotator, ImGearARTPage page)
        {
            _annotator = annotator;
            _page = page;
        }

        /// <summary>The area as a rectangle in image coordinates (left, top, right, bottom).</summary>
        private void GetArea(out int left, out int top, out int right, out int bottom)
        {
            if (_annotator.Settings.InteractionArea == InteractionArea.Image)
            {
                left = 0;
                top = 0;
                right = _annotator.PageView.Page.DIB.Width;
                bottom = _annotator.PageView.Page.DIB.Height;
                return;
            }

            // The view's corners projected into image space; a rotated or flipped display can swap them.
            ImGearPoint[] corners = {
                new ImGearPoint(0, 0),
                new ImGearPoint((int)_annotator.PageView.ActualWidth, (int)_annotator.PageView.ActualHeight)
            };
            _page.ConvertCoordinates(_annotator.PageView, _annotator.PageView.Display, ImGearCoordConvModes.DEVICE_TO_IMAGE, corners);
            left = Math.Min(corners[0].X, corners[1].X);
            right = Math.Max(corners[0].X, corners[1].X);
            top = Math.Min(corners[0].Y, corners[1].Y);
            bottom = Math.Max(corners[0].Y, corners[1].Y);
        }

        /// <summary>Whether a point in image coordinates lies outside the area (bounds inclusive).</summary>
        internal bool IsPointOutOfArea(ImGearPoint point)
        {
            int left, top, right, bottom;
            GetArea(out left, out top, out right, out bottom);
            return point.X < left || point.Y < top || point.X > right || point.Y > bottom;
        }

        /// <summary>Clamps points in image coordinates into the area, in place.</summary>
        internal void Evaluate(ImGearPoint[] points)
        {
            int left, top, right, bottom;
            GetArea(out left, out top, out right, out bottom);
            for (int i = 0; i < points.Length; i++)
            {
                points[i].X = Math.Min(Math.Max(points[i].X, left), right);
                points[i].Y = Math.Min(Math.Max(points[i].Y, top), bottom);
            }
        }

        /// <summary>
        /// Clamps points in device (view) coordinates: they go to image space, are clamped there and come
        /// back. The caller's points are not changed.
        /// </summary>
        internal ImGearPoint[] EvaluateD(ImGearPoint[] points)
        {
            ImGearPoint[] result = new ImGearPoint[points.Length];
            for (int i = 0; i < points.Length; i++)
            {
                result[i].X = points[i].X;
                result[i].Y = points[i].Y;
            }
            _page.ConvertCoordinates(_annotator.PageView, _annotator.PageView.Display, ImGearCoordConvModes.DEVICE_TO_IMAGE, result);
            Evaluate(result);
            _page.ConvertCoordinates(_annotator.PageView, _annotator.PageView.Display, ImGearCoordConvModes.IMAGE_TO_DEVICE, result);
            return result;
        }

        /// <summary>
        /// Limits a move by dx, dy so that bounds (the marks' bounds before the move, image coordinates)
        /// stay inside the area. A null rectangle leaves dx and dy as they are.
        /// </summary>
        internal void Evaluate(IImGearRectangle bounds, ref int dx, ref int dy)
        {
            if (bounds == null)
                return;

            int left, top, right, bottom;
            GetArea(out left, out top, out right, out bottom);

            if (bounds.Left + dx < left)
                dx = left - bounds.Left;
            if (bounds.Right + dx > right)
                dx = right - bounds.Right;
            if (bounds.Top + dy < top)
                dy = top - bounds.Top;
            if (bounds.Bottom + dy > bottom)
                dy = bottom - bounds.Bottom;
        }
    }
}
