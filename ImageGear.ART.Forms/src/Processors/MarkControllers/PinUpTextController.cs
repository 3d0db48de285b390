/*
 * Controller for pin-up text marks. CreateMark clones the annotator's PinUp template, sets its
 * position and size from the rectangle spanned by the first two creation points, and applies a
 * red, 6-point text style when legacy appearance mode is on. UpdateBounds moves and resizes an
 * existing pin-up mark.
 */
using System;
using System.Collections.Generic;
using ImageGear.Windows.Forms;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    /// <summary>
    /// Controller that operates with ImGearARTPinUpText.
    /// </summary>
    class PinUpTextController : TextBaseController
    {

        /// <summary>
        /// Creates a new mark.
        /// </summary>
        /// <param name="points">The points for mark.</param>
        /// <param name="createData">Creation data.</param>
        /// <returns></returns>
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Uses only the first two points as opposite corners, so at least two are needed.
            ImGearPoint[] markPoints = ToArray(points);
            // Min gives the top-left corner, and Abs plus 1 gives an inclusive size. For example,
            // (3,8) and (9,2) give left 3, top 2, width 7, height 7.
            var rect = new ImGearRectangle(Math.Min(markPoints[0].X, markPoints[1].X),
                Math.Min(markPoints[0].Y, markPoints[1].Y),
                Math.Abs(markPoints[1].X - markPoints[0].X) + 1,
                Math.Abs(markPoints[1].Y - markPoints[0].Y) + 1);

            ImGearARTPinUpText mark = (ImGearARTPinUpText)createData.Annotator.Templates.PinUp.Clone();
            mark.X = rect.Left;
            mark.Width = rect.Width;
            mark.Y = rect.Top;
            mark.Height = rect.Height;

            // In legacy appearance mode, red text at 6 points replaces the template's text color
            // and font size.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                mark.TextColor = new ImGearRGBQuad(255, 0, 0);
                mark.FontSize = 6.0f;
            }

            return mark;
        }

        /// <summary>
        /// Updates the bounds of a ImGearARTPinUpText mark.
        /// </summary>
        /// <param name="newBounds">The new bounds.</param>
        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            // The bounds are applied unchanged.
            var label = (ImGearARTPinUpText)mark;
            label.X = newBounds.Left;
            label.Y = newBounds.Top;
            label.Width = newBounds.Width;
            label.Height = newBounds.Height;
        }
    }
}
