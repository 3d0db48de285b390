/*
 * Creates, previews and re-bounds hollow ellipse marks. The two gathered points are treated as
 * opposite corners in either order and turned into a top-left origin plus an inclusive width and
 * height. CreateMark and DrawHollowEllipse use the same arithmetic, so the preview outline matches
 * the created mark. UpdateBounds copies a given rectangle onto an existing mark.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.ART;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    class HollowEllipseController : EllipseController
    {
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ImGearARTFormsMarkController.ToArray(points);
            // Corners (10, 20) and (4, 30) give origin (4, 20), width 7 and height 11. The +1
            // counts both end pixels, so two equal points still give a 1 by 1 rectangle.
            ImGearRectangle rect = new ImGearRectangle(
                Math.Min(imageGearPoints[0].X, imageGearPoints[1].X),
                Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y),
                Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X) + 1,
                Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y) + 1
            );

            ImGearARTHollowEllipse mark = (ImGearARTHollowEllipse)createData.Annotator.Templates.HollowEllipse.Clone();
            mark.X = rect.Left;
            mark.Width = rect.Width;
            mark.Y = rect.Top;
            mark.Height = rect.Height;

            // Legacy mode replaces the template's border color with a fixed value.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                mark.BorderColor = new ImGearRGBQuad(0xff, 0x00, 0x00);
            }

            return mark;
        }

        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
            // The preview draws only the outline, in the inherited mark color.
            HollowEllipseController.DrawHollowEllipse(previewData.Graphics, ImGearARTFormsMarkController.ToArray(points));
        }

        public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
        {
            ImGearARTHollowEllipse l = (ImGearARTHollowEllipse)mark;

            l.X = newBounds.Left;
            l.Y = newBounds.Top;
            l.Width = newBounds.Width;
            l.Height = newBounds.Height;
        }

        internal static void DrawHollowEllipse(System.Drawing.Graphics gr, ImageGear.Core.ImGearPoint[] imageGearPoints)
        {
            System.Drawing.Pen pen = new System.Drawing.Pen(MarkColor);

            gr.DrawEllipse(
                pen,
                Math.Min(imageGearPoints[0].X, imageGearPoints[1].X),
                Math.Min(imageGearPoints[0].Y, imageGearPoints[1].Y),
                Math.Abs(imageGearPoints[1].X - imageGearPoints[0].X) + 1,
                Math.Abs(imageGearPoints[1].Y - imageGearPoints[0].Y) + 1
            );

            pen.Dispose();
        }
    }
}
