/*
 * Draws a VML rounded rectangle as a closed polyline path inside the shape container, then lays
 * out any text box content inset by half the corner radius. The static Y builds the shape, runs
 * the instance Y and adds the container to the paragraph. The instance Y first runs the base
 * attribute and position pass, then derives colours, stroke weight, corner radius and the path.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace A
{
    using DSV = DocumentFormat.OpenXml.Vml;
    using W = System.Windows.Media;

    internal class MOC : LOC
    {
        private DocumentFormat.OpenXml.Vml.RoundRectangle roundRectangle;

        public MOC(DocumentFormat.OpenXml.Vml.RoundRectangle roundRectangle, NNC parentParagraph, NVC style, ONC document, LOC baseElement) : base(roundRectangle, parentParagraph, style, document, baseElement)
        {
            this.roundRectangle = roundRectangle;
        }

        public static void Y(DocumentFormat.OpenXml.Vml.RoundRectangle roundRectangle, NNC parentParagraph, NVC style, ONC document)
        {
            MOC shape = new MOC(roundRectangle, parentParagraph, style, document, null);

            shape.Y();
            parentParagraph.VF(shape.Shape);
        }

        public override void Y()
        {
            base.Y();

            // A missing fill colour falls back to white and a missing stroke colour to black.
            W.Color fillColor = Attributes.FillColor != null ? Attributes.FillColor.Value : W.Colors.White;
            W.Color strokeColor = Attributes.StrokeColor != null ? Attributes.StrokeColor.Value : W.Colors.Black;
            double strokeWeight = Attributes.StrokeWeight;

            // An unset Stroked flag counts as stroked; stroked outlines are at least 1 wide, while
            // an explicit false keeps the given weight.
            if (roundRectangle.Stroked == null || roundRectangle.Stroked.Value)
            {
                if (strokeWeight < 1)
                {
                    strokeWeight = 1;
                }
            }

            // For right-to-left flow the left edge is shifted right by one width.
            bool leftToRight = Document.AB(Style) == System.Windows.FlowDirection.LeftToRight;
            double left = Pos.X + (leftToRight ? 0 : Size.Width);
            double top = Pos.Y;
            double right = left + Size.Width;
            double bottom = top + Size.Height;
            // Example: a 200 by 100 shape with Attributes.Duration 0.1 gives a radius of 10.
            double radius = Math.Min(Size.Width, Size.Height) * Attributes.Duration;
            PUC path = PUC.NF(Shape.BindingElement, "polyline");

            path.BoundingBox.F = left;
            path.BoundingBox.G = top;
            path.HE = fillColor;

            // A zero weight leaves the path's stroke colour and weight unset.
            if (strokeWeight != 0)
            {
                path.FE = strokeColor;
                path.EE = strokeWeight;
            }

            path.IsClosed = true;

            // Traces clockwise from just right of the top-left corner: each side is a YG line
            // ending one radius short of a corner, and each corner is an AH segment through the
            // corner point, closing back at the start.
            path.VG();
            path.SD(left + radius, top, true);
            path.YG(right - radius, top, true);
            path.AH(right, top, right, top + radius, true);

            path.YG(left + Size.Width, bottom - radius, true);
            path.AH(right, bottom, right - radius, bottom, true);

            path.YG(left + radius, top + Size.Height, true);
            path.AH(left, bottom, left, bottom - radius, true);

            path.YG(left, top + radius, true);
            path.AH(left, top, left + radius, top, true);

            path.WG();
            path.PD();
            Shape.CF(path);

            // Text width is reduced by the radius and offset by half the radius on both axes.
            AB(Size.Width - radius, radius / 2, radius / 2);

            // Must follow AB, since StrokeDashArray is filled by the child scan that AB triggers.
            path.GE = FRC.E(StrokeDashArray, strokeWeight);
            // Fixed position applies only to absolute shapes at top level or under a base shape
            // that is already fixed.
            if (Attributes.Position == NQC.PositionMode.Absolute)
            {
                if (BaseElement == null || BaseElement.Shape.HasFixedPosition)
                {
                    Shape.HasFixedPosition = true;
                }
            }
        }

        /// <summary>
        /// Called from the base Y; the style string and named VML attributes become the inputs that
        /// Attributes exposes.
        /// </summary>
        protected override NQC Z()
        {
            NQC attributes = new NQC(roundRectangle.Style);
            attributes.Properties.Add("coordsize", roundRectangle.CoordinateSize);
            attributes.Properties.Add("fillcolor", roundRectangle.FillColor);
            attributes.Properties.Add("strokecolor", roundRectangle.StrokeColor);
            attributes.Properties.Add("strokeweight", roundRectangle.StrokeWeight);
            attributes.Properties.Add("arcsize", roundRectangle.ArcSize);

            AddCoordinateAttributes(attributes);

            return attributes;
        }

        private void AddCoordinateAttributes(NQC attributes)
        {
            if (roundRectangle.CoordinateSize != null)
            {
                attributes.Properties.Add("coordsize", roundRectangle.CoordinateSize);
                attributes.Properties.Add("coordorigin", "1791 1");
            }
        }
    }
}
