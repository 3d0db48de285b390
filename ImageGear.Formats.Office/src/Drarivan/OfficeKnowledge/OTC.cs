/*
 * Converts a VML rectangle into a drawing shape. The static Y builds an OTC with no inherited
 * element, runs the conversion, and passes the resulting Shape to the builder's VF. The instance Y
 * runs the base conversion first. It then builds one LWC rectangle from the position, size, fill
 * and stroke values and adds it to Shape through CF. Z supplies the style attributes by parsing
 * the element's style string and adding its coordinate, color and weight values.
 */
using System.Windows.Media;

using DocumentFormat.OpenXml.Vml;

using Drarivan.PresentationKnowledge;

namespace Drarivan.OfficeKnowledge
{
    internal class OTC : LOC
    {
        /// <summary>
        /// Keeps the rectangle typed as a VML Rectangle so its Stroked, color and coordinate
        /// properties can be read; the base class receives the same object.
        /// </summary>
        Rectangle Element;

        public OTC(Rectangle rectangle, NNC spBuilder, NVC businessObjects, ONC converter, LOC inherited)
            : base(rectangle, spBuilder, businessObjects, converter, inherited)
        {
            Element = rectangle;
        }

        /// <summary>
        /// Static wrapper for Convert method.
        /// </summary>
        public static void Y(Rectangle rectangle, NNC spBuilder, NVC businessObjects, ONC converter)
        {
            // A null inherited element means a top-level conversion. The Absolute-position check
            // in Y then marks the shape fixed, because BaseElement is expected to be null here.
            OTC converted = new OTC(rectangle, spBuilder, businessObjects, converter, null);
            converted.Y();
            spBuilder.VF(converted.Shape);
        }

        /// <summary>
        /// Converts properties from DocumentFormat business object to Drarivan library business objects.
        /// </summary>
        public override void Y()
        {
            // The base conversion runs first because Attributes, Pos, Size and Shape are read
            // right after it.
            base.Y();

            // Missing colors fall back to white fill and black stroke.
            System.Windows.Media.Color fillColor = (System.Windows.Media.Color)(Attributes.FillColor ?? System.Windows.Media.Colors.White);
            System.Windows.Media.Color strokeColor = (System.Windows.Media.Color)(Attributes.StrokeColor ?? System.Windows.Media.Colors.Black);
            double strokeWeight = Attributes.StrokeWeight;

            // A stroke that is on, or not specified, is drawn at least 1 wide. An explicit Stroked
            // of false keeps the weight as parsed, so a zero weight then skips the stroke
            // assignment below.
            if (Element.Stroked == null || Element.Stroked.Value)
            {
                if (strokeWeight < 1)
                {
                    strokeWeight = 1;
                }
            }

            LWC rectangleShape = LWC.NF(Shape.BindingElement.SP, null, new NPD(Pos.X, Pos.Y, Size.Width, Size.Height), new SolidColorBrush(fillColor));

            if (strokeWeight != 0)
            {
                rectangleShape.FE = strokeColor;
                rectangleShape.EE = strokeWeight;
            }

            Shape.CF(rectangleShape);
            // The border size is twice the stroke weight. For a weight of 1 it is 2, so AB
            // receives Width - 4, 2, 2.
            double rBorderSize = 2 * strokeWeight;
            AB(Size.Width - 2 * rBorderSize, rBorderSize, rBorderSize);
            rectangleShape.GE = FRC.E(StrokeDashArray, strokeWeight);

            // An absolutely positioned rectangle becomes fixed only when there is no base element
            // or the base shape is itself fixed.
            if (Attributes.Position == NQC.PositionMode.Absolute)
            {
                if (BaseElement == null || BaseElement.Shape.HasFixedPosition)
                {
                    Shape.HasFixedPosition = true;
                }
            }
        }

        /// <summary>
        /// Validates the style attributes.
        /// </summary>
        /// <returns>The validated style attributes.</returns>
        protected override NQC Z()
        {
            // Builds the attribute set from the inline style string, then appends the element's
            // own coordinate, fill, stroke color and weight values as extra properties.
            NQC attributes = new NQC((string)Element.Style);

            // The coordinate size and origin are added here, and may be added again in
            // AddCoordinateAttributes. Repeated keys depend on how NQC.Properties handles duplicate Add
            // calls.
            attributes.Properties.Add(Strings.VB, (string)Element.CoordinateSize);
            attributes.Properties.Add(Strings.cc, (string)Element.CoordinateOrigin);
            attributes.Properties.Add(Strings.DB, (string)Element.FillColor);
            attributes.Properties.Add(Strings.EB, (string)Element.StrokeColor);
            attributes.Properties.Add(Strings.hB, (string)Element.StrokeWeight);

            AddCoordinateAttributes(attributes);

            return attributes;
        }

        private void AddCoordinateAttributes(NQC attributes)
        {
            // Runs only when at least one coordinate value is present. The missing one is then
            // filled with the default from Strings.YB for the origin or Strings.bj for the size.
            if (Element.CoordinateSize != null || Element.CoordinateOrigin != null)
            {
                if (Element.CoordinateOrigin != null)
                {
                    attributes.Properties.Add(Strings.cc, (string)Element.CoordinateOrigin);
                }
                else
                {
                    attributes.Properties.Add(Strings.cc, Strings.YB);
                }

                if (Element.CoordinateSize != null)
                {
                    attributes.Properties.Add(Strings.VB, (string)Element.CoordinateSize);
                }
                else
                {
                    attributes.Properties.Add(Strings.VB, Strings.bj);
                }
            }
        }
    }
}
