/*
 * Builds one closed outline of nine vertices for a shape and records its text insets. Three guides
 * that share one formula are registered in ReadAndRegisterShapeGuides, before the adjust values.
 * Sixteen more pairs are added at the start of PopulateLines, after them. PopulateLines then turns
 * guide results into absolute corners with ConvertX and ConvertY, sets the four TextAnchor insets
 * from the same guides, and draws the outline through the shape transform. It returns the outline
 * as a single filled PresentationLine.
 */
using System.Collections.Generic;
using System.Windows.Media;
using API = DocumentFormat.OpenXml.Drawing;

namespace Drarivan.ImagingSlocx
{
    internal class EllipsePowerPointToPresentationConverter : CustomGeometryConverter
    {
        public EllipsePowerPointToPresentationConverter(
            Shape shape,
            Transform shapeTransform,
            API.AdjustValueList avList,
            DocumentLine line)
            : base(shape, shapeTransform, avList, line)
        {
        }

        /// <summary>
        /// GenerateLines calls this before it reads the adjust-value list, so these three names are
        /// registered before any adjust value.
        /// </summary>
        protected override void ReadAndRegisterShapeGuides()
        {
            this.Formula.AddFormula(Constants.Shape1540, Constants.Shape1549);
            this.Formula.AddFormula(Constants.Shape1568, Constants.Shape1549);
            this.Formula.AddFormula(Constants.Shape1577, Constants.Shape1549);
        }

        protected override ICollection<PresentationLine> PopulateLines(ICollection<PathStreamItem> lines)
        {
            this.Formula.AddFormula(Constants.Shape1586, Constants.Shape1591);
            this.Formula.AddFormula(Constants.Shape1624, Constants.Shape1629);
            this.Formula.AddFormula(Constants.Shape1662, Constants.Shape1667);
            this.Formula.AddFormula(Constants.Shape1700, Constants.Shape1705);
            this.Formula.AddFormula(Constants.Shape1736, Constants.Shape1743);
            this.Formula.AddFormula(Constants.Shape1772, Constants.Shape1777);
            this.Formula.AddFormula(Constants.Shape1798, Constants.Shape1805);
            this.Formula.AddFormula(Constants.Shape1836, Constants.Shape1841);
            this.Formula.AddFormula(Constants.Shape1862, Constants.Shape1869);
            this.Formula.AddFormula(Constants.Shape1900, Constants.Shape1905);
            this.Formula.AddFormula(Constants.Shape1928, Constants.Shape1933);
            this.Formula.AddFormula(Constants.Shape1956, Constants.Shape1963);
            this.Formula.AddFormula(Constants.Shape1994, Constants.Shape1999);
            this.Formula.AddFormula(Constants.Shape2020, Constants.Shape2025);
            this.Formula.AddFormula(Constants.Shape2044, Constants.Shape2049);
            this.Formula.AddFormula(Constants.Shape2068, Constants.Shape2075);

            PathStreamSubPath subPath = PathStreamSubPath.Create(this.Shape.BindingElement, Constants.Shape2097);
            subPath.IsClosed = true;
            subPath.BeginAdd();

            // All ten coordinates include the StartX or StartY offset, unlike the TextAnchor
            // values set below.
            double left = this.ConvertX(Constants.Shape1515);
            double cx = this.ConvertX(Constants.Shape1518);
            double right = this.ConvertX(Constants.Shape1772);
            double right2 = this.ConvertX(Constants.Shape1836);
            double right3 = this.ConvertX(Constants.Shape1900);
            double cx2SAdj = this.ConvertX(Constants.Shape1928);
            double cy = this.ConvertY(Constants.Shape1113);
            double top = this.ConvertY(Constants.Shape1700);
            double bottom = this.ConvertY(Constants.Shape1994);
            double bottom2 = this.ConvertY(Constants.Shape2094);
            // The anchors are insets from the box edges, not positions. Left and Top are the raw
            // guide values, while Right and Bottom are measured back from Width and Height; for
            // example, Width 100 with the Shape1928 guide at 80 gives a right inset of 20. They
            // use the same guides as left, bottom, cx2SAdj and bottom2, so moving those corners
            // moves the text area with them.
            this.TextAnchor.Left = this.Formula.Evaluate(Constants.Shape1515);
            this.TextAnchor.Top = this.Formula.Evaluate(Constants.Shape1994);
            this.TextAnchor.Right = this.Width - this.Formula.Evaluate(Constants.Shape1928);
            this.TextAnchor.Bottom = this.Height - this.Formula.Evaluate(Constants.Shape2094);

            // Lines need start x,y at the beginning
            subPath.MoveTo(left, bottom, true);

            // LineTo endX, EndY
            subPath.LineTo(right3, bottom, true);

            // LineTo endX, EndY
            subPath.LineTo(right3, top, true);

            // LineTo endX, EndY
            subPath.LineTo(right, top, true);

            // LineTo endX, EndY
            subPath.LineTo(right2, cy, true);

            // LineTo endX, EndY
            subPath.LineTo(cx, top, true);

            // LineTo endX, EndY
            subPath.LineTo(cx2SAdj, top, true);

            // LineTo endX, EndY
            subPath.LineTo(cx2SAdj, bottom2, true);
            
            // LineTo endX, EndY
            subPath.LineTo(left, bottom2, true);
            // The outline runs left,bottom → right3,bottom → right3,top → right,top → right2,cy →
            // cx,top → cx2SAdj,top → cx2SAdj,bottom2 → left,bottom2, and IsClosed joins the last
            // vertex back to the first. Apply maps the vertices through the shape transform before
            // EndAdd and Commit, the same order every path in these converters uses.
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
