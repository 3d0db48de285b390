/*
 * Creates polyline marks from the whole list of entered points, and moves one vertex at a time
 * when a polyline is resized.
 */
using System.Collections.Generic;

using ImageGear.Core;
using ImageGear.ART.Forms.Processors.Helpers;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
	/// <summary>
	/// Summary description for PolylineController.
	/// </summary>
	class PolylineController : ImGearARTFormsPolyController
	{
		#region ImGearARTFormsPolyController Members

		public
		override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			ImGearPoint[] pts = ToArray(points);
			// Device-space copies of the points are used only to decide whether the shape should
			// be closed; the mark itself stores the original points.
			ImGearPoint[] devicePoints = GetDevicePoints(createData.Annotator, pts);

			ImGearARTPolyline p_PolylineTemplate = createData.Annotator.Templates.Polyline;
			ImGearARTPolyline polyline = (ImGearARTPolyline)((ImGearARTMark)p_PolylineTemplate).Clone();
			// The template's own points are removed first, so the new polyline holds only the
			// entered points.
			polyline.RemovePoints(0, polyline.Points.Length);

			foreach (ImGearPoint curPoint in pts)
				polyline.AddPoint(curPoint);
	
			polyline.IsClosed = PolylineController.MustClosePolyMark(createData.Annotator, devicePoints);
			
            polyline.CapStyle  = ImGearART.IsLegacyAppearanceModeEnabled ? ImGearARTCapStyle.Round : p_PolylineTemplate.CapStyle;
            polyline.JoinStyle = ImGearART.IsLegacyAppearanceModeEnabled ? ImGearARTJoinStyle.Round : p_PolylineTemplate.JoinStyle;
			
			if (ImGearART.IsLegacyAppearanceModeEnabled)
			{
				polyline.Color		= new ImGearRGBQuad(255, 0, 0);
				polyline.Opacity	= 255;
				polyline.Width		= 2;
			}

			return polyline;
		}

		public
        override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
		{
			ImGearARTPolyline polyline = (ImGearARTPolyline)mark;
			// PointId from the controller data selects which vertex moves to the new point; the
			// other vertices stay in place.
			polyline.SetPoint(markControllerData.PointId, point);
		}
		#endregion
	}
}
