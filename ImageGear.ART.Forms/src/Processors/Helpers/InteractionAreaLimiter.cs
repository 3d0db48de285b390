/*
 * Keeps the points and rectangles a mark processor works with inside its interaction area, which
 * is either the image bounds or the visible view. The IImGearPoint and rectangle versions work in
 * page (paper) coordinates. The System.Drawing.Point version takes visible coordinates, converts
 * them to paper space, clamps them through the IImGearPoint version and converts them back. Every
 * method reads the processor's InteractionArea on each call, so a change to that setting applies
 * at once; any other area value leaves the input as it is. IsPointOutOfArea only tests and does
 * not clamp.
 */
using System;
using System.Windows.Forms;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Forms.Processors.Helpers
{
    internal class InteractionAreaLimiter
    {
        /// <summary>
        /// Holds the processor itself, not a copy of its settings, so the page, view, graphics and
        /// area are read fresh on every call.
        /// </summary>
        ImGearARTProcessor artProcessor;
        internal InteractionAreaLimiter(ImGearARTProcessor processor)
        {
            this.artProcessor = processor;
        }

        /// <summary>
        /// Returns a new point, so the argument is never changed. In Image mode the allowed range
        /// is 0 to the DIB width and height inclusive; with a width of 100, (120, -5) becomes (100,
        /// 0).
        /// </summary>
        internal IImGearPoint Evaluate(IImGearPoint point)
        {
            IImGearPoint newPoint = new ImGearPoint(point);
            if (this.artProcessor.InteractionArea == ImGearARTInteractionArea.Image)//Values in image space
            {
                int imageWidth = artProcessor.PageView.Display.Page.DIB.Width;
                int imageHeight = artProcessor.PageView.Display.Page.DIB.Height;

                if (point.X > imageWidth)
                    newPoint.X = imageWidth;
                if (point.Y > imageHeight)
                    newPoint.Y = imageHeight;
                if (point.X < 0)
                    newPoint.X = 0;
                if (point.Y < 0)
                    newPoint.Y = 0;
            }
            else if (this.artProcessor.InteractionArea == ImGearARTInteractionArea.View)
            {
                ImGearPoint[] firstPoint = { new ImGearPoint(point.X, point.Y)};
                // The view's two corners in visible space; once converted to paper space they
                // bound the area the point is clamped to.
                ImGearPoint[] projectionPoints = {
                                                new ImGearPoint(0, 0),
                                                new ImGearPoint(this.artProcessor.PageView.Width, this.artProcessor.PageView.Height)
                                            };

                // Converts the corners in place. The Min and Max calls below give a valid box on
                // each axis whichever converted corner comes out smaller.
                artProcessor.Page.ConvertCoordinates(artProcessor.PageView, artProcessor.PageView.Display, artProcessor.Graphics, ImGearCoordConvModes.VisibleToPaper, projectionPoints);

                int viewMinX = Math.Min(projectionPoints[0].X, projectionPoints[1].X);
                int viewMaxX = Math.Max(projectionPoints[0].X, projectionPoints[1].X);
                int viewMinY = Math.Min(projectionPoints[0].Y, projectionPoints[1].Y);
                int viewMaxY = Math.Max(projectionPoints[0].Y, projectionPoints[1].Y);

                if (firstPoint[0].X < viewMinX)
                    firstPoint[0].X = viewMinX;
                if (firstPoint[0].Y < viewMinY)
                    firstPoint[0].Y = viewMinY;
                if (firstPoint[0].X > viewMaxX)
                    firstPoint[0].X = viewMaxX;
                if (firstPoint[0].Y > viewMaxY)
                    firstPoint[0].Y = viewMaxY;

                newPoint.X = firstPoint[0].X;
                newPoint.Y = firstPoint[0].Y;
            }

            return newPoint;
        }
        /// <summary>
        /// Limits a move by dx, dy so the rectangle stays inside the area, and writes the allowed
        /// offsets back through the refs. The rectangle is expected to hold the position before the
        /// move. A null rectangle leaves dx and dy untouched.
        /// </summary>
        internal void EvaluateRect(IImGearRectangle rect, ref int dx, ref int dy)
        {
            if (rect == null)
                return;

            if (this.artProcessor.InteractionArea == ImGearARTInteractionArea.Image || this.artProcessor.InteractionArea == ImGearARTInteractionArea.View)
            {
                int startLeft = rect.Left;
                int startTop = rect.Top;
                int startRight = rect.Right;
                int startBottom = rect.Bottom;

                // Offsets the rectangle by the delta. The rectangle is changed in place, so
                // the caller must not depend on its position afterwards.
                rect.Offset(dx, dy);

                // Each corner is clamped on its own, so a rectangle that crosses an edge comes
                // back smaller than the moved one. Only the leading edge is read below, which
                // keeps dx and dy as shifts rather than resizes.
                IImGearRectangle changeRect = Evaluate(rect);

                // Measures the allowed shift on the edge that leads the move. Example: with
                // startRight = 90, dx = 20 and an image width of 100, the clamped right edge lands
                // at 100, so dx becomes 100 - 90 = 10.
                dx = dx > 0 ? changeRect.Right - startRight : changeRect.Left - startLeft;
                // A zero delta takes the trailing branch, so with dy = 0 the result is
                // changeRect.Top - startTop, which stays 0 while the top edge is inside the area.
                dy = dy > 0 ? changeRect.Bottom - startBottom : changeRect.Top - startTop;
            }
        }
        /// <summary>
        /// Clamps the top-left and bottom-right corners independently. A rectangle wholly outside
        /// the area collapses onto the edge; in Image mode with width 100, Left 110 and Right 130
        /// both become 100.
        /// </summary>
        internal IImGearRectangle Evaluate(IImGearRectangle rect)
        {
            IImGearPoint topLeft = Evaluate(new ImGearPoint(rect.Left, rect.Top));
            IImGearPoint btmRight = Evaluate(new ImGearPoint(rect.Right, rect.Bottom));

            return new ImGearRectangle(topLeft, btmRight);
        }
        /// <summary>
        /// Makes a round trip through paper space because the clamp works there. The point comes
        /// back on the image edge or view edge as it appears on screen.
        /// </summary>
        internal System.Drawing.Point Evaluate(System.Drawing.Point point)
        {
            if (this.artProcessor.InteractionArea == ImGearARTInteractionArea.Image || this.artProcessor.InteractionArea == ImGearARTInteractionArea.View)
            {
                ImGearPoint[] imgPoints = { new ImGearPoint(point.X, point.Y) };
                
                artProcessor.Page.ConvertCoordinates(artProcessor.PageView, artProcessor.PageView.Display, artProcessor.Graphics, ImGearCoordConvModes.VisibleToPaper, imgPoints);
                imgPoints[0] = (ImGearPoint) Evaluate(imgPoints[0]);
                artProcessor.Page.ConvertCoordinates(artProcessor.PageView, artProcessor.PageView.Display, artProcessor.Graphics, ImGearCoordConvModes.PaperToVisible, imgPoints);

                return new System.Drawing.Point(imgPoints[0].X, imgPoints[0].Y);
            }

            return point;
        }
        /// <summary>
        /// Image mode converts the point to paper space and tests it against 0 to the DIB size.
        /// View mode tests the raw visible point against 0 to the view size. Points on the boundary
        /// count as inside, matching the inclusive clamp in Evaluate.
        /// </summary>
        internal bool IsPointOutOfArea(System.Drawing.Point point)
        {
            if (this.artProcessor.InteractionArea == ImGearARTInteractionArea.Image)
            {
                int maxX = artProcessor.PageView.Display.Page.DIB.Width;
                int maxY = artProcessor.PageView.Display.Page.DIB.Height;

                ImGearPoint[] imgPoings = { new ImGearPoint(point.X, point.Y) };

                artProcessor.Page.ConvertCoordinates(artProcessor.PageView, artProcessor.PageView.Display, artProcessor.Graphics, ImGearCoordConvModes.VisibleToPaper, imgPoings);

                return imgPoings[0].X < 0 || imgPoings[0].Y < 0 || imgPoings[0].X > maxX || imgPoings[0].Y > maxY;
            }
            else if (this.artProcessor.InteractionArea == ImGearARTInteractionArea.View)
            {
                int maxX = artProcessor.PageView.Width;
                int maxY = artProcessor.PageView.Height;

                return point.X < 0 || point.Y < 0 || point.X > maxX || point.Y > maxY;
            }
            else return false;
        }
    }
}
