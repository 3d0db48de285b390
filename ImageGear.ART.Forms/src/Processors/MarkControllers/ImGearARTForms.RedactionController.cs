/*
 * Builds redaction marks as axis-aligned rectangles from two opposite corners given in either
 * order, and lets their bounds be replaced later. In legacy appearance mode the template's fill
 * color is replaced.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.ART;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    /// <summary>
    /// Redaction controller allows drawing of filled rectangles
    /// </summary>
    class RedactionController : ImGearARTFormsRectangleController
    {
        /// <summary>
        /// Create a redaction ART mark.
        /// </summary>
        /// <param name="points">The point array.</param>
        /// <param name="createData">The create data.</param>
        /// <returns>The redaction ART mark.</returns>
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ImGearARTFormsMarkController.ToArray(points);

            // Normalizes the corners: (8, 3) and (2, 9) give origin (2, 3), width 7 and height 7,
            // with the +1 making the size include both corner pixels.
            ImGearRectangle rect = new ImGearRectangle(
                Math.Min(imageGearPoints[0].X, imageGearPoints[1].X),
                Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y),
                Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X) + 1,
                Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y) + 1
            );

            // The annotator's redaction template supplies every other property; only position and
            // size are set here.
            ImGearARTRedaction mark = (ImGearARTRedaction)createData.Annotator.Templates.Redaction.Clone();
            mark.X = rect.Left;
            mark.Width = rect.Width;
            mark.Y = rect.Top;
            mark.Height = rect.Height;

            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                mark.FillColor = new ImGearRGBQuad(0x00, 0x00, 0x00);
            }

            return mark;
        }

        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTRedaction l = (ImGearARTRedaction)mark;

            // Copies the rectangle as given, with no normalization or +1 adjustment, unlike
            // CreateMark.
            l.X = newBounds.Left;
            l.Y = newBounds.Top;
            l.Width = newBounds.Width;
            l.Height = newBounds.Height;
        }
    }
}
