/*
 * Handles curve marks. A new mark is built from all the gathered points, an existing mark is
 * resized one point at a time, and the preview is drawn with GDI+ as a curve through the points in
 * the inherited mark color.
 */
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.ART;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    class CurveController : ImGearARTFormsPolyController
    {
        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
            CurveController.DrawCurve(previewData.Graphics, ImGearARTFormsMarkController.ToArray(points));
        }

        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
            ImGearARTCurve curve = (ImGearARTCurve)mark;
            // PointId indexes the curve's point list, so only the grabbed point moves.
            curve.SetPoint(markControllerData.PointId, point);
        }

        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ImGearARTFormsMarkController.ToArray(points);

            ImGearARTCurve mark = (ImGearARTCurve)createData.Annotator.Templates.Curve.Clone();
            // Clears every point the template carries, so the mark holds exactly the gathered
            // points in input order.
            mark.RemovePoints(0, mark.Points.Length);

            foreach (ImGearPoint point in imageGearPoints)
                mark.AddPoint(point);

            return mark;
        }

        private static void DrawCurve(System.Drawing.Graphics gr, ImageGear.Core.ImGearPoint[] points)
        {
            System.Drawing.Pen pen = new System.Drawing.Pen(MarkColor);

            System.Drawing.Point[] gdiPoints = new System.Drawing.Point[points.Length];

            int i = 0;

            foreach (ImageGear.Core.ImGearPoint p in points)
            {
                gdiPoints[i++] = new System.Drawing.Point(p.X, p.Y);
            }

            // Graphics.DrawCurve draws a cardinal spline that passes through each converted point.
            gr.DrawCurve(pen, gdiPoints);

            pen.Dispose();
        }
    }
}
