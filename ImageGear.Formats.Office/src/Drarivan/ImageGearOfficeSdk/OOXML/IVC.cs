/*
 * Draws one VML shape as a path in the layout. It looks up the shape's shapetype from the
 * document, and builds attributes from the style and from the fill, stroke, weight and coordinate
 * values, using the shapetype when the shape lacks them. It then parses the edge path into move
 * and line steps, maps each point through VmlCoordinateTransform, the rotation and flip, and the
 * page offset, and sets stroke, fill, dashes, arrowheads and the text area. ApplyRotationInHead
 * must run before the path is parsed, because EB reads the transforms it sets. Arrow segments are
 * recorded during parsing and used afterwards.
 */
#define CODE_ANALYSIS

using System;
using System.Windows;
using System.Windows.Media;
using DocumentFormat.OpenXml.Vml;
using DocumentFormat.OpenXml;
using System.Diagnostics.CodeAnalysis;

namespace Drarivan.ImageGearOfficeSdk.OOXML
{
    internal class IVC : LOC
    {
        #region Private

        /// <summary>
        /// The VML element being drawn; every path, style and coordinate value is read from it
        /// first.
        /// </summary>
        private Shape _vmlShape;
        /// <summary>
        /// Result of the storage lookup by the shape's Type string. It is checked for null before
        /// every use, and its edge path, stroke flag, coordinates and formulas serve as fallbacks.
        /// </summary>
        private Shapetype _vmlShapetype;
        /// <summary>
        /// First straight segment recorded by AddArrowLine, in pathConverter coordinates before
        /// rotation, flip or page offset; null when the path has no line steps.
        /// </summary>
        private MVC.KVC<Point,Point> _startArrowLine;
        /// <summary>
        /// Last straight segment recorded by AddArrowLine; when the path has one line step it is
        /// the same object as _startArrowLine.
        /// </summary>
        private MVC.KVC<Point,Point> _endArrowLine;
        /// <summary>
        /// Page offset added to every emitted path point and arrow; reset to zero on each Y call
        /// and set only for absolute positioning.
        /// </summary>
        private double _offsetX;
        private double _offsetY;
        /// <summary>
        /// Set by ApplyRotationInHead and read by EB; null means no flip is applied.
        /// </summary>
        private ScaleTransform _flipTransform;
        /// <summary>
        /// Set by ApplyRotationInHead only when the rotation exceeds 0.1 in magnitude; null means
        /// EB skips rotation.
        /// </summary>
        private RotateTransform _rotateTransform;

        #endregion

        #region Public

        public IVC(Shape vmlShape, NNC paragraph, NVC documentLayout, ONC document, LOC baseElement)
            : base(vmlShape, paragraph, documentLayout, document, baseElement)
        {
            _vmlShape = vmlShape;
            // The shapetype is resolved once here, so the storage must already hold the
            // shapetypes, as JVC.A preloads them.
            _vmlShapetype = document.ShapeTypeStorage.C((string)vmlShape.Type);
        }

        /// <summary>
        /// Top-level entry point: it builds the shape with no base element, draws it, and hands the
        /// result to the paragraph through VF.
        /// </summary>
        public static void Y(Shape vmlShape, NNC paragraph, NVC documentLayout, ONC document)
        {
            IVC shape = new IVC(vmlShape, paragraph, documentLayout, document, null);
            shape.Y();
            paragraph.VF(shape.Shape);
        }

        /// <summary>
        /// Only direct children are checked, so an ImageData nested deeper does not count.
        /// </summary>
        public static bool DB(Shape vmlShape)
        {
            foreach (var element in vmlShape.Elements())
            {
                if (element is ImageData)
                    return true;
            }
            return false;
        }

