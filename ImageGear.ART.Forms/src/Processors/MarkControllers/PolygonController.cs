using System.Collections.Generic;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    /// <summary>
    /// Controller that operates with ImGearARTPolygon mark.
    /// </summary>
    class PolygonController : ImGearARTFormsPolyController
    {
        /// <summary>
        /// Creates a new mark using points that emerged for creation.
        /// </summary>
        /// <param name="points">The points.</param>
        /// <param name="createData">Creation data.</param>
        /// <returns></returns>
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            var markPoints = ToArray(points);
            ImGearARTPolygon mark = (ImGearARTPolygon)createData.Annotator.Templates.Polygon.Clone();
            // The template's points are cleared so the new mark has exactly the points passed in,
            // in the same order.
            mark.RemovePoints(0, mark.Points.Length);
            foreach (var point in markPoints)
                mark.AddPoint(point);
            return mark;
        }

        /// <summary>
        /// Draws preview of polygon.
        /// </summary>
        /// <param name="points">The points.</param>
        /// <param name="previewData">The preview data.</param>
        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
            DrawFilledPolygon(previewData.Graphics, ToArray(points));        
        }

        /// <summary>
        /// Resizes the mark.
        /// </summary>
        /// <param name="point">The point where mouse pointer is.</param>
        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
            ImGearARTPolygon polygon = (ImGearARTPolygon)mark;
            // Only the vertex with the stored PointId moves; the other vertices stay where they
            // are.
            polygon.SetPoint(markControllerData.PointId, point);
        }

        internal static void DrawFilledPolygon(Graphics gr, ImGearPoint[] points)
        {
            Point[] fillPoints = new Point[points.Length];
            int n = 0;
            foreach (ImGearPoint pt in points)
            {
                fillPoints[n++] = new Point(pt.X, pt.Y);
            }
            // Two points enclose no area, so a line is drawn to show the first edge while the
            // polygon is being built.
            if (fillPoints.Length == 2)//draw line instead of polygon
            {
                // GDI+ pens and brushes are disposed right after use. An exception during drawing
                // would skip the Dispose call.
                Pen p = new Pen(MarkColor);
                gr.DrawLine(p, fillPoints[0].X, fillPoints[0].Y, fillPoints[1].X, fillPoints[1].Y);
                p.Dispose();
                return;
            }
            SolidBrush b = new SolidBrush(MarkColor);
            gr.FillPolygon(b, fillPoints);
            b.Dispose();
        }
    }
}
