/*
 * Turns two drag points into a text stamp mark by cloning the annotator's Stamp template, giving
 * the copy the box the points span and stamping it with the current time. UpdateBounds copies
 * given bounds onto an existing mark.
 */
using System.Collections.Generic;
using ImageGear.ART.Forms.Processors.Helpers;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class TextStampController : TextBaseController
    {
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Only the first two points are read. From (10, 20) and (4, 25) the box starts at (4,
            // 20) and is 7 by 6, because the +1 counts both end pixels.
            ImGearPoint[] controlPointsArr = ToArray(points);

            ImGearRectangle newSize = new ImGearRectangle(System.Math.Min(controlPointsArr[0].X, controlPointsArr[1].X), System.Math.Min(controlPointsArr[0].Y, controlPointsArr[1].Y), 
                System.Math.Abs(controlPointsArr[1].X - controlPointsArr[0].X) + 1, System.Math.Abs(controlPointsArr[1].Y - controlPointsArr[0].Y) + 1);

            ImGearARTTextStamp mark = (ImGearARTTextStamp)createData.Annotator.Templates.Stamp.Clone();
            mark.X = newSize.Left;
            mark.Width = newSize.Width;
            mark.Y = newSize.Top;
            mark.Height = newSize.Height;
            // Replaces the template's text, which was fixed when the templates were built, with
            // the local date and time at creation, formatted by the current culture.
            mark.Text = System.DateTime.Now.ToString();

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
            ImGearARTTextStamp textStamp = (ImGearARTTextStamp) mark;

            textStamp.X = newBounds.Left;
            textStamp.Y = newBounds.Top;
            textStamp.Width = newBounds.Width;
            textStamp.Height = newBounds.Height;
        }
    }
}
