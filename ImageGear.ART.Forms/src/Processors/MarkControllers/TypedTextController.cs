/*
 * Turns two drag points into a typed text mark by cloning the annotator's TypedText template and
 * giving the copy the box the points span. UpdateBounds copies given bounds onto an existing mark.
 */
using System;
using System.Collections.Generic;
using ImageGear.ART.Forms.Processors.Helpers;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class TypedTextController : TextBaseController
    {
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Only the first two points are read. From (10, 20) and (4, 25) the box starts at (4,
            // 20) and is 7 by 6, because the +1 counts both end pixels.
            ImGearPoint[] controlPointsArr = ToArray(points);

            ImGearRectangle newSize = new ImGearRectangle(System.Math.Min(controlPointsArr[0].X, controlPointsArr[1].X), System.Math.Min(controlPointsArr[0].Y, controlPointsArr[1].Y),
                System.Math.Abs(controlPointsArr[1].X - controlPointsArr[0].X) + 1, System.Math.Abs(controlPointsArr[1].Y - controlPointsArr[0].Y) + 1);

            // Works on a clone, so the template keeps its defaults for later marks.
            ImGearARTTypedText mark = (ImGearARTTypedText)createData.Annotator.Templates.TypedText.Clone();
            mark.X = newSize.Left;
            mark.Width = newSize.Width;
            mark.Y = newSize.Top;
            mark.Height = newSize.Height;

            // Legacy appearance mode makes the text red whatever the template holds.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                mark.TextColor = new ImGearRGBQuad(255, 0, 0);
            }

            return mark;
        }

        /// <summary>
        /// Copies the bounds as given, with no clamping and no check for negative sizes.
        /// </summary>
        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTTypedText typedText = (ImGearARTTypedText)mark;

            typedText.X = newBounds.Left;
            typedText.Y = newBounds.Top;
            typedText.Width = newBounds.Width;
            typedText.Height = newBounds.Height;
        }
    }
}
