/*
 * Controller for filled ellipse marks: reuses EllipseController's preview and corner math but
 * clones the FilledEllipse template and edits filled ellipse marks.
 */
using System;
using System.Collections.Generic;

using ImageGear.ART;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	class FilledEllipseController : EllipseController
	{
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ToArray(points);
            ImGearRGBQuad fillColor = new ImGearRGBQuad(255, 0, 0);
            // Same normalization as EllipseController: corners in any order, both endpoints
            // inclusive via +1.
            ImGearRectangle rect = new ImGearRectangle(
                Math.Min(imageGearPoints[0].X, imageGearPoints[1].X),
                Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y),
                Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X)+1,
                Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y)+1);

            ImGearARTFilledEllipse newEllipse = (ImGearARTFilledEllipse)createData.Annotator.Templates.FilledEllipse.Clone();
            newEllipse.X = rect.Left;
            newEllipse.Width = rect.Width;
            newEllipse.Y = rect.Top;
            newEllipse.Height = rect.Height;
            return newEllipse;
        }

        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            // The cast requires the mark to be an ImGearARTFilledEllipse; a plain ellipse mark
            // would throw here.
            ImGearARTFilledEllipse ellipce = (ImGearARTFilledEllipse)mark;
            ellipce.X = newBounds.Left;
            ellipce.Y = newBounds.Top;
            ellipce.Width = newBounds.Width;
            ellipce.Height = newBounds.Height;
        }
	}
}
