/*
 * Creates and resizes arrow marks from two points, starting each new mark from the annotator's
 * arrow template.
 */
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.ART;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    class ArrowController : LineController
    {
        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
            ImGearARTArrow arrow = (ImGearARTArrow)mark;

            // Point id 0 moves the start and point id 1 moves the end; any other id leaves the
            // arrow unchanged.
            if (markControllerData.PointId == 0)
            {
                arrow.StartPoint = point;
            }

            if (markControllerData.PointId == 1)
            {
                arrow.EndPoint = point;
            }
        }

        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            ImGearPoint[] imageGearPoints = ImGearARTFormsMarkController.ToArray(points);

            // Needs at least two points: the first becomes the start, the second becomes the end,
            // and any later points are ignored.
            ImGearARTArrow mark = (ImGearARTArrow)createData.Annotator.Templates.Arrow.Clone();
            mark.StartPoint = imageGearPoints[0];
            mark.EndPoint = imageGearPoints[1];

            // Legacy mode replaces the template's color and head type with fixed values.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
            {
                mark.Color = new ImGearRGBQuad(0xff, 0x00, 0x00);
                mark.HeadType = ImGearARTLineHeadType.FILLED_ARROW;
            }

            return mark;
        }
    }
}
