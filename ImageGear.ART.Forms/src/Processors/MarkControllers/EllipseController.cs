/*
 * Mouse controller for ellipse marks: builds a new mark from a template using the first two points
 * as opposite corners, previews it as a filled ellipse, and rewrites an existing mark's bounds.
 */
using System;
using System.Collections.Generic;

using ImageGear.ART;
using ImageGear.Core;
using System.Drawing;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	class EllipseController : ImGearARTFormsRectangleController
	{
		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ToArray(points);
            ImGearRGBQuad fillColor = new ImGearRGBQuad(0, 0, 0);
            ImGearRGBQuad borderColor = new ImGearRGBQuad(255, 255, 0);
            // Normalizes the two corners in any order; the +1 makes both endpoints inclusive.
            // Example: (10,20) and (4,25) give left 4, top 20, width 7, height 6, and a click
            // without drag gives 1×1.
            ImGearRectangle rect = new ImGearRectangle(
                Math.Min(imageGearPoints[0].X, imageGearPoints[1].X), 
                Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y), 
                Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X)+1, 
                Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y)+1);

            // Cloning keeps the template's appearance; only the geometry is set here.
            ImGearARTEllipse newEllipse = (ImGearARTEllipse)createData.Annotator.Templates.Ellipse.Clone();
            newEllipse.X = rect.Left;
            newEllipse.Width = rect.Width;
            newEllipse.Y = rect.Top;
            newEllipse.Height = rect.Height;
            return newEllipse;
        }

        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
            DrawFilledEllipse(previewData.Graphics, ToArray(points));
        }

        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTEllipse ellipce = (ImGearARTEllipse)mark;
            ellipce.X = newBounds.Left;
            ellipce.Y = newBounds.Top;
            ellipce.Width = newBounds.Width;
            ellipce.Height = newBounds.Height;
        }

        /// <summary>
        /// Uses the same corner math as CreateMark, so the preview matches the created mark; the
        /// brush is disposed after the single fill.
        /// </summary>
        protected static void DrawFilledEllipse(Graphics gr, ImGearPoint[] imageGearPoints)
        {
			SolidBrush brush=new SolidBrush(ImGearARTFormsMarkController.MarkColor);
            gr.FillEllipse(brush,
                Math.Min(imageGearPoints[0].X, imageGearPoints[1].X),
                Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y),
                Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X)+1,
                Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y)+1);
			brush.Dispose();
        }
	}
}
