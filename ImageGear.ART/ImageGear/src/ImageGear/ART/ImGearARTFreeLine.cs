using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Xml;
using System.Xml.Serialization;

using ImageGear.Formats;
using ImageGear.Core;
using ImageGear.Display;

using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// The ImGearARTFreeLine class is used to define a free line mark that can be drawn on an image.
    /// </summary>
    public class ImGearARTFreeLine : ImGearARTMark
    {
        /// <summary>
        /// Backing fields for the public events. All line state lives in Polyline.
        /// </summary>
        private event ImGearARTMarkPointEventHandler pointAdded;
        private event ImGearARTMarkPointEventHandler pointChanged;
        private event ImGearARTMarkEventHandler pointsRemoved;
        internal ImGearARTPolyline Polyline;

        /// <summary>
        /// Initializes a new free line mark. Called as a result of deserialization.
        /// </summary>
        /// <param name="record">The mark record holding the state of this Mark.</param>
        internal ImGearARTFreeLine(MarkRecord record)
        {
            this.Polyline = new ImGearARTPolyline(record);
        }

        /// <summary>
        /// Defines a series of connected points to create a free line mark on the image.
        /// </summary>
        /// <param name="points">The points that define the free line's arbitrary shape.</param> 
        /// <param name="color">The color of the free line.</param>
        /// 
        /// <overloads>
        /// Initializes a new instance of the ImGearARTFreeLine class.
        /// </overloads> 
        /// 
        public ImGearARTFreeLine(ImGearPoint[] points, IImGearRGBQuad color)
        {
            this.Polyline = new ImGearARTPolyline(points, color);
        }

        /// <summary>
        /// Defines a series of connected points to create a free line mark, in the style
        /// of a highlighter, on the image.
        /// </summary>
        /// <param name="points">The points that define the freeline's arbitrary shape.</param>
        /// <param name="color">The color of the free line.</param>
        /// <param name="width">The width of the highlighter pen.</param>
        /// <param name="isHighlighted">If true the mark will appear as if a transparent highlighter pen was used.</param>
        /// <param name="isClosed">True if the lines are closed, meaning a line from the last point to
        /// the first point should be drawn.</param>
        /// 
        public ImGearARTFreeLine(ImGearPoint[] points, IImGearRGBQuad color, int width, bool isHighlighted, bool isClosed)
        {
            // Opacity is worked out before Polyline is built because the constructor takes it. A
            // highlighted line in the default mode gets the shared highlight opacity, and every
            // other case gets 255.
            int opacity = isHighlighted && !IsLegacyAppearanceModeEnabled ? MarkRecord.HighlightOpacity : 255;
            this.Polyline = new ImGearARTPolyline(points, color, ImGearARTPenStyle.SOLID, width, opacity, isClosed);
            // In legacy mode highlight is kept only as the IsHighlighter flag, and opacity stays
            // at 255.
            if (IsLegacyAppearanceModeEnabled)
            {
                this.Polyline.IsHighlighter = isHighlighted;
            }
        }

        /// <summary>
        /// Occurs when a point is inserted.
        /// </summary>
        /// 
        public event ImGearARTMarkPointEventHandler PointAdded
        {
            add { this.pointAdded += value; }
            remove { this.pointAdded -= value; }
        }

        /// <summary>
        /// Raises the <see cref="ImGearARTFreeLine.PointAdded"/> event.
        /// </summary>
        /// <param name="e">An <see cref="ImGearARTMarkPointEventArgs"/> object
        /// that contains the event data.</param>
        /// 
        protected void OnPointAdded(ImGearARTMarkPointEventArgs e)
        {
            // Check to see if the event delegate has been defined
            if (null != this.pointAdded)
                this.pointAdded(this, e);
        }

        /// <summary>
        /// Occurs when a point has changed.
        /// </summary>
        /// 
        public event ImGearARTMarkPointEventHandler PointChanged
        {
            add { this.pointChanged += value; }
            remove { this.pointChanged -= value; }
        }

        /// <summary>
        /// Raises the <see cref="ImGearARTFreeLine.PointChanged"/> event.
        /// </summary>
        /// <param name="e">An <see cref="ImGearARTMarkPointEventArgs"/> object
        /// that contains the event data.</param>
        /// 
        protected void OnPointChanged(ImGearARTMarkPointEventArgs e)
        {
            // Check to see if the event delegate has been defined
            if (null != this.pointChanged)
                this.pointChanged(this, e);
        }

        /// <summary>
        /// Occurs when points have been removed from the free line.
        /// </summary>
        /// 
        public event ImGearARTMarkEventHandler PointsRemoved
        {
            add { this.pointsRemoved += value; }
            remove { this.pointsRemoved -= value; }
        }

        /// <summary>
        /// Raises the <see cref="ImGearARTFreeLine.PointsRemoved"/>
        /// event.
        /// </summary>
        /// <param name="e">An <see cref="ImGearARTMarkEventArgs"/> object
        /// that contains the event data.</param>
        /// 
        protected void OnPointsRemoved(ImGearARTMarkEventArgs e)
        {
            // Check to see if the event delegate has been defined
            if (null != this.pointsRemoved)
                this.pointsRemoved(this, e);
        }

        /// <summary>
        /// Defines how the mark logically selects content in the image during selection operations.
        /// </summary>
        /// <value>
        /// The selection type of the current free line.
        /// </value>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.SelectionType;
            }
        }

        /// <summary>
        /// Defines the locations of the points used to modify the mark.
        /// </summary>
        /// <value>
        /// The current selection points of the free line mark.
        /// </value>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.SelectionPoints;
            }
        }

        /// <summary>
        /// The user-defined object associated with the mark added on an <see cref="ImGearARTDocument"/> object.
        /// </summary>
        /// <value>
        /// The user-defined object associated with the free line.
        /// </value>
        public override object UserData
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.UserData;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // The comparison uses object references, so a new but equal object still raises
                // UserData.
                if (this.Polyline.UserData != value)
                {
                    this.Polyline.UserData = value;
                    OnPropertyChanged("UserData");
                }
            }
        }

        /// <summary>
        /// Defines the visibility of the free line.
        /// </summary>
        /// <value>
        /// The free line is <c>true</c> if visible, <c>false</c> if not.
        /// </value>
        public override bool Visible
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.Visible;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (this.Polyline.Visible != value)
                {
                    this.Polyline.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Specifies the kind of mark.
        /// </summary>
        /// <value>
        /// Returns a <see cref="ImGearARTMarkType"/> describing the current mark.  For ImGearARTFreeLine, this value
        /// always returns ImGearARTMarkType.FREEHAND_LINE.
        /// </value>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // This is a constant because SetMarkType does nothing for free lines.
                return ImGearARTMarkType.FREEHAND_LINE;
            }
        }

        /// <summary>
        /// Defines the bounds of the free line.
        /// </summary>
        /// <value>
        /// The bounding box which encloses the current free line.
        /// </value>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.Bounds;
            }
        }

        /// <summary>
        /// Returns the point that is located at the specified index.
        /// </summary>
        /// <param name="index">The index of the point to retrieve.</param>
        /// <returns>The <see cref="ImGearPoint" /> representing the point in the free line's
        /// array of points found at the specified index.</returns>
        /// <exception cref="IndexOutOfRangeException">The point index is out of range.</exception>
        /// 
        public ImGearPoint GetPoint(int index)
        {
            CheckAccessRights(ImGearARTAccessRights.View);
            return this.Polyline.GetPoint(index);
        }

        /// <summary>
        /// Sets the value of a point in the free line.
        /// </summary>
        /// <param name="index">The index of the point to set.</param>
        /// <param name="point">The <see cref="ImGearPoint"/> value of the free line point.</param>
        /// <exception cref="IndexOutOfRangeException">The point index is out of range.</exception>
        /// 
        public void SetPoint(int index, ImGearPoint point)
        {
            // Moving a single point needs Resize rights, while adding or removing points needs
            // Edit rights.
            CheckAccessRights(ImGearARTAccessRights.Resize);
            this.Polyline.SetPoint(index, point);
            // This raises PointChanged only, not PropertyChanged.
            OnPointChanged(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// An array containing the points that make up the free line.
        /// </summary>     
        /// <value>
        /// The points that make up the free line.
        /// </value>
        /// 
        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTFreeLine.SelectionPoints property instead.")]
        public ImGearPoint[] Points
        {
            get { CheckAccessRights(ImGearARTAccessRights.View); return this.Polyline.Points; }
        }

        /// <summary>
        /// Inserts a new point into the <b>Free Line</b> mark's array of points.
        /// </summary>
        /// <param name="point">A <see cref="ImGearPoint"/> containing the newly entered point.</param>
        /// 
        public void AddPoint(ImGearPoint point)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            this.Polyline.AddPoint(point);
            OnPointAdded(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Removes points from the free line.
        /// </summary>
        /// <param name="index">The index at which to start removing points.</param>
        /// <param name="count">The number of consecutive points to remove, including the one at the index position.</param> 
        /// 
        public void RemovePoints(int index, int count)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            this.Polyline.RemovePoints(index, count);
            // One event is raised for the whole range, with no index or count, after the points
            // are removed.
            OnPointsRemoved(new ImGearARTMarkEventArgs(this));
        }

        /// <summary>
        /// Defines the total number of points that define the free line.
        /// </summary>
        /// <value>
        /// The number of points in the free line.
        /// </value>
        /// 
        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTFreeLine.SelectionPoints.Count property instead.")]
        public int NumberOfPoints
        {
            get { CheckAccessRights(ImGearARTAccessRights.View); return this.Polyline.NumberOfPoints; }
            // Changing the count raises no event.
            set { CheckAccessRights(ImGearARTAccessRights.Edit); this.Polyline.NumberOfPoints = value; }
        }

        /// <summary>
        /// Defines the color of the free line.
        /// </summary>
        /// <value>
        /// The color of the free line.
        /// </value>
        public IImGearRGBQuad Color
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.Color;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // Colors are compared by reference, so an equal color in a different object still
                // raises Color.
                if (this.Polyline.Color != value)
                {
                    this.Polyline.Color = value;
                    OnPropertyChanged("Color");
                }
            }
        }

        /// <summary>
        /// Defines the width of the free line, defined in pixels.
        /// </summary>
        /// <value>
        /// The width of the free line, defined in Pixels.
        /// </value>
        public int Width
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.Width;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // The width is stored without checks, so zero or negative widths are kept as
                // given.
                if (this.Polyline.Width != value)
                {
                    this.Polyline.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Defines whether the free line mark appears as if with a transparent highlighter pen.
        /// </summary>
        /// <value>
        /// Defines whether the free line mark appears as if highlighted.  A value of <c>true</c> means the mark
        /// will appear as if highlighted with a transparent pen, and a value of <c>false</c> means otherwise.
        /// </value>
        public bool Highlight
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // In the default mode any opacity below 255 counts as highlighted. In legacy mode
                // only the IsHighlighter flag decides.
                if (!IsLegacyAppearanceModeEnabled)
                {
                    return this.Polyline.Opacity < 255;
                }
                else
                {
                    return this.Polyline.IsHighlighter;
                }
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (!IsLegacyAppearanceModeEnabled)
                {
                    // Switching highlight off sets the opacity back to 255, so any partial opacity
                    // set before is lost.
                    int opacity = value ? MarkRecord.HighlightOpacity : 255;
                    if (this.Polyline.Opacity != opacity)
                    {
                        this.Polyline.Opacity = opacity;
                        OnPropertyChanged("Highlight");
                    }
                }
                else if (this.Polyline.IsHighlighter != value)
                {
                    this.Polyline.IsHighlighter = value;
                    OnPropertyChanged("Highlight");
                }
            }
        }


        /// <summary>
        /// Defines whether the mark will be drawn between all points, and between the last point and the
        /// first point. Typically this is used to close a complete polygon or other closed shape.
        /// </summary>
        /// <value>
        /// True if the polygon is closed, false otherwise.
        /// </value>
        public bool IsClosed
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polyline.IsClosed;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (this.Polyline.IsClosed != value)
                {
                    // Setting IsClosed changes whether a segment is drawn from the last point back
                    // to the first. The point list itself is not changed.
                    this.Polyline.IsClosed = value;
                    OnPropertyChanged("IsClosed");
                }
            }
        }

        /// <summary>
        /// (Internal) Writes the state of the free line to the specified mark record.
        /// </summary>
        /// <param name="record">The mark record that receives the state of the free line.</param>
        /// 
        internal override void WriteState(MarkRecord record)
        {
            this.Polyline.SaveToData(record);
        }

        /// <summary>
        /// (Internal) This method is used to get the current instance of Free line object
        /// of the class corresponding XML class, so that it be serialized.
        /// </summary>
        internal override object GetStateObject()
        {
            return this.Polyline.GetXmlObject();
        }

        internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
        {
            // Unlike the hollow polygon, no join style is forced here, so Polyline's own setting
            // is used.
            this.Polyline.Draw(context, graphics);
        }

        internal override void SetMarkType(ImGearARTMarkType markType)
        {
        }

        /// <summary>
        /// Moves the mark a specific distance from its original position.
        /// </summary>
        /// <param name="offsetX">The <b>x</b> distance to move the mark.</param>
        /// <param name="offsetY">The <b>y</b> distance to move the mark.</param>
        /// <remarks><p>
        /// This method will move the current mark by a distance relative to
        /// its original position.  Offset values are defined in terms of pixels.</p>
        /// <p>Calling this method will raise the <see cref="ImGearARTMark.PropertyChanged"/>
        /// event.</p>
        /// </remarks>
        /// 
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccessRights(ImGearARTAccessRights.Move);
            this.Polyline.Move(offsetX, offsetY);
            // A move raises a single PropertyChanged event with the name X, even when only Y
            // changed.
            OnPropertyChanged("X");
        }

        /// <summary>
        /// Rotates the mark around a specified point.
        /// </summary>
        /// <param name="center">Point around which to rotate the mark.</param>
        /// <param name="rotationAngle">Angle by which to rotate the mark.</param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // Rotate and Flip make no access check and raise no events, unlike Move.
            this.Polyline.Rotate(center, rotationAngle);
        }

        /// <summary>
        /// Flips the mark vertically and/or horizontally around a specified point.
        /// </summary>
        /// <param name="center">Point around which to flip the mark.</param>
        /// <param name="flipMode">Direction in which to flip the mark horizontally, vertically, or both.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            this.Polyline.Flip(center, flipMode);
        }

        /// <summary>
        /// Transforms the bounds of the mark from <see cref="ImageGear.Formats.ImGearMarkUnit.Point">points</see>
        /// to <see cref="ImageGear.Formats.ImGearMarkUnit.Pixel">pixels</see>
        /// and adjusts the bounds so that the stroke line width is not clipped.
        /// </summary>
        /// <param name="pageDisplay">Specifies the page display for converting the mark bounds from points to pixels.</param>
        /// <returns>
        /// Returns the bounding rectangle of the mark in pixels so that the full stroke line width is shown.
        /// </returns>
        /// 
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            return this.Polyline.GetRenderBounds(pageDisplay);
        }

        internal override void StoreUserData()
        {
            // Only the bounds in the XML are refreshed here; user data handling is left to
            // Polyline.
            this.Polyline.UpdateXmlBounds();
        }

        internal override void RestoreUserData(LoadContext context)
        {
            this.Polyline.ClearUserData(context);
        }
    }
}
