using System.Collections.Generic;
using System.Drawing.Drawing2D;
using ImageGear.Core;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
    /// <summary>
    /// Controller that operates with ImGearARTFilledPolygon mark.
    /// </summary>
    class FilledPolygonController : PolygonController
    {
        /// <summary>
        /// Resizes the mark.
        /// </summary>
        /// <param name="point">The point where mouse pointer is.</param>
        /// <param name="markControllerData">The mark controller data.</param>
        public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
        {
            // The cast requires an ImGearARTFilledPolygon; the base PolygonController cast would
            // fail for this type.
            ImGearARTFilledPolygon polygon = (ImGearARTFilledPolygon)mark;
            polygon.SetPoint(markControllerData.PointId, point);
        }

        /// <summary>
        /// Creates a new mark using points that emerged for creation.
        /// </summary>
        /// <param name="points">The points.</param>
        /// <param name="createData">Creation data.</param>
        /// <returns></returns>
        public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
        {
            var markPoints = ToArray(points);
            var mark = (ImGearARTFilledPolygon)createData.Annotator.Templates.FilledPolygon.Clone();
            // The template's points are cleared before the creation points are added, in order.
            mark.RemovePoints(0, mark.Points.Length);
            foreach (var point in markPoints)
                mark.AddPoint(point);;
            
            // In legacy appearance mode the fill colour is set to red in place of the template's
            // fill.
            if (ImGearART.IsLegacyAppearanceModeEnabled)
                mark.FillColor = new ImGearRGBQuad(255, 0, 0);
            
            return mark;
        }
    }
}