        public override void Y()
        {
            base.Y();

            VmlCoordinateTransform pathConverter = new VmlCoordinateTransform(Document.ShapeTypeStorage, _vmlShape);

            // Other position modes keep a zero offset, so their points stay in shape-local
            // coordinates.
            _offsetX = _offsetY = 0.0;

            PUC shapePath = null;
            double lineWidth = 0.0;
            try
            {
                string edgePath = GetEdgePath();
                if (!string.IsNullOrEmpty(edgePath))
                {
                    switch (Attributes.Position)
                    {
                        case NQC.PositionMode.Absolute:
                        // Apply page offset
                        bool InsertOffsetRtl = Document.AB(Style) == FlowDirection.RightToLeft;
                        // In right-to-left flow the offset starts at the right edge; for example
                        // Pos.X 100 and width 50 give an _offsetX of 150.
                        if (BaseElement == null)
                        {
                            _offsetX = Pos.X + (InsertOffsetRtl ? Size.Width : 0.0);
                            _offsetY = Pos.Y;
                        }
                        else
                        {
                            _offsetX = BaseElement.Pos.X + (InsertOffsetRtl ? BaseElement.Size.Width : 0.0);
                            _offsetY = BaseElement.Pos.Y;
                        }
                        break;
                    }

                    // Must precede CreateShapePath, because each point is rotated and flipped
                    // through EB while the path is built.
                    ApplyRotationInHead(Attributes.Left, Attributes.Top);

                    shapePath = CreateShapePath(edgePath, pathConverter);
                    if (shapePath != null)
                    {
                        Color lineColor = Attributes.StrokeColor ?? Colors.Black;
                        lineWidth = Attributes.StrokeWeight;

                        // A stroked shape never gets a line thinner than 1.0, so a weight of 0.25
                        // becomes 1.0; an unstroked shape with zero weight gets no stroke color or
                        // width.
                        if (IsStroked() && lineWidth < 1.0)
                        {
                            lineWidth = 1.0;
                        }

                        if (lineWidth != 0.0)
                        {
                            shapePath.FE = lineColor;
                            shapePath.EE = lineWidth;
                        }

                        // Fill priority: an explicit fill color first; white only when the shape
                        // is filled and the path closed; otherwise no fill.
                        if (Attributes.FillColor != null)
                        {
                            shapePath.HE = Attributes.FillColor.Value;
                        }
                        else if (Attributes.IsFilled && shapePath.IsClosed)
                        {
                            shapePath.HE = Colors.White;
                        }
                        else
                        {
                            shapePath.HE = null;
                        }
                        Shape.CF(shapePath);
                    }
                }

                QSC size = new QSC(Document, _vmlShape, Attributes);
                Rect textboxRect = size.D();
                // The text area uses the text box width when it is positive and the shape width
                // otherwise, less 4, and sits 2 units inside the box; a width of 100 gives 96.
                AB(((textboxRect.Width > 0.0) ? textboxRect.Width : Size.Width) - 4, textboxRect.X - Pos.X + 2, textboxRect.Y - Pos.Y + 2);

                if (shapePath != null)
                {
                    // The dash pattern is scaled by the same lineWidth, after the 1.0 minimum has
                    // been applied.
                    shapePath.GE = FRC.E(StrokeDashArray, lineWidth);

                    QTC convertor = new QTC(this, shapePath);

                    if (_startArrowLine != null)
                    {
                        // The first segment is reversed so that it ends at the path's start point,
                        // and the start arrowhead points backward.
                        MVC.KVC<Point,Point> reversePoint = new MVC.KVC<Point,Point>(_startArrowLine.Second, _startArrowLine.First);
                        // Arrow points do not include the page offset, so it is passed in
                        // separately.
                        SMC arrowPath = convertor.D(reversePoint, StartArrow, _offsetX, _offsetY);
                        if (arrowPath != null)
                            Shape.CF(arrowPath);
                    }
                    if (_endArrowLine != null)
                    {
                        SMC arrowPath = convertor.D(_endArrowLine, EndArrow, _offsetX, _offsetY);
                        if (arrowPath != null)
                            Shape.CF(arrowPath);
                    }
                }

                if (Image != null)
                    Shape.CF(Image);
            }
            catch (FormatException)
            {
                return;
            }
            catch (NotSupportedException)
            {
                return;
            }
            catch (NotImplementedException)
            {
                return;
            }

            if (Attributes.Position == NQC.PositionMode.Absolute)
            {
                // A nested shape is fixed only when its base element is fixed.
                if (BaseElement == null || BaseElement.Shape.HasFixedPosition)
                    Shape.HasFixedPosition = true;
            }

            // For a rotated top-level shape, the margins become the top-left corner of the rotated
            // box's bounds. A 100x50 box at (0,0) turned 90 degrees about (50,25) has corners from
            // x 25 and y -25, so MarginX is 25 and MarginY is -25.
            if (BaseElement == null && _rotateTransform != null)
            {
                double l = Attributes.MarginLeft;
                double t = Attributes.MarginTop;
                double r = l + Attributes.Width;
                double b = t + Attributes.Height;
                // This rebuilds the flip and rotation about the centre of the box at MarginLeft/MarginTop, so the
                // corners below rotate about the same point the layout box uses.
                ApplyRotationInHead(l, t);

                Point p1 = EB(new Point(l, t));
                Point p2 = EB(new Point(l, b));
                Point p3 = EB(new Point(r, b));
                Point p4 = EB(new Point(r, t));

                Shape.MarginX = Math.Min(Math.Min(p1.X, p2.X), Math.Min(p3.X, p4.X));
                Shape.MarginY = Math.Min(Math.Min(p1.Y, p2.Y), Math.Min(p3.Y, p4.Y));
            }
        }

