using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Display;
using ImageGear.ART;
using App.Annotations;

namespace ImageGear.ART {
    /// <summary>
    /// Represents a curve markup. 
    /// </summary>
    /// <remarks>
    /// Curves are a sequence of connected points. Tension can be varied over
    /// the curve to specify expansion or contraction relative to the spline. 
    /// </remarks>
    /// <seealso cref="ImGearARTPage"/>
    /// <seealso cref="ImGearARTGroup"/>
    public class ImGearARTCurve : ImGearARTMark, IImGearARTCurve {

        #region Events
        /// <summary>
        /// Occursafter a new point has been added to a curve
        /// </summary>
        public event ImGearARTMarkPointEventHandler PointAdded;

        /// <summary>
        /// Occurs when a curve point has been changed
        /// </summary>
        public event ImGearARTMarkPointEventHandler PointChanged;

        /// <summary>
        /// Occurs after a number of curve points have been removed
        /// </summary>
        public event ImGearARTMarkEventHandler PointsRemoved;

        /// <summary>
        /// Raises the PointAdded event
        /// </summary>
        /// <param name="e">
        /// An ImGearARTMarkPointEventArgs that contains the event data
        /// </param>
        protected void OnPointAdded(ImGearARTMarkPointEventArgs e) {
            if (PointAdded != null) {
                PointAdded(this, e);
            }
        }
        /// <summary>
        /// Raises the PointChanged event
        /// </summary>
        /// <param name="e">
        /// An ImGearARTMarkPointEventArgs that contains the event data
        /// </param>
        protected void OnPointChanged(ImGearARTMarkPointEventArgs e) {
            if (PointChanged != null) {
                PointChanged(this, e);
            }
        }
        /// <summary>
        /// Raises the PointsRemoved event
        /// </summary>
        /// <param name="e">
        /// An ImGearARTMarkEventArgs that contains the event data
        /// </param>
        protected void OnPointsRemoved(ImGearARTMarkEventArgs e) {
            if (PointsRemoved != null) {
                PointsRemoved(this, e);
            }
        }

        #endregion

        #region Members

        private XML.ImGearARTCurveXML curve_ = XmlConverter.NewCurve();

        #endregion

        #region Construction/Destruction (private)

        // Construction using XML object
        internal ImGearARTCurve(XML.ImGearARTCurveXML curve)
            : base(ImGearARTMarkType.CURVE) {
            // The XML object is kept by reference, not copied, so later edits through this mark
            // change the caller's object too.
            curve_ = curve;
        }

        // Construction using legacy object
        internal ImGearARTCurve(MarkRecord curve)
            : base(ImGearARTMarkType.CURVE) {
            // The field initializer has already created an empty XML curve; these steps fill it
            // from the legacy record.
            curve_.Bounds = XmlConverter.ToXmlRectangle(curve.BoundsBox);
            // Two placeholder points make the curve valid even if the record carries no point
            // array; a point array found below replaces them.
            curve_.Points = new XML.ImGearARTXMLpoint[2];
            curve_.Points[0] = XmlConverter.ToXmlPoint();
            curve_.Points[1] = XmlConverter.ToXmlPoint();
            Color = curve.LineColorValue;
            Width = curve.LineWidth;
            Style = (ImGearARTPenStyle)curve.LineStyle;
            // The legacy record keeps only a translucency flag, so any non-zero value maps to the
            // shared highlight opacity, not to a stored level.
            if (curve.Opacity != 0) {
                Opacity = MarkRecord.HighlightOpacity;
            }
            
            // Legacy points are stored relative to the bounds' top-left corner; the offset below
            // turns them back into page coordinates.
            ImGearRectangle bounds = curve.BoundsBox;
            foreach (ShapeEntry data in curve.EditDataValue) {
				// Only point-array entries are used; other edit data is ignored. If several are
				// present, the last one wins because each replaces the array.
				if (data.CommandData is PointArray) {
					PointArray mdata = (PointArray) data.CommandData;
					// The array is sized before SetPoint runs, because SetPoint writes by index
					// and raises PointChanged once per point.
					curve_.Points = new XML.ImGearARTXMLpoint[mdata.NumberOfPoints];
					for (int i = 0; i < mdata.NumberOfPoints; i++) {
						ImGearPoint pt = mdata.Points[i];
						pt.Offset (bounds.Left, bounds.Top);
						SetPoint(i, pt);
					}
				}
            }

        }

        #endregion

        #region Construction/Destruction (public)

