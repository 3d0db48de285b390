/*
 * Creates straight-line marks from the first two collected points by cloning the annotator's line
 * template. When the line is resized, one endpoint moves at a time. Creation is allowed once two
 * points exist.
 */
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class LineController : ImGearARTFormsPolyController
    {
        public override ImGearARTMark CreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            ImGearPoint[] markPoints = ImGearARTFormsMarkController.ToArray( points );

            ImGearARTLine template = createData.Annotator.Templates.Line;
            ImGearARTLine line = (ImGearARTLine)template.Clone();
            line.StartPoint = markPoints[0];
            line.EndPoint = markPoints[1];
            // In legacy appearance mode the template's cap style, color, opacity and width are
            // replaced with no cap, opaque red and width 2. Otherwise the template's values stay.
            line.CapStyle = ImGearART.IsLegacyAppearanceModeEnabled ? ImGearARTCapStyle.ART_CAP_STYLE_NO_CAP : template.CapStyle;

            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                line.Color = new ImGearRGBQuad(255, 0, 0);
                line.Opacity = 255;
                line.Width = 2;
            }

            return line;
        }




        public override void Resize( ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData )
        {
            ImGearARTLine line = (ImGearARTLine)mark;

            // PointId picks the endpoint: 0 moves the start and 1 moves the end. Any other id,
            // such as the default -1, leaves the line unchanged.
            if ( markControllerData.PointId == 0 )
                line.StartPoint = point;

            if ( markControllerData.PointId == 1 )
                line.EndPoint = point;
        }




        public override bool CanCreateMark( IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData )
        {
            var pts = ImGearARTFormsMarkController.ToArray( points );
            return pts.GetLength( 0 ) >= 2;
        }
    }
}
