namespace ImageGear.ART
{
    using System;
    using System.Collections.ObjectModel;
    using System.Drawing;
    using App.Annotations;
    using ImageGear.Core;
    using ImageGear.Display;

    /// <summary>
    /// Markup type that measures a filled irregular-shaped polygon on the image.
    /// </summary>
    public class ImGearARTFilledPolygon : ImGearARTMark
    {
        /// <summary>
        /// Sent after a point has been added to the filled polygon.
        /// </summary>
        public event ImGearARTMarkPointEventHandler PointAdded;

        /// <summary>
        /// Sent when a point on the filled polygon has been changed.
        /// </summary>
        public event ImGearARTMarkPointEventHandler PointChanged;

        /// <summary>
        /// Sent after points have been removed from the filled polygon.
        /// </summary>
        public event ImGearARTMarkEventHandler PointsRemoved;

        /// <summary>
        /// All state lives in this inner polygon; every member of this class reads or writes it, so
        /// it must be set by each constructor before any other member runs.
        /// </summary>
        internal ImGearARTPolygon Polygon;

        /// <summary>
        /// Used when rebuilding a mark from a stored record; appearance comes from the record, not
        /// from the highlight logic of the public constructors.
        /// </summary>
        internal ImGearARTFilledPolygon(MarkRecord record)
        {
            Polygon = new ImGearARTPolygon(record);
        }

        /// <summary>
        /// Initializes a new instance of the ImGearARTFilledPolygon class.
        /// </summary>
        /// <param name="points">A series of points that indicate the polygon's
        ///							boundaries.</param>
        /// <param name="fillColor">ImGearRGBQuad structure that contains
        /// the shape's fill color.</param>
        public ImGearARTFilledPolygon(ImGearPoint[] points, IImGearRGBQuad fillColor)
        {
            Polygon = new ImGearARTPolygon(points, fillColor);
        }

        /// <summary>
        /// Initializes a new instance of the ImGearARTFilledPolygon class.
        /// </summary>
        /// <param name="points">A series of points that indicate the polygon's
        ///							boundaries.</param>
        /// <param name="fillColor">ImGearRGBQuad structure that contains
        /// the shape's fill color.</param>
        /// <param name="isHighlighted">false to make the filled polygon opaque, true to make
        /// the filled polygon highlighted over underlying image data.</param>
        public ImGearARTFilledPolygon(ImGearPoint[] points, IImGearRGBQuad fillColor, bool isHighlighted)
        {
            Polygon = new ImGearARTPolygon(points, fillColor);

            // Mark opacity set to 255 when it's opaque
            // or the highlight opacity when it's a highlighter
            Polygon.Opacity = isHighlighted && !IsLegacyAppearanceModeEnabled 
                ? MarkRecord.HighlightOpacity 
                : 255;

            // Set highlighter only in legacy mode
            if (IsLegacyAppearanceModeEnabled)
            {
                Polygon.IsHighlighter = isHighlighted;
            }
        }

        /// <summary>
        /// Raises the PointAdded event.
        /// </summary>
        /// <param name="e">Arguments to use for PointAdded event.</param>
        protected void OnPointAdded(ImGearARTMarkPointEventArgs e)
        {
            // The handler is read twice; a subscriber removed between the test and the call on
            // another thread can cause a null invocation.
            if (PointAdded != null)
                PointAdded(this, e);
        }

        /// <summary>
        /// Raises the PointChanged event.
        /// </summary>
        /// <param name="e">Arguments to use for PointChanged event.</param>
        protected void OnPointChanged(ImGearARTMarkPointEventArgs e)
        {
            if (PointChanged != null)
                PointChanged(this, e);
        }

        /// <summary>
        /// Raises the PointsRemoved event.
        /// </summary>
        /// <param name="e">Arguments to use for PointsRemoved event.</param>
        protected void OnPointsRemoved(ImGearARTMarkEventArgs e)
        {
            if (PointsRemoved != null)
                PointsRemoved(this, e);
        }