        /// <summary>
        /// Constructs a curve markup.
        /// </summary>
        /// <param name="points">
        /// An array of points that represent the curve. 
        /// </param>
        /// <param name="color">
        /// The curve color.
        /// </param>
        public ImGearARTCurve(ImGearPoint[] points, IImGearRGBQuad color)
            : base(ImGearARTMarkType.CURVE) {
            // An empty array throws at points[0]; at least one point is required.
            curve_.Points = new XML.ImGearARTXMLpoint[points.Length];
            // Bounds start as a zero-size rectangle at the first point and grow to take in each
            // point, e.g. (2,3),(10,1) gives X 2..10, Y 1..3.
            ImGearRectangle TempBounds = new ImGearRectangle(points[0].X, points[0].Y, 0,0);
            for(int i=0; i<points.Length; i++) {
                curve_.Points[i] = XmlConverter.ToXmlPoint(points[i]);
                TempBounds.Join(points[i]);
            }
            curve_.Bounds = XmlConverter.ToXmlRectangle(TempBounds);
            Color = color;
        }
        /// <summary>
        /// Constructs a curve markup.
        /// </summary>
        /// <param name="points">
        /// An array of points that represent the curve. 
        /// </param>
        /// <param name="color">
        /// The curve color.
        /// </param>
        /// <param name="style">
        /// The line style.
        /// </param>
        /// <param name="width">
        /// The width.
        /// </param>
        /// <param name="tension">
        /// The tension.
        /// </param>
        /// <param name="opacity">
        /// The opacity.
        /// </param>
        /// <remarks>
        /// Usually tension is between 0.0 and 1.0, but other ranges are
        /// possible.
        /// </remarks>
        public ImGearARTCurve(ImGearPoint[] points, 
                        IImGearRGBQuad color, 
                        ImGearARTPenStyle style, 
                        int width, 
                        float tension, 
                        int opacity)
            : base(ImGearARTMarkType.CURVE) {
            // Same point and bounds setup as the two-argument constructor; an empty array throws
            // here as well.
            curve_.Points = new XML.ImGearARTXMLpoint[points.Length];
            ImGearRectangle TempBounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
            for (int i = 0; i < points.Length; i++) {
                curve_.Points[i] = XmlConverter.ToXmlPoint(points[i]);
                TempBounds.Join(points[i]);
            }
            curve_.Bounds = XmlConverter.ToXmlRectangle(TempBounds);
            // The setters below raise PropertyChanged during construction, and only when a value
            // differs from the XML default.
            Color = color;
            Style = style;
            Width = width;
            Tension = tension;
            Opacity = opacity;
        }
        #endregion

        #region IImGearARTMark Functions

