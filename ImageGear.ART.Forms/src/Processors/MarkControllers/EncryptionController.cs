/*
 * Controller for encryption marks. CreateMark turns the first two creation points into a rectangle
 * and applies it to a copy of the annotator's Encryption template. UpdateBounds moves and resizes
 * an existing encryption mark.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    /// <summary>
    /// Controller that operates with ImGearARTEncryption
    /// </summary>
    class EncryptionController : ImGearARTFormsRectangleController
    {
        /// <summary>
        /// Creates a new mark
        /// </summary>
        public override ImGearARTMark CreateMark(
            IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Only the first two points are read, so at least two are required.
            var rectPoints = ToArray(points);
            // Corners are normalized, and the size includes both edges. For example, (5,5) and
            // (1,9) give left 1, top 5, width 5, height 5.
            var rect = new ImGearRectangle(Math.Min(rectPoints[0].X, rectPoints[1].X),
                Math.Min(rectPoints[0].Y, rectPoints[1].Y),
                Math.Abs(rectPoints[1].X - rectPoints[0].X) + 1,
                Math.Abs(rectPoints[1].Y - rectPoints[0].Y) + 1);

            // The template supplies the look, and only the geometry is set below.
            ImGearARTEncryption mark = (ImGearARTEncryption)createData.Annotator.Templates.Encryption.Clone();
            mark.X = rect.Left;
            mark.Width = rect.Width;
            mark.Y = rect.Top;
            mark.Height = rect.Height;

            return mark;
        }

        /// <summary>
        /// Updates the bounds of the mark
        /// </summary>
        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            // New bounds are copied as they are, with no +1.
            var rectangle = (ImGearARTEncryption)mark;
            rectangle.X = newBounds.Left;
            rectangle.Y = newBounds.Top;
            rectangle.Width = newBounds.Width;
            rectangle.Height = newBounds.Height;
        }
    }
}