        /// <summary>
        /// Maps a point by rotation, then flip, each about the pivot from ApplyRotationInHead. A
        /// missing transform, or a failed TryTransform, leaves the point unchanged.
        /// </summary>
        public Point EB(Point point)
        {
            // Apply rotation to output point
            Point p;

            // Order is important
            if (_rotateTransform != null)
            {
                // Rotation and mirroring do not commute: mirroring after rotating by an angle
                // equals rotating by the negative angle first, so swapping them turns the shape
                // the wrong way.
                if (_rotateTransform.TryTransform(point, out p))
                    point = p;
            }

            if (_flipTransform != null && _flipTransform.TryTransform(point, out p))
                    point = p;

            return point;
        }

        /// <summary>
        /// Builds the attributes by parsing the style string and adding the raw fill, stroke color
        /// and weight strings under keys from JZC.B. The clip rectangle uses the shape's adjustment
        /// and the shapetype's adjustment, if any.
        /// </summary>
        protected override NQC Z()
        {
            NQC attributes = new NQC((string)_vmlShape.Style);

            attributes.Properties.Add(JZC.B(4042), (string)_vmlShape.FillColor);
            attributes.Properties.Add(JZC.B(4061), (string)_vmlShape.StrokeColor);
            attributes.Properties.Add(JZC.B(4084), (string)_vmlShape.StrokeWeight);

            attributes.SetClipRect((string)_vmlShape.Adjustment, (string)_vmlShapetype?.Adjustment);
            GetCoordSizeAndOrigin(attributes);
            return attributes;
        }

        private void GetCoordSizeAndOrigin(NQC attributes)
        {
            // The shape's values win as a set. If the shape has either value, a missing one takes
            // the JZC.B default rather than the shapetype's value. When neither source has any
            // value, nothing is added.
            if (_vmlShape.CoordinateOrigin != null || _vmlShape.CoordinateSize != null)
            {
                if (_vmlShape.CoordinateOrigin != null)
                    attributes.Properties.Add(JZC.B(4124), (string)_vmlShape.CoordinateOrigin);
                else
                    attributes.Properties.Add(JZC.B(4124), JZC.B(4147));

                if (_vmlShape.CoordinateSize != null)
                    attributes.Properties.Add(JZC.B(4023), (string)_vmlShape.CoordinateSize);
                else
                    attributes.Properties.Add(JZC.B(4023), JZC.B(6567));
            }
            else if (_vmlShapetype != null && (_vmlShapetype.CoordinateOrigin != null || _vmlShapetype.CoordinateSize != null))
            {
                if (_vmlShapetype.CoordinateOrigin != null)
                    attributes.Properties.Add(JZC.B(4124), (string)_vmlShapetype.CoordinateOrigin);
                else
                    attributes.Properties.Add(JZC.B(4124), JZC.B(4147));

                if (_vmlShapetype.CoordinateSize != null)
                    attributes.Properties.Add(JZC.B(4023), (string)_vmlShapetype.CoordinateSize);
                else
                    attributes.Properties.Add(JZC.B(4023), JZC.B(6567));
            }
        }

