/*
 * Turns a DrawingML preset shape type into the CNC subclass that draws it, or wraps custom
 * geometry in a TWC. In the preset overload, the parent, transform, adjust values and settings go
 * unchanged to the chosen constructor, and every call creates a new object. Neither overload
 * throws for unknown input. Both return null instead, so callers must check the result before
 * using it.
 */
using System.Windows.Media;

namespace A
{
    internal static class NYC
    {
        /// <summary>
        /// Maps one preset type to one shape class, with a few presets sharing a class. The adjust
        /// values are passed on for the shape class to read.
        /// </summary>
        public static CNC A(YUC parent, System.Nullable<DocumentFormat.OpenXml.Drawing.ShapeTypeValues> shapeType, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, System.Windows.Media.Transform transform, ZYC settings)
        {
            // A missing preset type gives null rather than a default shape.
            if (!shapeType.HasValue)
            {
                return null;
            }

            switch (shapeType.GetValueOrDefault())
            {
                // Plain lines and straight connectors share the same UTC class, while the inverse
                // line has its own HXC class.
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Line:
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.StraightConnector1:
                    return new UTC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.LineInverse:
                    return new HXC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Rectangle:
                    return new ETC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.RoundRectangle:
                    return new BZC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Snip1Rectangle:
                    return new SnipSingleCornerRectangleShape(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Snip2SameRectangle:
                    return new PRC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Snip2DiagonalRectangle:
                    return new RWC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Ellipse:
                    return new DNC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.RightArrow:
                    return new SWC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.LeftArrow:
                    return new VTC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.UpArrow:
                    return new AZC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.DownArrow:
                    return new UPC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.BentUpArrow:
                    return new ENC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.LeftRightArrow:
                    return new TUC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.UpDownArrow:
                    return new XQC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.LeftUpArrow:
                    return new FPC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.CurvedRightArrow:
                    return new VPC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.CurvedLeftArrow:
                    return new WPC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.CurvedUpArrow:
                    return new RRC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.CurvedDownArrow:
                    return new OYC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Can:
                    return new FTC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.FoldedCorner:
                    return new JSC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.BentConnector3:
                    return new GPC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.CurvedConnector3:
                    return new XTC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.WedgeRectangleCallout:
                    return new TPC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.WedgeRoundRectangleCallout:
                    return new YQC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.WedgeEllipseCallout:
                    return new WTC(parent, transform, adjustValues, settings);
                case DocumentFormat.OpenXml.Drawing.ShapeTypeValues.FlowChartMagneticDisk:
                    return new UUC(parent, transform, adjustValues, settings);
                // Any preset not listed above has no drawing class here and yields null, so such
                // shapes are not drawn by this path.
                default:
                    return null;
            }
        }

        /// <summary>
        /// Overload for freeform shapes. A null geometry returns null.
        /// </summary>
        public static CNC A(YUC parent, DocumentFormat.OpenXml.Drawing.CustomGeometry geometry, System.Windows.Media.Transform transform, ZYC settings)
        {
            if (geometry == null)
            {
                return null;
            }

            // Hands the geometry's guide list, adjust values, text rectangle and path list
            // straight to TWC without checking whether each one is present.
            TWC shape = new TWC(parent, transform, geometry.ShapeGuideList, geometry.AdjustValueList, geometry.Rectangle, geometry.PathList, settings);
            return shape;
        }
    }
}
