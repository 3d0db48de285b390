/*
 * Builds a closed outline from two arcs for one shape. PopulateLines registers six guide pairs,
 * reads two X positions and one Y position through ConvertX and ConvertY, and reads two sizes
 * without offset through Evaluate. It then draws from the first point to the second and back,
 * using the same sizes both ways. Each arc gets the shape's total rotation, and its sweep follows
 * IsCounterClockWise, so mirrored transforms flip both arcs. The result is a single filled
 * PresentationLine.
 */
using System.Collections.Generic;
using System.Windows.Media;
using API = DocumentFormat.OpenXml.Drawing;

namespace Drarivan.ImagingSlocx
{
    internal class DecagonPowerPointToPresentationConverter : CustomGeometryConverter
    {
        public DecagonPowerPointToPresentationConverter(
            Shape shape,
            Transform shapeTransform,
            API.AdjustValueList avList,
            DocumentLine line)
            : base(shape, shapeTransform, avList, line)
        {
        }

        protected override ICollection<PresentationLine> PopulateLines(
            ICollection<PathStreamItem> lines)
        {
            // These guides are registered inside PopulateLines, so they come after the adjust
            // values that GenerateLines registered earlier.
            this.Formula.AddFormula(Constants.Shape1312, Constants.Shape1319);
            this.Formula.AddFormula(Constants.Shape1350, Constants.Shape1357);
            this.Formula.AddFormula(Constants.Shape1388, Constants.Shape1393);
            this.Formula.AddFormula(Constants.Shape1416, Constants.Shape1421);
            this.Formula.AddFormula(Constants.Shape1444, Constants.Shape1449);
            this.Formula.AddFormula(Constants.Shape1472, Constants.Shape1477);

            PathStreamSubPath subPath = PathStreamSubPath.Create(this.Shape.BindingElement, Constants.Shape1500);
            subPath.IsClosed = true;
            subPath.BeginAdd();

            double cx = this.ConvertX(Constants.Shape1515);
            double cy = this.ConvertX(Constants.Shape1518);
            double cz = this.ConvertY(Constants.Shape1521);
            // Evaluate adds no StartX or StartY offset, so x and y stay sizes relative to the box,
            // while cx, cy and cz are absolute positions.
            double x = this.Formula.Evaluate(Constants.Shape1526);
            double y = this.Formula.Evaluate(Constants.Shape1533);
            double adj = this.CalculateActualRotateDegree();

            subPath.MoveTo(cx, cz, true);

            subPath.ArcTo(x, y, adj, false, this.IsCounterClockWise, cy, cz, true);

            subPath.ArcTo(x, y, adj, false, this.IsCounterClockWise, cx, cz, true);

            bool result = subPath.Apply(this.ShapeTransform);
            subPath.EndAdd();
            subPath.Commit();

            // Using a default pen (line color and width) for rendering
            PresentationLine presentationLine = new PresentationLine(subPath, true, API.PathFillModeValues.Norm);

            // Create Line list
            List<PresentationLine> resultLines = new List<PresentationLine>(1);
            resultLines.Add(presentationLine);
            return resultLines;
        }
    }
}
