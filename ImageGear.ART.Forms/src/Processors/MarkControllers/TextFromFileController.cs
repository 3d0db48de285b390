/*
 * Controller for text-from-file marks. CreateMark takes the first two creation points as opposite
 * corners, gives that rectangle to a copy of the annotator's TextFromFile template, and makes the
 * text red in legacy appearance mode. UpdateBounds copies new bounds onto an existing mark.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    /// <summary>
    /// Controller that operates with ImGearARTTextFromFile.
    /// </summary>
    class TextFromFileController : TextBaseController
    {
        /// <summary>
        /// Creates a new mark.
        /// </summary>
        /// <param name="points">The points for mark.</param>
        /// <param name="createData">Creation data.</param>
        /// <returns></returns>
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Only the first two points are used, so creation needs at least two.
            ImGearPoint[] markPoints = ToArray(points);
            // The order of the corners does not matter, and both edges are counted. For example,
            // (0,0) and (99,49) give a size of 100 by 50.
            var rect = new ImGearRectangle(Math.Min(markPoints[0].X, markPoints[1].X),
                Math.Min(markPoints[0].Y, markPoints[1].Y),
                Math.Abs(markPoints[1].X - markPoints[0].X) + 1,
                Math.Abs(markPoints[1].Y - markPoints[0].Y) + 1);

            ImGearARTTextFromFile mark = (ImGearARTTextFromFile)createData.Annotator.Templates.TextFromFile.Clone();
            mark.X = rect.Left;
            mark.Width = rect.Width;
            mark.Y = rect.Top;
            mark.Height = rect.Height;

            // Only the text color changes in legacy mode. The font size is kept from the template.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
                mark.TextColor = new ImGearRGBQuad(255, 0, 0);

            return mark;
        }

        /// <summary>
        /// Updates the bounds of a TextFromFile mark.
        /// </summary>
        /// <param name="newBounds">The new bounds.</param>
        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            // The mark takes the given bounds directly, with no +1.
            var label = (ImGearARTTextFromFile)mark;
            label.X = newBounds.Left;
            label.Y = newBounds.Top;
            label.Width = newBounds.Width;
            label.Height = newBounds.Height;
        }
    }
}
