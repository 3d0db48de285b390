/*
 * Turns two drag points into a rectangle mark by cloning the annotator's Rectangle template and
 * giving the copy the box the points span. UpdateBounds writes new bounds onto an existing mark
 * and lets the mark's access controller decide whether negative sizes are kept.
 */
using System.Drawing;
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class RectangleController : ImGearARTFormsRectangleController
    {
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points,
                                                 ImGearARTFormsCreateMarkData createData)
        {
            // Only the first two points are read. From (10, 20) and (4, 25) the box starts at (4,
            // 20) and is 7 by 6, because the +1 counts both end pixels.
            ImGearPoint[] controlPointsArr = ToArray(points);

            // Calculate Newsize
            ImGearRectangle newSize = new ImGearRectangle(System.Math.Min(controlPointsArr[0].X, controlPointsArr[1].X), System.Math.Min(controlPointsArr[0].Y, controlPointsArr[1].Y), 
                System.Math.Abs(controlPointsArr[1].X - controlPointsArr[0].X) + 1, System.Math.Abs(controlPointsArr[1].Y - controlPointsArr[0].Y) + 1);

            // Works on a clone, so the template keeps its defaults for later marks.
            ImGearARTRectangle mark = (ImGearARTRectangle) createData.Annotator.Templates.Rectangle.Clone();
            mark.X = newSize.Left;
            mark.Width = newSize.Width;
            mark.Y = newSize.Top;
            mark.Height = newSize.Height;

            return mark;
        }

        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTRectangle rectangle = (ImGearARTRectangle) mark;
            // An access-denied exception from the check or from any setter is swallowed.
            // Properties already written stay changed and the rest keep their old values.
            try
            {
                // A negative width or height is kept only when there is no access controller or it
                // grants Move; otherwise it is stored as 0. For example, a width of -15 without
                // the Move right becomes 0.
                bool negativeSizeIsAllowed = mark.AccessController == null || mark.AccessController.IsAccessAllowed(ImGearARTAccessRights.Move, mark);

                // Each property is written only when it differs, so bounds that have not changed
                // cause no setter calls.
                if (rectangle.X != newBounds.Left)
                    rectangle.X = newBounds.Left;
                if (rectangle.Y != newBounds.Top)
                    rectangle.Y = newBounds.Top;

                if (rectangle.Width != newBounds.Width)
                {
                    if (negativeSizeIsAllowed || newBounds.Width >= 0)
                    {
                        rectangle.Width = newBounds.Width;
                    }
                    else
                    {
                        rectangle.Width = 0;
                    }
                }

                if (rectangle.Height != newBounds.Height)
                {
                    if (negativeSizeIsAllowed || newBounds.Height >= 0)
                    {
                        rectangle.Height = newBounds.Height;
                    }
                    else
                    {
                        rectangle.Height = 0;
                    }
                }
            }
            catch (ImGearARTAccessDeniedException)
            {
            }
        }
    }
}