        /// <summary>
        /// Gets an indicator of how the mark a is selected.
        /// </summary>
        public override ImGearARTSelectionType SelectionType {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return ImGearARTSelectionType.PointList;
            }
        }
        /// <summary>
        /// Gets an enumeration of points that can be used to resize the mark.
        /// </summary>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints {
            // A copy is wrapped so callers cannot reach the stored point array through the
            // returned collection.
            get {
                AccessCheck (ImGearARTAccessRights.View);
                List<ImGearPoint> copy = new List<ImGearPoint>(Points);
                return new ReadOnlyCollection<ImGearPoint>(copy);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether a mark is visible.
        /// </summary>
        public override bool Visible {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return curve_.Mark.Visible;
            }
            set {
                AccessCheck (ImGearARTAccessRights.Edit);
                if (curve_.Mark.Visible != value) {
                    curve_.Mark.Visible = value;
                    OnPropertyChanged (StringTable.ReadString(144));
                }
            }
        }
        /// <summary>
        /// Gets a value indicating the type of mark. 
        /// </summary>
        public override ImGearARTMarkType Type {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return (ImGearARTMarkType) curve_.Mark.Type;
            }
        }
        /// <summary>
        /// Gets the area of the page a mark will cover.
        /// </summary>
        public override ImGearRectangle Bounds {
            // Computed from the points on each call rather than read from the stored XML bounds,
            // which only SyncXml refreshes. A curve with no points throws at GetPoint(0).
            get {
                AccessCheck (ImGearARTAccessRights.View);
                ImGearPoint p0 = GetPoint (0);
                ImGearRectangle bounds = new ImGearRectangle(p0.X, p0.Y, 0, 0);
                for (int i = 1; i < this.NumberOfPoints; ++i) {
                    bounds.Join (this.GetPoint (i));
                }
                return bounds;
            }
        }
        #endregion

        #region IImGearArtCurve attributes

        /// <summary>
        /// Gets or sets a coordinate of the specified point
        /// </summary>
        /// <param name="index">
        /// An integer index of the point (starting with zero) 
        /// </param>
        /// <returns>An <see cref="ImGearPoint"/> value</returns>
        /// <seealso cref="SetPoint"/>
        public ImGearPoint GetPoint(int index) {
            // An index outside 0..NumberOfPoints-1 throws from the array access.
            AccessCheck (ImGearARTAccessRights.View);
            return XmlConverter.FromXmlPoint(curve_.Points[index]);
        }

        /// <summary>
        /// Gets or sets a coordinate of the specified point.
        /// </summary>
        /// <param name="index">
        /// An integer index of the point (starting with zero). 
        /// </param>
        /// <param name="point">
        /// The point that defines the shape of the line segment. 
        /// </param>
        /// <seealso cref="GetPoint"/>
        public void SetPoint(int index, ImGearPoint point) {
            // Needs Resize rights, not Edit, because moving a point reshapes the mark.
            AccessCheck (ImGearARTAccessRights.Resize);
            curve_.Points[index] = XmlConverter.ToXmlPoint(point);
            OnPointChanged(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Gets or sets an array of points that define a mark's shape.
        /// </summary>
        /// <seealso cref="AddPoint"/>
        /// <seealso cref="RemovePoints"/>
        [Obsolete ("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTCurve.SelectionPoints property instead.")]
        public ImGearPoint[] Points {
            // Each call builds a new array, so changes to the result do not reach the curve.
            get {
                AccessCheck (ImGearARTAccessRights.View);
                ImGearPoint[] points = new ImGearPoint[NumberOfPoints];

                for(int i=0; i < points.GetLength(0) ; ++i) {
                    points[i] = XmlConverter.FromXmlPoint(curve_.Points[i].X,
                                    curve_.Points[i].Y);
                }
                return points;
            }
        }

        /// <summary>
        /// Adds a point to a curve.
        /// </summary>
        /// <param name="point">
        /// The end point to be added to a line. 
        /// </param>
        public void AddPoint(ImGearPoint point) {
            AccessCheck (ImGearARTAccessRights.Edit);
            // Array.Resize allocates a new array and copies, so each added point costs O(n).
            Array.Resize (ref curve_.Points, NumberOfPoints + 1);
            // NumberOfPoints already reflects the resized length, so the minus one addresses the
            // new last slot.
            curve_.Points[NumberOfPoints-1] = XmlConverter.ToXmlPoint(point);
            OnPointAdded(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Removes the specified number of points starting at the specified point
        /// index.
        /// </summary>
        /// <param name="index">First point index to remove.</param>
        /// <param name="count">Number of point to remove.</param>
        public void RemovePoints(int index, int count) {
            AccessCheck (ImGearARTAccessRights.Edit);
            // Only the upper end is checked; a negative index or count is not caught here and
            // fails later in the copy or allocation.
            if( index + count > NumberOfPoints) {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_PARAMETER,
                    StringTable.ReadString(2887));
            }

            // Despite the name, this is the full new point count, e.g. 5 points minus 2 removed
            // gives 3.
            int newNumberPointsMinusOne = NumberOfPoints - count;

            XML.ImGearARTXMLpoint[] newPoints = new XML.ImGearARTXMLpoint[newNumberPointsMinusOne];
            for(int i=0; i<index; i++) {
                newPoints[i] = curve_.Points[i];
            }
            // Points after the removed range move down by count: with index 1 and count 2 on 5
            // points, old 3 and 4 become new 1 and 2.
            for(int i=index+count; i < NumberOfPoints; i++) {
                newPoints[i - count] = curve_.Points[i];
            }
            curve_.Points = newPoints;
            OnPointsRemoved(new ImGearARTMarkEventArgs(this));
        }

        /// <summary>
        /// Gets or sets the number of points in a curve.
        /// </summary>
        /// <seealso cref="Points"/>
        /// <seealso cref="AddPoint"/>
        /// <seealso cref="RemovePoints"/>
        [Obsolete ("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTCurve.SelectionPoints.Count property instead.")]
        public int NumberOfPoints {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return curve_.Points.GetLength(0);
            }
        }

        /// <summary>
        /// Gets or sets a curve color.
        /// </summary>
        /// <value>The color.</value>
        public IImGearRGBQuad Color {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor (curve_.Line.Color);
            }
            set {
                AccessCheck (ImGearARTAccessRights.Edit);
                XML.ImGearARTXMLrgb xmlcolor = XmlConverter.ToXmlColor (value);
                // The event is raised only when the converted value differs, so setting the same
                // value twice stays silent.
                if (curve_.Line.Color != xmlcolor) {
                    curve_.Line.Color = xmlcolor;
                    OnPropertyChanged (StringTable.ReadString(1874));
                }
            }
        }
        /// <summary>
        /// Gets or sets the line width.
        /// </summary>
        /// <value>The width.</value>
        public int Width {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return curve_.Line.Width;
            }
            set {
                AccessCheck (ImGearARTAccessRights.Edit);
                if (curve_.Line.Width != value) {
                    curve_.Line.Width = value;
                    OnPropertyChanged (StringTable.ReadString(120));
                }
            }
        }
        /// <summary>
        /// Gets or sets line style.
        /// </summary>
        /// <value>The style.</value>
        public ImGearARTPenStyle Style {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return (ImGearARTPenStyle) curve_.Line.Style;
            }
            set {
                AccessCheck (ImGearARTAccessRights.Edit);
                if (curve_.Line.Style != (int) value) {
                    curve_.Line.Style = (int) value;
                    OnPropertyChanged (StringTable.ReadString(1885));
                }
            }
        }
        /// <summary>
        /// Gets or sets the tension.
        /// </summary>
        /// <value>The tension.</value>
        public float Tension {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return curve_.Tension;
            }
            set {
                AccessCheck (ImGearARTAccessRights.Edit);
                // Exact float comparison: any change in value, however small, raises the event.
                if (curve_.Tension != value) {
                    curve_.Tension = value;
                    OnPropertyChanged (StringTable.ReadString(3463));
                }
            }
        }
        /// <summary>
        /// Gets or sets opacity. 
        /// </summary>
        /// <value>The opacity.</value>
        public int Opacity {
            get {
                AccessCheck (ImGearARTAccessRights.View);
                return curve_.Opacity;
            }
            set {
                AccessCheck (ImGearARTAccessRights.Edit);
                if (curve_.Opacity != value) {
                    curve_.Opacity = value;
                    OnPropertyChanged (StringTable.ReadString(388));
                }
            }
        }
        /// <summary>
        /// Gets or sets the way the line caps are drawn.
        /// </summary>
        public ImGearARTCapStyle CapStyle {
            get {
                AccessCheck(ImGearARTAccessRights.View);
                return (ImGearARTCapStyle)(curve_.CapStyle);
            }
            set {
                AccessCheck(ImGearARTAccessRights.Edit);
                int result = (int)value;
                if (curve_.CapStyle != result) {
                    curve_.CapStyle = result;
                    OnPropertyChanged(StringTable.ReadString(2153));
                }
            }
        }
        #endregion

        #region Internal implementation

        /// <summary>
        /// Writes this curve into the legacy record format, the reverse of the legacy constructor.
        /// </summary>
        internal override void ExportTo(MarkRecord curve) {
            curve.BoundsBox = XmlConverter.ToXmlBounds (XmlConverter.ToXmlRectangle (Bounds));
            curve.LineColorValue = new ImGearRGBQuad(Color);
            curve.LineWidth = Width;
            curve.LineStyle = (int)Style;
            // The legacy format keeps only a translucency flag: anything under 255 sets it. Full
            // opacity leaves whatever flag the record already had.
            if (Opacity < 255) {
                curve.Opacity = 1;
            }

            PointArray pdata = new PointArray(curve_.Points.Length);
            // Points are made relative to the live point bounds, matching the offset added back
            // when a legacy record is read.
            ImGearRectangle bounds = Bounds;
            for(int i = 0; i < NumberOfPoints; i++) {
                pdata.Points[i] = GetPoint(i);
                pdata.Points[i].Offset(-bounds.Left, -bounds.Top);
            }
            curve.SetEditData (StringTable.ReadString(236), pdata);
        }

        /// <summary>
        /// Returns the live XML object, not a copy.
        /// </summary>
        internal XML.ImGearARTCurveXML GetXmlCurve() {
            return curve_;
        }

        internal override Object GetXmlObject() {
            return GetXmlCurve();
        }

        // Drawing routine for GDI+
        internal override  void Draw(RenderContext context, 
                                              Graphics graphics) {
            // Width is in image units; scaling gives the on-screen pen width at the current zoom.
            float LineWidth = context.Converter.ScaleLength(Width);
            // With no colour set, nothing is drawn.
            if (Color != null) {
                Color screencolor = context.GetColor(Opacity, (int)Color.Red,
                                    (int)Color.Green, (int)Color.Blue);
                
                Pen pen = new Pen(screencolor, LineWidth);
                ImGearARTBorder.ApplyDashStyle (pen, Style);
                Point[] points = new Point[curve_.Points.Length];
                for (int i = 0; i < curve_.Points.Length; ++i) {
                    ImGearPoint temp = XmlConverter.FromXmlPoint(curve_.Points[i].X,
                                            curve_.Points[i].Y);
                    points[i] = context.Converter.MapPoint(temp);
                }

                // Other cap styles leave the pen's default caps in place.
                switch (CapStyle) {
                    case ImGearARTCapStyle.Flat:
                        pen.StartCap = System.Drawing.Drawing2D.LineCap.Flat;
                        pen.EndCap = System.Drawing.Drawing2D.LineCap.Flat;
                        pen.DashCap = System.Drawing.Drawing2D.DashCap.Flat;
                        break;
                    case ImGearARTCapStyle.Round:
                        pen.StartCap = System.Drawing.Drawing2D.LineCap.Round;
                        pen.EndCap = System.Drawing.Drawing2D.LineCap.Round;
                        pen.DashCap = System.Drawing.Drawing2D.DashCap.Round;
                        break;
                }

                // GDI+ draws a cardinal spline through all points with the stored tension.
                graphics.DrawCurve(pen, points, curve_.Tension);
            }
        }

        /// <summary>
        /// Passes this mark to the supplied visitor.
        /// </summary>
        /// <param name="handler"></param>
        /// <param name="settings"></param>
        /// <param name="mapper"></param>
        internal override void Accept (
            MarkVisitor handler, 
            ViewSettings settings, 
            CoordinateMapper mapper) 
        {
            if (handler != null) handler.Visit (this, settings, mapper);
        }

        // Hit test method
        internal override ImGearARTMarkHitTest HitTest(ImGearDoublePoint worldPoint,
                                            ViewSettings settings,
                                            CoordinateMapper mapper,
                                            bool quickTest)
        {
            // Hit testing is handed to the shared page holder; without one the curve is never hit.
            if (ImGearARTPage.defaultPageHolder != null) return ImGearARTPage.defaultPageHolder.HitTest (
                this, worldPoint, settings, mapper, quickTest);
            return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void SetType(ImGearARTMarkType type) {
           curve_.Mark.Type = (int)type;
        }
        #endregion
        #region Operations
        /// <summary>
        /// Implements <see cref="IImGearARTMark.Move"/>
        /// </summary>
        public override void Move(int offsetX, int offsetY) {
            AccessCheck (ImGearARTAccessRights.Move);
            // Stored bounds move with the points so they stay in step without a SyncXml.
            curve_.Bounds.X += offsetX;
            curve_.Bounds.Y += offsetY;

            // XML points are objects, so changing them in the foreach updates the stored points.
            foreach (ImageGear.ART.XML.ImGearARTXMLpoint pt in curve_.Points) {
                pt.X += offsetX;
                pt.Y += offsetY;
            }
            OnPropertyChanged(StringTable.ReadString(3252));
        }
        /// <summary>
        /// Implements <see cref="IImGearARTMark.Rotate"/>
        /// </summary>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle) {

            // Rotate and Flip do not check access rights and leave the stored bounds as they were;
            // Bounds recomputes from points.
            for (int i = 0; i < curve_.Points.Length; ++i) {
                ImGearPoint point = ImGearARTMark.__rotate (center, 
                    XmlConverter.FromXmlPoint (curve_.Points[i]), 
                    rotationAngle);
                curve_.Points[i] = XmlConverter.ToXmlPoint (point);
            }
            OnPropertyChanged (StringTable.ReadString(3252));
        }
        /// <summary>
        /// Implements <see cref="IImGearARTMark.Flip"/>
        /// </summary>
        public override void Flip (ImGearPoint center, ImGearFlipModes flipMode) {
            for (int i = 0; i < curve_.Points.Length; ++i) {
                ImGearPoint point = ImGearARTMark.__flip (center, 
                    XmlConverter.FromXmlPoint(curve_.Points[i]), 
                    flipMode);
                curve_.Points[i] = XmlConverter.ToXmlPoint (point);
            }
            OnPropertyChanged (StringTable.ReadString(3252));
        }

        /// <summary>
        /// Implements <see cref="IImGearARTMark.GetRenderBounds"/>
        /// </summary>
        /// <param name="pageDisplay"></param>
        public override ImGearRectangle GetRenderBounds (
            IImGearPageDisplay pageDisplay) {
            MarkGeometry bounds = new MarkGeometry (pageDisplay);

            // Needs at least two points: Points[1] and Points[last - 1] are read below.
            int last = Points.Length - 1;
            ImGearPoint origin = Points[0];
            ImGearPoint max = Points[last];

            int rayLength = bounds.ScaleToDevice (Width);
            //compensate for rounding with rayLength * 1.5
            if (rayLength > 1) rayLength += (int)(rayLength * 0.5);

            bounds.AddCapPoints (Points[0], Points[1], rayLength, CapStyle);
            bounds.AddCapPoints (Points [last], Points [last - 1], rayLength, CapStyle);
    
            //ensure a valid and non-running sequence
            float ten = (1f - 2f * Tension);

            ImGearPoint[] group = new ImGearPoint[4];
            for (int ix = 0; ix < last; ++ix) {
                // The end segments reuse their end point in place of a missing neighbour, so the
                // tangent there uses only one side.
                group [0] = (ix == 0) ? Points [0] : Points [ix - 1];
                group [1] = Points [ix];
                group [2] = Points [ix + 1];
                group [3] = (ix == (last - 1)) ? Points [last] : Points [ix + 2];

                // Hermite tangents for the segment from group[1] to group[2], scaled by tension.
                float dif2x = (1f - ten)*(group [2].X - group [0].X)/2;
                float dif3x = (1f - ten)*(group [3].X - group [1].X)/2;   
                float dif2y = (1f - ten)*(group [2].Y - group [0].Y)/2;
                float dif3y = (1f - ten)*(group [3].Y - group [1].Y)/2;
                int maxX = int.MinValue;
                int maxY = int.MinValue;
                int minX = int.MaxValue;
                int minY = int.MaxValue;
                // Samples the cubic Hermite segment at about 100 steps and keeps its extremes,
                // because a spline can bulge past its control points.
                for(float t = 0f; t <= 1;t+= 0.01f) {
                    int x = (int)Math.Round((double) 
                        ((2f * t * t * t - 3f * t * t + 1f) *  group [1].X +
                        (t * t * t - 2f * t * t + t) * dif2x +
                        (-2f * t * t * t + 3f * t * t) * group [2].X + 
                        (t * t * t - t * t) * dif3x ));
                    int y = (int)Math.Round((double)
                        ((2f * t * t * t - 3f * t * t + 1f) *  group [1].Y +
                        (t * t * t - 2f * t * t + t) * dif2y +
                        (-2f * t * t * t + 3f * t * t) * group [2].Y + 
                        (t * t * t - t * t) * dif3y ));
                    maxX = Math.Max(maxX, x);
                    maxY = Math.Max(maxY, y);
                    minX = Math.Min(minX, x);
                    minY = Math.Min(minY, y);
                }
                // Each segment's box is padded by half the pen ray on every side.
                bounds.AddPoint (new ImGearPoint (minX - rayLength/2, minY -
                    rayLength/2));
                bounds.AddPoint (new ImGearPoint (maxX + rayLength/2, maxY +
                    rayLength/2));
            }

            // Handles around the selection points are included so the redraw area covers them.
            bounds.AddSelectionPoints (SelectionType, SelectionPoints, 
                            4,
                            Bounds,
                            4);
            return bounds.GetBounds();
        }
        #endregion
        #region Obsolete storing and retreiving the oldstyle data of the annoration
        internal override void SyncXml ()
        {
            // Stored bounds are refreshed from the live points before saving.
            if (curve_!= null) //store the (new) annotation bounds in the annotation itself
                curve_.Bounds = XmlConverter.ToXmlRectangle (Bounds);

            if (curve_ != null) {
                if (curve_.Mark != null) {
                    curve_.Mark.UserData = GetUserData ();
                    StoreSecureData (curve_.Mark);
                }
            }
        }

        internal override void LoadUserData (LoadContext context)
        {
            // Clears the back-link before user and secure data are reloaded from the XML mark.
            this.xml_ = null; //invalidate backlink
            if (curve_!= null) {
                if (curve_.Mark != null) {
                    if (curve_.Mark.UserData!= null) {
                        // Nothing is restored when user data is missing or empty.
                        if (curve_.Mark.UserData.Length > 0) {
                            SetUserData (curve_.Mark.UserData);
                            RetreiveSecureData (curve_.Mark);
                        }
                    }
                }
            }
        }

        #endregion
    }
}
