/*
 * Builds outlines for a custom geometry from its own guide list and path list rather than from
 * fixed guides. The constructor passes every named ShapeGuide of gdLst to Formula.D in document
 * order. T assigns V from the text rectangle. For each Path element, T stores the ratio of the
 * shape's w and h guides to the path's own width and height in signVariable1 and signVariable2,
 * then converts the path commands into a GVC through CreateNativePath. These two ratios are
 * instance state read by NativeControlX, NativeControlY and the arc handling, so they must hold
 * the current path's values before CreateNativePath runs.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using System.Collections.Generic;
using System.Windows.Media;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class TWC : CNC
    {
        #region Fields .............................................................................

        /// <summary>
        /// Optional; when null, T leaves V untouched.
        /// </summary>
        private readonly DocumentFormat.OpenXml.Drawing.Rectangle textRectangle;

        /// <summary>
        /// When null, T returns null rather than an empty list.
        /// </summary>
        private readonly PathList shapePathList;

        /// <summary>
        /// Figure the proportion to draw
        /// </summary>
        private double signVariable1;

        /// <summary>
        /// Figure the prportion to draw
        /// </summary>
        private double signVariable2;

        #endregion

        #region Constructors .......................................................................

        /// <summary>
        /// gdLst may be null. Guides lacking a Name or Formula are skipped, and children that are
        /// not ShapeGuide are ignored.
        /// </summary>
        public TWC(YUC bindingElement, Transform shapeTransform,
                    ShapeGuideList gdLst,
                    DocumentFormat.OpenXml.Drawing.AdjustValueList avLst,
                    DocumentFormat.OpenXml.Drawing.Rectangle textRect,
                    DocumentFormat.OpenXml.Drawing.PathList pathList,
                    ZYC presentationTransform)
            : base(bindingElement, shapeTransform, avLst, presentationTransform)
        {
            textRectangle = textRect;
            shapePathList = pathList;
            if (gdLst != null)
            {
                // Traverse the formulas
                foreach (OpenXmlElement element in gdLst.Elements())
                {
                    if (element is DocumentFormat.OpenXml.Drawing.ShapeGuide)
                    {
                        DocumentFormat.OpenXml.Drawing.ShapeGuide shapeGuide
                                = (DocumentFormat.OpenXml.Drawing.ShapeGuide)element;

                        if (shapeGuide.Name != null && shapeGuide.Formula != null)
                        {
                            Formula.D(shapeGuide.Name.Value, shapeGuide.Formula.Value);
                        }
                    }
                }
            }
        }

        #endregion

        #region Protected Methods ..................................................................

        /// <summary>
        /// Reads w and h once as the shape size. Returns one path item per Path element, in order,
        /// and ignores other element types. Stroke defaults to true and fill to Norm when the path
        /// omits them.
        /// </summary>
        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> pathList)
        {

            if (shapePathList == null)
            {
                return null;
            }

            double W = Formula.E("w");
            double H = Formula.E("h");

            // Each text rectangle edge is scaled by the same ratio fields used for path
            // coordinates: x edges by signVariable1, y edges by signVariable2.
            if (textRectangle != null)
            {
                /// Update binding element
                if (textRectangle.Left != null)
                {
                    V.Left = signVariable1 * Formula.E(textRectangle.Left.Value);
                }

                if (textRectangle.Top != null)
                {
                    V.Top = signVariable2 * Formula.E(textRectangle.Top.Value);
                }

                if (textRectangle.Right != null)
                {
                    V.Right = signVariable1 * Formula.E(textRectangle.Right.Value);
                }

                if (textRectangle.Bottom != null)
                {
                    V.Bottom = signVariable2 * Formula.E(textRectangle.Bottom.Value);
                }
            }

            List<NopiPathItem> list = new List<NopiPathItem>(2);

            foreach (OpenXmlElement element in shapePathList.Elements())
            {
                Path p = element as Path;
                if (p != null)
                {
                    // A path without its own width or height uses the shape's, which makes that
                    // ratio 1.
                    double w = (p.Width != null) ? p.Width.Value : W;
                    double h = (p.Height != null) ? p.Height.Value : H;

                    /// Find the correct drawing proportion depending
                    /// on the path attribute
                    this.signVariable1 = W / w;
                    // Example: shape w 200 and path w 100 give signVariable1 2, so a path x of 50
                    // maps to StartX plus 100.
                    this.signVariable2 = H / h;

                    GVC NativePath = CreateNativePath(p);

                    NopiPathItem snc = new NopiPathItem(NativePath, (p.Stroke != null) ? p.Stroke.Value : true,
                            (p.Fill != null) ? p.Fill.Value : PathFillModeValues.Norm);

                    list.Add(snc);
                }
            }
            return list;
        }

        /// <summary>
        /// Collects only the Point children, in document order. When there are none the list is
        /// empty, and both curve branches then skip the element.
        /// </summary>
        private static IList<Point> GetPoints(OpenXmlCompositeElement compositeElement)
        {
            List<Point> pointList = new List<Point>(3);

            foreach (OpenXmlElement element in compositeElement.Elements())
            {
                Point p = element as Point;
                if (p != null)
                {
                    pointList.Add(p);
                }
            }

            return pointList;
        }

        /// <summary>
        /// Scales Formula.E(val) by signVariable1 and adds StartX. With StartX 10, a ratio of 2 and
        /// a value of 50, this gives 110.
        /// </summary>
        private double NativeControlX(string val)
        {
            return StartX + (signVariable1 * Formula.E(val));
        }

        /// <summary>
        /// Works like NativeControlX but for y, using StartY and signVariable2.
        /// </summary>
        private double NativeControlY(string val)
        {
            return StartY + (signVariable2 * Formula.E(val));
        }

        /// <summary>
        /// Walks the path commands in order into one GVC named CustomPath_1 and skips unrecognised
        /// element types. The rotation from Z is read once and passed to every KF call for arcs.
        /// </summary>
        private GVC CreateNativePath(DocumentFormat.OpenXml.Drawing.Path p)
        {
            GVC nc = GVC.HE(Shape.BindingElement, "CustomPath_1");

            double rotation = Z();

            foreach (OpenXmlElement element in ((OpenXmlCompositeElement)p).Elements())
            {
                //
                // Move To
                //
                if (element is DocumentFormat.OpenXml.Drawing.MoveTo)
                {
                    double x = NativeControlX(((DocumentFormat.OpenXml.Drawing.MoveTo)element).Point.X);
                    double y = NativeControlY(((DocumentFormat.OpenXml.Drawing.MoveTo)element).Point.Y);
                    nc.TC(x, y, true);
                }

                /// 
                /// Draw line
                ///
                else if (element is DocumentFormat.OpenXml.Drawing.LineTo)
                {
                    double x = NativeControlX(((DocumentFormat.OpenXml.Drawing.LineTo)element).Point.X);
                    double y = NativeControlY(((DocumentFormat.OpenXml.Drawing.LineTo)element).Point.Y);
                    nc.HF(x, y, true);
                }

                /// 
                /// Quadratic Curve
                ///
                else if (element is DocumentFormat.OpenXml.Drawing.QuadraticBezierCurveTo)
                {
                    DocumentFormat.OpenXml.Drawing.QuadraticBezierCurveTo quadraticBezierCurveTo
                                    = (DocumentFormat.OpenXml.Drawing.QuadraticBezierCurveTo)element;
                    IList<Point> Points = GetPoints(quadraticBezierCurveTo);

                    // A quadratic command must carry exactly two points, the control point and the
                    // end point. Any other count drops the command.
                    if (Points.Count == 2)
                    {
                        double x1 = NativeControlX(Points[0].X);
                        double y1 = NativeControlY(Points[0].Y);

                        double x2 = NativeControlX(Points[1].X);
                        double y2 = NativeControlY(Points[1].Y);

                        nc.JF(x1, y1, x2, y2, true);
                    }
                }

                /// 
                /// Curved Bezier Line
                ///
                else if (element is DocumentFormat.OpenXml.Drawing.CubicBezierCurveTo)
                {
                    DocumentFormat.OpenXml.Drawing.CubicBezierCurveTo cubicBezierCurveTo
                                    = (DocumentFormat.OpenXml.Drawing.CubicBezierCurveTo)element;
                    IList<Point> Points = GetPoints(cubicBezierCurveTo);

                    // Three points are the two control points and the end point; any other count
                    // skips the command.
                    if (Points.Count == 3)
                    {
                        double x1 = NativeControlX(Points[0].X);
                        double y1 = NativeControlY(Points[0].Y);

                        double x2 = NativeControlX(Points[1].X);
                        double y2 = NativeControlY(Points[1].Y);

                        double x3 = NativeControlX(Points[2].X);
                        double y3 = NativeControlY(Points[2].Y);

                        nc.CubicTo(x1, y1, x2, y2, x3, y3, true);
                    }
                }

                /// 
                /// Arc Line
                ///
                else if (element is DocumentFormat.OpenXml.Drawing.ArcTo)
                {
                    DocumentFormat.OpenXml.Drawing.ArcTo arcTo
                                    = (DocumentFormat.OpenXml.Drawing.ArcTo)element;
                    // The radii are scaled like coordinates, but the angles are taken from
                    // Formula.E without scaling.
                    double Wr = signVariable1 * Formula.E(arcTo.WidthRadius);
                    double HRadius = signVariable2 * Formula.E(arcTo.HeightRadius);
                    double st_angle = Formula.E(arcTo.StartAngle);
                    double swAngle = Formula.E(arcTo.SwingAngle);
                    double endX;
                    double endY;

                    // The end point comes from EllipticalArcEndPoint given the final angle (start
                    // plus swing) and both scaled radii. For example, a start of 100 and a swing
                    // of 50 pass 150.
                    EllipticalArcEndPoint(st_angle + swAngle, Wr, HRadius, out endX, out endY);
                    nc.KF(Wr, HRadius, rotation, false, true, endX, endY, true);
                }

                ///
                /// Close path
                ///
                else if (element is DocumentFormat.OpenXml.Drawing.CloseShapePath)
                {
                    // Only sets IsClosed. Any later commands in the same path are still handled on
                    // the same GVC.
                    nc.IsClosed = true;
                }
            }

            // GF, FF and QC run once, after every command has been handled, in the same order as
            // in the fixed-shape classes.
            nc.GF(ShapeTransform);
            nc.FF();
            nc.QC();

            return nc;
        }
        #endregion
    }
}