        /// <summary>
        /// Gets the markup selection shape.
        /// </summary>
        /// <value>ImGearARTSelectionType.POLYGON</value>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.SelectionType;
            }
        }

        /// <summary>
        /// Gets the points that define the selection shape's four corners.
        /// </summary>
        /// <value>An array of points.</value>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.SelectionPoints;
            }
        }

        /// <summary>
        /// Gets or sets custom information used internally by ImageGear's application.
        /// </summary>
        /// <value>The custom user data.</value>
        public override object UserData
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.UserData;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // Reference comparison for object: a different instance with equal content still
                // replaces the stored data and notifies.
                if (Polygon.UserData != value)
                {
                    Polygon.UserData = value;
                    
                    OnPropertyChanged(StringTable.GetString2(1));
                }
            }
        }

        /// <summary>
        /// Gets or sets whether the mark is hidden.
        /// </summary>
        /// <value>
        /// true if the markup is to be visible, false if it is to remain hidden
        /// from view.
        /// </value>
        public override bool Visible
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.Visible;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (Polygon.Visible != value)
                {
                    Polygon.Visible = value;

                    OnPropertyChanged(StringTable.GetString2(144));
                }
            }
        }

        /// <summary>
        /// Gets the type of this object.
        /// </summary>
        /// <value>ImGearARTMarkType.FilledPolygon</value>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return ImGearARTMarkType.FILLED_POLYGON;
            }
        }

        /// <summary>
        /// Gets the markup bounding rectangle.
        /// </summary>
        /// <value>An ImGearRectangle structure that contains the shape's bounding rectangle.</value>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.Bounds;
            }
        }

        /// <summary>
        /// Gets the point at the specified location.
        /// </summary>
        /// <param name="index">The index of the point.</param>
        /// <returns>The point.</returns>
        public ImGearPoint GetPoint(int index)
        {
            CheckAccessRights(ImGearARTAccessRights.View);
            return Polygon.GetPoint(index);
        }

        /// <summary>
        /// Sets a point at the specified location.
        /// </summary>
        /// <param name="index">The index where the point is to be set.</param>
        /// <param name="point">The point to set at the specified index.</param>
        public void SetPoint(int index, ImGearPoint point)
        {
            // Moving a single corner is checked as a resize right, not an edit right, unlike
            // adding or removing points.
            CheckAccessRights(ImGearARTAccessRights.Resize);
            Polygon.SetPoint(index, point);
            // The event is raised only after the inner polygon accepted the point; if SetPoint
            // throws, no PointChanged is sent.
            OnPointChanged(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Gets all of the points that make up this object.
        /// </summary>
        /// <remarks>
        /// This property is deprecated and will be removed from the public API in a future release.
        /// Please use the <see cref="P:ImGearARTFilledPolygon.SelectionPoints"/> property instead.
        /// </remarks>
        /// <value>An array of points.</value>
        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the "
                  + "ImGearARTFilledPolygon.SelectionPoints property instead.")]
        public ImGearPoint[] Points
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.Points;
            }
        }

        /// <summary>
        /// Adds a point to the end of the object.
        /// </summary>
        /// <param name="point">The point to add.</param>
        public void AddPoint(ImGearPoint point)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            Polygon.AddPoint(point);
            // Raised after the point is appended, so handlers already see it in SelectionPoints.
            OnPointAdded(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Removes the points from an object's point array.
        /// </summary>
        /// <param name="index">The beginning index for the point.</param>
        /// <param name="count">The number of points to remove.</param>
        public void RemovePoints(int index, int count)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            Polygon.RemovePoints(index, count);
            // The event carries no index or count; handlers that need the new points must read
            // them back from the mark.
            OnPointsRemoved(new ImGearARTMarkEventArgs(this));
        }

        /// <summary>
        /// Gets or sets the number of points in the object.
        /// </summary>
        /// <remarks>
        /// This property is deprecated and will be removed from the public API in a future release.
        /// Please use the <see cref="P:ImGearARTFilledPolygon.SelectionPoints.Count"/> property instead.
        /// </remarks>
        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the "
                  + "ImGearARTFilledPolygon.SelectionPoints.Count property instead.")]
        public int NumberOfPoints
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.NumberOfPoints;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // Unlike the point methods, changing the count this way raises no point or
                // property event.
                Polygon.NumberOfPoints = value;
            }
        }

        /// <summary>
        /// Gets or sets the FilledPolygon RGB fill color.
        /// </summary>
        /// <value>An ImGearRGBQuad structure that contains the shape's fill color.</value>
        public IImGearRGBQuad FillColor
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return Polygon.FillColor;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // The casts force a reference comparison, so assigning an equal but distinct color
                // object still counts as a change and raises the event.
                if ((object)Polygon.FillColor != (object)value)
                {
                    Polygon.FillColor = value;

                    OnPropertyChanged(StringTable.GetString2(253));
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the filled polygon is highlighted.
        /// </summary>
        /// <value>false if the filled polygon is opaque, true if the filled polygon is
        /// semitransparent.</value>
        public bool Highlight
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);

                // The getter must mirror the setter's mode split: legacy mode reads the
                // highlighter flag, otherwise any opacity below 255 counts as highlighted.
                return IsLegacyAppearanceModeEnabled 
                    ? Polygon.IsHighlighter 
                    : Polygon.Opacity < 255;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);

                // In non-legacy mode highlighting is expressed only through opacity, so an opacity
                // below 255 set elsewhere also reads back as highlighted.
                if (!IsLegacyAppearanceModeEnabled)
                {
                    int highlighterOpacity = value ? MarkRecord.HighlightOpacity : 255;
                    if (Polygon.Opacity != highlighterOpacity)
                    {
                        Polygon.Opacity = highlighterOpacity;

                        OnPropertyChanged(StringTable.GetString2(1808));
                    }
                }
                else
                {
                    // Both branches raise the same property-changed name, so listeners see one
                    // Highlight change whichever mode stored it.
                    if (Polygon.IsHighlighter != value)
                    {
                        Polygon.IsHighlighter = value;

                        OnPropertyChanged(StringTable.GetString2(1808));
                    }
                }
            }
        }

        /// <summary>
        /// Reinitializing, saving, rendering, releasing and loading all pass straight to the inner
        /// polygon, with no access check, since they are internal to the library.
        /// </summary>
        internal override void Initialize(MarkRecord record)
        {
            Polygon.Initialize(record);
        }

        internal override object SaveState()
        {
            return Polygon.SaveState();
        }

        internal override void Render(RenderContext context, Graphics graphics)
        {
            Polygon.Render(context, graphics);
        }

        /// <summary>
        /// The mark type is fixed as a filled polygon, so applying a type has nothing to change.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType markType)
        {
        }

        /// <summary>
        /// Moves the ART markup by the specified number of pixels.
        /// </summary>
        /// <param name="offsetX">The x-value to move.</param>
        /// <param name="offsetY">The y-value to move.</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccessRights(ImGearARTAccessRights.Move);
            
            Polygon.Move(offsetX, offsetY);
            
            // Raised only after the move succeeded, since a failed rights check throws before the
            // polygon is touched.
            OnPropertyChanged(StringTable.GetString2(3252));
        }

        /// <summary>
        /// Rotates the artmark according to the specified center and angle.
        /// </summary>
        /// <param name="center">Center point.</param>
        /// <param name="rotationAngle">The rotation angle.</param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // No access check and no property-changed event here, unlike Move; callers relying on
            // rights or notifications for rotation must handle them.
            Polygon.Rotate(center, rotationAngle);
        }

        /// <summary>
        /// Flips the artmark according to the specified center and flip direction.
        /// </summary>
        /// <param name="center">Center point.</param>
        /// <param name="flipMode">The direction to flip.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            // Like Rotate, flipping skips the access check and raises no event.
            Polygon.Flip(center, flipMode);
        }

        /// <summary>
        /// Returns the markup's bounding rectangle from the specified page display.
        /// </summary>
        /// <param name="pageDisplay">The ImGearPageDisplay.</param>
        /// <returns>A rectangle specifying the beginning and ending points of a mark.</returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            // No access check here, so render bounds are available even where the Bounds property
            // would refuse view access.
            return Polygon.GetRenderBounds(pageDisplay);
        }

        internal override void Release()
        {
            Polygon.Release();
        }

        internal override void Accept(LoadContext context)
        {
            Polygon.Accept(context);
        }
    }
}
