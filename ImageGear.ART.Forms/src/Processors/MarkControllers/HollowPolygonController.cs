/*
 * Handles hollow polygon marks for the poly controller. Creation clones the annotator's hollow
 * polygon template and swaps in the clicked points. Preview draws the outline in the
 * semi-transparent gray mark color. Resize moves the one vertex whose index ManageCursor stored in
 * PointId.
 */
using ImageGear.ART.Forms.Processors;
using ImageGear.Core;
using System.Collections.Generic;
using System.Drawing;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	class HollowPolygonController : ImGearARTFormsPolyController
	{
		public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] selPoints = ImGearARTFormsMarkController.ToArray(points);
			ImGearARTHollowPolygon poly = (ImGearARTHollowPolygon)((ImGearARTMark)createData.Annotator.Templates.HollowPolygon).Clone();
			// Clearing the cloned template's points first keeps its own vertices out of the new
			// shape, so only its style settings carry over.
			poly.RemovePoints(0, poly.Points.Length);
			foreach (ImGearPoint point in selPoints)
				poly.AddPoint(point);

			if (ImGearART.IsLegacyAppearanceModeEnabled)
				poly.BorderColor = new ImGearRGBQuad(255, 0, 0);
			
			return poly;
		}

		public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
		{
			DrawHollowPolygon(previewData.Graphics, ImGearARTFormsMarkController.ToArray(points));
		}

		public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
		{
			ImGearARTHollowPolygon polygon = (ImGearARTHollowPolygon)mark;
			polygon.SetPoint(markControllerData.PointId, point);
		}

		#region Helpers

		internal static void DrawHollowPolygon(Graphics gr, ImGearPoint[] points)
		{
			Pen pen = new Pen(ImGearARTFormsMarkController.MarkColor);

			Point[] pointsToDraw = new Point[points.Length];
			int i = 0;
			foreach (ImGearPoint point in points)
				pointsToDraw[i++] = new Point(point.X, point.Y);

			// With exactly two points a single line is drawn, so the first segment of a preview
			// shows as one edge.
			if (pointsToDraw.Length == 2)
				gr.DrawLine(pen, pointsToDraw[0].X, pointsToDraw[0].Y, pointsToDraw[1].X, pointsToDraw[1].Y);
			else
				gr.DrawPolygon(pen, pointsToDraw);

			pen.Dispose();
		}

		#endregion
	}
}
