/*
 * Controller for protractor marks defined by three points: start, head (the vertex) and end. It
 * previews a polyline once two points exist, allows creation at three, and lets resizing move any
 * one of the three handles.
 */
using System.Collections.Generic;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    using ImageGear.ART;
    using System.Collections.Generic;
    using ImageGear.Core;

	class ProtractorController:ImGearARTFormsPolyController
	{
		public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
			ImGearARTProtractor protractor=(ImGearARTProtractor)mark;
            // PointId 0 moves the start, 1 the head, 2 the end; any other id leaves the mark
            // unchanged.
            if (markControllerData.PointId == 1)
            {
				protractor.HeadPoint=point;
			}
            if (markControllerData.PointId == 0)
            {
				protractor.StartPoint=point;				
			}
            if (markControllerData.PointId == 2)
            {
				protractor.EndPoint=point;			
			}
		}

		public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
		{
            ImGearPoint[] imgPoints = ToArray(points);
            if (imgPoints.Length >= 2)
            {
                DrawPolyline(previewData.Graphics, previewData.Annotator, ToArray(points));
            }
        }

        public override bool CanCreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ToArray(points);
            // Creation waits for three points, since CreateMark reads indices 0 to 2.
            return imageGearPoints.Length >= 3;
        }

        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {   
            ImGearPoint[] imageGearPoints=ToArray(points);

            ImGearARTProtractor templProtractor = createData.Annotator.Templates.Protractor;
            ImGearARTProtractor newProtractor = (ImGearARTProtractor)templProtractor.Clone();
            newProtractor.StartPoint=imageGearPoints[0];
            newProtractor.HeadPoint=imageGearPoints[1];
            newProtractor.EndPoint=imageGearPoints[2];
            // In legacy appearance mode round caps and joins, red color, arc radius 50 and width 2
            // replace the template's values; otherwise the template's cap and join are copied onto
            // the clone.
            newProtractor.CapStyle = ImGearART.IsLegacyAppearanceModeEnabled ? ImGearARTCapStyle.Round : templProtractor.CapStyle;
            newProtractor.JoinStyle = ImGearART.IsLegacyAppearanceModeEnabled ? ImGearARTJoinStyle.Round : templProtractor.JoinStyle;
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                newProtractor.Color = new ImGearRGBQuad(255, 0, 0);
                newProtractor.ArcRadius = 50;
                newProtractor.Width = 2;
            }
            return newProtractor;            
        }
	}
}
