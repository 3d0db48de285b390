/*
 * Turns two drag points into a filled rectangle mark by cloning the annotator's FilledRectangle
 * template and giving the copy the box the points span. UpdateBounds copies given bounds onto an
 * existing mark.
 */
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class FilledRectangleController : ImGearARTFormsRectangleController
    {
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points,
                                                 ImGearARTFormsCreateMarkData createData)
        {
            // Only the first two points are read, and fewer than two throws. From (10, 20) and (4,
            // 25) the box starts at (4, 20) and is 7 by 6, because the +1 counts both end pixels.
            ImGearPoint[] controlPointsArr = ToArray(points);

            // Calculate Newsize
            ImGearRectangle newSize = new ImGearRectangle(System.Math.Min(controlPointsArr[0].X, controlPointsArr[1].X), System.Math.Min(controlPointsArr[0].Y, controlPointsArr[1].Y),
                System.Math.Abs(controlPointsArr[1].X - controlPointsArr[0].X) + 1, System.Math.Abs(controlPointsArr[1].Y - controlPointsArr[0].Y) + 1);

            // Works on a clone, so the template keeps its defaults for later marks.
            ImGearARTFilledRectangle mark = (ImGearARTFilledRectangle)createData.Annotator.Templates.FilledRectangle.Clone();
            mark.X = newSize.Left;
            mark.Width = newSize.Width;
            mark.Y = newSize.Top;
            mark.Height = newSize.Height;

            // Legacy appearance mode makes the fill red whatever the template holds.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                mark.FillColor = new ImGearRGBQuad(255, 0, 0);
            }

            return mark;
        }

        /// <summary>
        /// Copies the bounds as given, with no clamping and no check for negative sizes.
        /// </summary>
        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTFilledRectangle rectangle = (ImGearARTFilledRectangle)mark;

            rectangle.X = newBounds.Left;
            rectangle.Y = newBounds.Top;
            rectangle.Width = newBounds.Width;
            rectangle.Height = newBounds.Height;
        }
    }
}