        private string GetEdgePath()
        {
            // The shape's own non-empty path wins; the shapetype's path may itself be null or
            // empty, and the caller then skips path drawing.
            if (!string.IsNullOrEmpty((string)_vmlShape.EdgePath))
                return (string)_vmlShape.EdgePath;
            else if (_vmlShapetype != null)
                return (string)_vmlShapetype.EdgePath;
            return null;
        }

        private bool IsStroked()
        {
            if (_vmlShape.Stroked != null)
                return (bool)_vmlShape.Stroked;
            else if (_vmlShapetype != null && _vmlShapetype.Stroked != null)
                return (bool)_vmlShapetype.Stroked;
            // Stroked is the default when neither the shape nor the shapetype says otherwise.
            return true;
        }

        private PUC CreateShapePath(string ePath, VmlCoordinateTransform pathConverter)
        {
            // The shape's own formulas come first; only when they are null are the shapetype's
            // used, with F applied to JZC.B(18670) and 1.0. Null formulas still reach BYC.
            QMC shapeFormula = FRC.C(_vmlShape, Attributes);
            if (shapeFormula == null)
            {
                if (_vmlShapetype != null)
                {
                    shapeFormula = FRC.C(_vmlShapetype, Attributes);
                    if (shapeFormula != null)
                        shapeFormula.F(JZC.B(18670), 1.0);
                }
            }
            BYC eqPath = new BYC(ePath, shapeFormula);
            return CreateShapePath(eqPath, pathConverter);
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        private PUC CreateShapePath(BYC path, VmlCoordinateTransform pathConverter)
        {
            path.G();

            BYC.AYC? previousCommand = null;
            bool multicoordCommand = false;
            Point previousPoint = new Point(0.0, 0.0);
            BYC.ZXC commandType = BYC.ZXC.A;

            PUC shapePath = PUC.NF(Shape.BindingElement, JZC.B(18689));
            shapePath.VG();

            bool cycle = true;
            while (cycle)
            {
                // When the y read consumed a non-number token, that token is handled on this pass
                // without reading a new one.
                if (!multicoordCommand)
                    commandType = path.H();

                multicoordCommand = false;

                switch (commandType)
                {
                    case BYC.ZXC.B:
                        previousCommand = path.Command;
                        switch (previousCommand.Value)
                        {
                            case BYC.AYC.A:
                            case BYC.AYC.B:
                            case BYC.AYC.G:
                            case BYC.AYC.I:
                            case BYC.AYC.J:
                                continue;
                            case BYC.AYC.D:
                                //close
                                shapePath.IsClosed = true;
                                continue;
                            case BYC.AYC.E:
                                //end argument
                                cycle = false;
                                continue;
                        }
                        return null;

                    case BYC.ZXC.D:
                        // A number pair forms a point, so "10,20" gives (10,20); a lone number
                        // followed by another token gives (n,0).
                        Point position = new Point(path.Number, 0);

                        commandType = path.H();
                        if (commandType == BYC.ZXC.D)
                            position.Y = path.Number;
                        else
                            multicoordCommand = true;

                        // Numbers after I, J or before any command only move previousPoint and
                        // draw nothing.
                        if (previousCommand != null && previousCommand == BYC.AYC.A)
                        {
                            //MoveTo
                            Point move = pathConverter.Transform(position);

                            move = EB(move);
                            shapePath.SD(_offsetX + move.X, _offsetY + move.Y, true);
                        }
                        else if (previousCommand != null && previousCommand == BYC.AYC.B)
                        {
                            //Line
                            Point line = pathConverter.Transform(position);

                            Point newLine = EB(line);
                            shapePath.YG(_offsetX + newLine.X, _offsetY + newLine.Y, true);
                            // The arrow segment uses converted but unrotated points, and
                            // previousPoint is converted again here because it is kept in source
                            // units.
                            AddArrowLine(pathConverter.Transform(previousPoint), line.X, line.Y);
                        }
                        else if (previousCommand != null && previousCommand == BYC.AYC.G)
                        {
                            //RLineTo
                            position.X += previousPoint.X;
                            position.Y += previousPoint.Y;

                            Point line = pathConverter.Transform(position);

                            Point newLine = EB(line);
                            shapePath.YG(_offsetX + newLine.X, _offsetY + newLine.Y, true);
                            AddArrowLine(pathConverter.Transform(previousPoint), line.X, line.Y);
                        }
                        previousPoint = position;
                        break;

                    case BYC.ZXC.E://end argument
                        cycle = false;
                        break;

                    case BYC.ZXC.C:
                        return null;
                    case BYC.ZXC.A:
                        return null;
                }
            }
            // After the end token, the next token must be another end or kind A; any trailing
            // token such as a number discards the path.
            commandType = path.H();
            if (commandType == BYC.ZXC.E || commandType == BYC.ZXC.A)
            {
                shapePath.WG();
                shapePath.PD();
                return shapePath;
            }
            return null;
        }

        /// <summary>
        /// A null start point records nothing. The first call sets the start segment, and every
        /// call overwrites the end segment.
        /// </summary>
        private void AddArrowLine(Point? fromPoint, double toX, double toY)
        {
            if (!fromPoint.HasValue)
                return;

            MVC.KVC<Point,Point> arrow = new MVC.KVC<Point,Point>(fromPoint.Value, new Point(toX, toY));
            if (_startArrowLine == null)
                _startArrowLine = arrow;
            _endArrowLine = arrow;
        }

        /// <summary>
        /// The pivot is the centre of the box at (left, top) with the attribute size; left 10, top
        /// 20, width 100 and height 50 give (60,45). Both the flip and the rotation turn about it.
        /// </summary>
        private void ApplyRotationInHead(double left, double top)
        {
            VmlCoordinateTransform pathConverter = new VmlCoordinateTransform(Document.ShapeTypeStorage, _vmlShape.Parent);

            Point leftTop = new Point(left, top);
            Point rightBottom = new Point(leftTop.X + Attributes.Width,
                                            leftTop.Y + Attributes.Height);
            Point rotationPoint = new Point((leftTop.X + rightBottom.X) / 2,
                                            (leftTop.Y + rightBottom.Y) / 2);

            // When HasWidthUnit is false the centre is converted through the parent's coordinate space before
            // use as the pivot.
            if (!Attributes.HasWidthUnit)
                rotationPoint = pathConverter.Transform(rotationPoint);

            string flip = Attributes.ReferenceId;
            if (!string.IsNullOrEmpty(flip))
            {
                // ReferenceId is compared with JZC.B values; an unmatched value leaves
                // _flipTransform as it was.
                if (flip == JZC.B(1))
                {
                    //Flip horizontal
                    _flipTransform = new ScaleTransform(-1.0, 1.0, rotationPoint.X, rotationPoint.Y);
                }
                else if (flip == JZC.B(4))
                {
                    //Flip vertical
                    _flipTransform = new ScaleTransform(1.0, -1.0, rotationPoint.X, rotationPoint.Y);
                }
                else if (flip == JZC.B(18708) || flip == JZC.B(18713))
                {
                    //Flip horizontal and vertical
                    _flipTransform = new ScaleTransform(-1.0, -1.0, rotationPoint.X, rotationPoint.Y);
                }
            }

            double rotation = Attributes.Rotation;
            // Angles of 0.1 or less in magnitude are ignored, and an existing _rotateTransform is
            // then kept.
            if (Math.Abs(rotation) > 0.1)
                _rotateTransform = new RotateTransform(rotation, rotationPoint.X, rotationPoint.Y);
        }

        #endregion
    }
}
