/*
 * Creates point marks by cloning the Point template and placing the copy at the first input point.
 * Preview, cursor handling and resize are left empty, so a point mark shows no drag feedback and
 * cannot be resized.
 */
using System.Drawing;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    internal class PointController : ImGearARTFormsMarkController
    {
        public override bool CanCreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Accepts any input. CreateMark still reads index 0, so it needs at least one point.
            return true;
        }

        public override void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
        {
        }

        public override void ManageCursor(ImGearARTMark mark, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData)
        {
            
        }

        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
        }

        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            // Any points after the first are ignored.
            ImGearPoint[] controlPointsArr = ToArray(points);

            ImGearARTPoint mark = (ImGearARTPoint)createData.Annotator.Templates.Point.Clone();
            mark.X = controlPointsArr[0].X;
            mark.Y = controlPointsArr[0].Y;

            return mark;
        }
    }
}
