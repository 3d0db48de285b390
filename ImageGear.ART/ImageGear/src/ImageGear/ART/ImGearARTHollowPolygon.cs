using System;
using System.Collections.ObjectModel;

using ImageGear.Core;
using ImageGear.Display;

using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// The ImGearARTHollowPolygon class is used to define hollow polygon shaped marks that can be drawn on an image.
    /// </summary>
    public class ImGearARTHollowPolygon : ImGearARTMark
    {
        /// <summary>
        /// These back the public events through explicit add and remove accessors. Geometry lives
        /// in Polygon, and this class adds access checks and events around it.
        /// </summary>
        private event ImGearARTMarkPointEventHandler pointAdded;
        private event ImGearARTMarkPointEventHandler pointChanged;
        private event ImGearARTMarkEventHandler pointsRemoved;
        /// <summary>
        /// Polygon holds all the state. Every public member below forwards to it after checking
        /// access rights.
        /// </summary>
        internal ImGearARTPolygon Polygon;

        /// <summary>
        /// Initializes a new hollow polygon mark. Called as a result of deserialization.
        /// </summary>
        /// <param name="record">The mark record holding the state of this Mark.</param>
        internal ImGearARTHollowPolygon(MarkRecord record)
        {
            this.Polygon = new ImGearARTPolygon(record);
        }
        
        /// <summary>
        /// Defines a polygonal area with a border on the mark
        /// </summary>
        /// <param name="points">The points that define the hollow polygon.</param>
        /// <param name="borderColor">The color of the hollow polygon's border.</param>
        public ImGearARTHollowPolygon(ImGearPoint[] points,	IImGearRGBQuad borderColor)
        {
            // This overload always uses a solid pen one pixel wide and leaves Polygon's opacity as
            // it is.
            this.Polygon = new ImGearARTPolygon(points, borderColor, ImGearARTPenStyle.SOLID, 1);
        }

        /// <summary>
        /// Defines a polygonal area much like a transparent highlighter pen drawn around a specified set of points.
        /// </summary>
        /// <param name="points">The points that define the hollow polygon.</param>
        /// <param name="borderColor">The color of the hollow polygon's border.</param>
        /// <param name="borderWidth">The width of the hollow polygon's border.</param>
        /// <param name="isHighlighted">If true, this polygon will appear as if highlighted with a transparent pen.</param>
        public ImGearARTHollowPolygon(ImGearPoint[] points, ImGearRGBQuad borderColor, int borderWidth, bool isHighlighted)
        {
            this.Polygon = new ImGearARTPolygon(points, borderColor, ImGearARTPenStyle.SOLID, borderWidth);
            // In the default mode highlight is shown as reduced opacity. In legacy mode opacity
            // stays at 255 and IsHighlighter is set instead, so only one of the two settings ever
            // carries the highlight.
            this.Polygon.Opacity = isHighlighted && !IsLegacyAppearanceModeEnabled ? MarkRecord.HighlightOpacity : 255;
            if (IsLegacyAppearanceModeEnabled)
            {
                this.Polygon.IsHighlighter = isHighlighted;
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
        /// Raises the <see cref="ImGearARTHollowPolygon.PointAdded"/> event.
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
        /// Occurs when a point is changed.
        /// </summary>
        /// 
        public event ImGearARTMarkPointEventHandler PointChanged
        {
            add { this.pointChanged += value; }
            remove { this.pointChanged -= value; }
        }

        /// <summary>
        /// Raises the <see cref="ImGearARTHollowPolygon.PointChanged"/> event.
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
        /// Occurs when all points are removed from the hollow polygon.
        /// </summary>
        /// 
        public event ImGearARTMarkEventHandler PointsRemoved
        {
            add { this.pointsRemoved += value; }
            remove { this.pointsRemoved -= value; }
        }

        /// <summary>
        /// Raises the <see cref="ImGearARTHollowPolygon.PointsRemoved"/> event.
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
        /// The selection type of the current hollow polygon.
        /// </value>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polygon.SelectionType;
            }
        }

        /// <summary>
        /// Defines the locations of the points used to modify the mark.
        /// </summary>
        /// <value>
        /// The current selection points of the hollow polygon.
        /// </value>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polygon.SelectionPoints;
            }
        }

        /// <summary>
        /// The user-defined object associated with the mark added on an <see cref="ImGearARTDocument"/> object.
        /// </summary>
        /// <value>
        /// The user-defined object associated with the hollow polygon.
        /// </value>
        public override object UserData
        {
            // Access rights are checked before the value is read, so reading needs View rights
            // even when the data is null.
            get { CheckAccessRights(ImGearARTAccessRights.View); return this.Polygon.UserData; }
            set 
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // The comparison uses object references, so a new object equal to the old one
                // still counts as a change.
                if (this.Polygon.UserData != value)
                {
                    this.Polygon.UserData = value;
                    OnPropertyChanged("UserData");
                }
            }
        }

        /// <summary>
        /// Defines the visibility of the hollow polygon.
        /// </summary>
        /// <value>
        /// The hollow polygon is <c>true</c> if visible, <c>false</c> if not.
        /// </value>
        public override bool Visible
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polygon.Visible;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (this.Polygon.Visible != value)
                {
                    this.Polygon.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Specifies the kind of mark.
        /// </summary>
        /// <value>
        /// Returns a <see cref="ImGearARTMarkType"/> describing the current mark.  For ImGearARTHollowPolygon, this value
        /// always returns ImGearARTMarkType.HOLLOW_POLYGON.
        /// </value>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // This is a constant, unlike in the hot spot, because SetMarkType does nothing for
                // this class.
                return ImGearARTMarkType.HOLLOW_POLYGON;
            }
        }

        /// <summary>
        /// Defines the bounds of the hollow polygon.
        /// </summary>
        /// <value>
        /// The bounding box which encloses the current hollow polygon.
        /// </value>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polygon.Bounds;
            }
        }

        /// <summary>
        /// Returns the point that is located at the specified index.
        /// </summary>
        /// <param name="index">The index of the point to retrieve.</param>
        /// <returns>The <see cref="ImGearPoint"/> representing the point in the
        /// hollow polygon found at the specified index.</returns>
        /// <exception cref="IndexOutOfRangeException">The point index is out of range.</exception>
        /// 
        public ImGearPoint GetPoint(int index)
        {
            CheckAccessRights(ImGearARTAccessRights.View);
            return this.Polygon.GetPoint(index);
        }

        /// <summary>
        /// Sets the value of a point in the hollow polygon.
        /// </summary>
        /// <param name="index">The index of the point to set.</param>
        /// <param name="point">The <see cref="ImGearPoint"/> value of the polygon point.</param>
        /// <exception cref="IndexOutOfRangeException">The point index is out of range.</exception>
        /// 
        public void SetPoint(int index, ImGearPoint point)
        {
            // Moving a single point needs Resize rights, while adding or removing points needs
            // Edit rights.
            CheckAccessRights(ImGearARTAccessRights.Resize);
            this.Polygon.SetPoint(index, point);
            // This raises PointChanged only, not PropertyChanged, so listeners that only watch
            // properties do not see the change.
            OnPointChanged(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Retrieves an array containing the points that make up the hollow polygon.
        /// </summary>     
        /// <value>
        /// The points that make up the hollow polygon.
        /// </value>
        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTHollowPolygon.SelectionPoints property instead.")]
        public ImGearPoint[] Points
        {
            // Whether this returns the live array or a copy depends on Polygon.
            get { CheckAccessRights(ImGearARTAccessRights.View); return this.Polygon.Points; }
        }

        /// <summary>
        /// Inserts a new point into the hollow polygon mark's list of points.
        /// </summary>
        /// <param name="point">A <see cref="ImGearPoint"/> containing the newly entered point.</param>
        /// 
        public void AddPoint(ImGearPoint point)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            this.Polygon.AddPoint(point);
            OnPointAdded(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Removes points from the hollow polygon mark.
        /// </summary>
        /// <param name="index">The index at which to start removing points.</param>
        /// <param name="count">The number of consecutive points to remove, including the one at the index position.</param> 
        /// 
        public void RemovePoints(int index, int count)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            this.Polygon.RemovePoints(index, count);
            // One event is raised for the whole range, with no index or count. It fires after
            // Polygon has removed the points, even when count is zero.
            OnPointsRemoved(new ImGearARTMarkEventArgs(this));
        }

        /// <summary>
        /// Defines the total number of points that define the hollow polygon.
        /// </summary>
        /// <value>
        /// The number of points in the hollow polygon.
        /// </value>
        /// 
        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTHollowPolygon.SelectionPoints.Count property instead.")]
        public int NumberOfPoints
        {
            get { CheckAccessRights(ImGearARTAccessRights.View); return this.Polygon.NumberOfPoints; }
            // Changing the count raises no event at all.
            set { CheckAccessRights(ImGearARTAccessRights.Edit); this.Polygon.NumberOfPoints = value; }
        }

        /// <summary>
        /// Defines the border color of the hollow polygon.
        /// </summary>
        /// <value>
        /// The color of the hollow polygon's border.
        /// </value>
        public IImGearRGBQuad BorderColor
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polygon.Border.Color;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // Colors are compared by reference, so an equal color in a different object still
                // raises BorderColor.
                if (this.Polygon.Border.Color != value)
                {
                    this.Polygon.Border.Color = value;
                    OnPropertyChanged("BorderColor");
                }
            }
        }

        /// <summary>
        /// Defines the border width of the hollow polygon.
        /// </summary>
        /// <value>
        /// The width of the hollow polygon's border.
        /// </value>
        public int BorderWidth
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.Polygon.Border.Width;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (this.Polygon.Border.Width != value)
                {
                    this.Polygon.Border.Width = value;
                    OnPropertyChanged("BorderWidth");
                }
            }
        }

        /// <summary>
        /// Defines whether or not the hollow polygon appears highlighted.
        /// </summary>
        /// <value>
        /// Defines whether or not the hollow polygon appears highlighted.  A value of <c>true</c> means the polygon
        /// will appear as if highlighted with a transparent pen, and a value of <c>false</c> means otherwise.
        /// </value>
        public bool Highlight
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // How highlight is read depends on the appearance mode. In the default mode any
                // opacity below 255 counts as highlighted, including levels set elsewhere.
                if (!IsLegacyAppearanceModeEnabled)
                {
                    return this.Polygon.Opacity < 255;
                }
                else
                {
                    return this.Polygon.IsHighlighter;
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
                    if (this.Polygon.Opacity != opacity)
                    {
                        this.Polygon.Opacity = opacity;
                        OnPropertyChanged("Highlight");
                    }
                }
                else if (this.Polygon.IsHighlighter != value)
                {
                    this.Polygon.IsHighlighter = value;
                    OnPropertyChanged("Highlight");
                }
            }
        }

        /// <summary>
        /// (Internal) Writes the state of the hollow polygon to the specified mark record.
        /// </summary>
        /// <param name="record">The mark record that receives the state of the hollow polygon.</param>
        /// 
        internal override void WriteState(MarkRecord record)
        {
            this.Polygon.SaveToData(record);
        }

        // This method is used to get the current instance of hollow polygon object
        // of the class corresponding XML class, so that it be serialized.
        internal override object GetStateObject()
        {
            return this.Polygon.GetXmlObject();
        }

        internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
        {
            // The join style is set again on every draw, so changing the appearance mode takes
            // effect at the next render without any other update. Legacy mode uses round joins and
            // the default mode uses miter joins.
            if (IsLegacyAppearanceModeEnabled)
            {
                this.Polygon.JoinStyle = ImGearARTJoinStyle.Round;
            }
            else
            {
                this.Polygon.JoinStyle = ImGearARTJoinStyle.Miter;
            }

            this.Polygon.Draw(context, graphics);
        }

        /// <summary>
        /// This mark's type is fixed, so there is nothing to record here.
        /// </summary>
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

            this.Polygon.Move(offsetX, offsetY);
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
            this.Polygon.Rotate(center, rotationAngle);
        }

        /// <summary>
        /// Flips the mark vertically and/or horizontally around a specified point.
        /// </summary>
        /// <param name="center">Point around which to flip the mark.</param>
        /// <param name="flipMode">Direction in which to flip the mark horizontally, vertically, or both.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            this.Polygon.Flip(center, flipMode);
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
            return this.Polygon.GetRenderBounds(pageDisplay);
        }

        internal override void StoreUserData()
        {
            // Only the bounds in the XML are refreshed here. Storing user data itself is left to
            // Polygon.
            this.Polygon.UpdateXmlBounds();
        }

        internal override void RestoreUserData(LoadContext context)
        {
            // Loading is handed to Polygon together with the load context.
            this.Polygon.ClearUserData(context);
        }
    }
}
