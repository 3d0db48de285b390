using System;
using ImageGear.Formats;
using ImageGear.Core;
using System.Collections.ObjectModel;
using ImageGear.Display;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
	/// <summary>
	/// Represents a point mark.
	/// </summary>
	public class ImGearARTPoint : ImGearARTMark, IImGearARTPoint
	{
        /// <summary>
        /// The field starts with a fresh XML object. The constructor that takes an XML object
        /// replaces it, so that mark shares the object it was given.
        /// </summary>
        private ImGearARTPointXML artXML = XmlConverter.NewPoint();

        internal ImGearARTPoint(ImGearARTPointXML artPointXML)
            : base(ImGearARTMarkType.POINT)
        {
            artXML = artPointXML;
        }

        /// <summary>
        /// The location comes from the top-left corner of the record bounds. Any non-zero pen style
        /// marks the point as highlighted by setting HighlightOpacity.
        /// </summary>
        internal ImGearARTPoint(MarkRecord mark)
            : base(ImGearARTMarkType.POINT)
        {
            artXML.Point = XmlConverter.ToXmlPoint(new ImGearPoint(mark.Bounds.Left, mark.Bounds.Top));
            Color = mark.Color;
            artXML.Width = mark.Width;
            if (mark.PenStyle != 0)
                artXML.Opacity = MarkRecord.HighlightOpacity;
        }

        #region Constructor
        /// <summary>
        /// Creates a new instance of ImGearARTPoint.
        /// </summary>
        /// <param name="point">The ImGearPoint structure that contains the location of the point.</param>
        /// <param name="color">The ImGearRGBQuad to use for the point color.</param>
        public ImGearARTPoint(IImGearPoint point, IImGearRGBQuad color)
            : base(ImGearARTMarkType.POINT)
        {
            artXML.Point = XmlConverter.ToXmlPoint(point);
            artXML.Color = XmlConverter.ToXmlColor(color);
            // The default width is 1. Opacity is left at whatever value the fresh XML object
            // holds.
            artXML.Width = 1;
        } 
        #endregion

        #region Constructor 2
        /// <summary>
        /// Creates a new instance of ImGearARTPoint.
        /// </summary>
        /// <param name="point">The ImGearPoint structure that contains the location of the point.</param>
        /// <param name="color">The ImGearRGBQuad to use for the point color.</param>
        public ImGearARTPoint(IImGearPoint point, IImGearRGBQuad color, int width, int opacity)
            : base(ImGearARTMarkType.POINT)
        {
            artXML.Point = XmlConverter.ToXmlPoint(point);
            artXML.Color = XmlConverter.ToXmlColor(color);
            artXML.Width = width;
            artXML.Opacity = opacity;
        }
        #endregion

        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ImGearARTSelectionType.PointList;
            }            
        }

        /// <summary>
        /// Returns a new single-entry list on each call, so callers cannot change the stored
        /// position through it.
        /// </summary>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                List<ImGearPoint> points = new List<ImGearPoint>();
                points.Add(new ImGearPoint(X, Y));
                ReadOnlyCollection<ImGearPoint> selectionPoints = new ReadOnlyCollection<ImGearPoint>(points);
                return selectionPoints;
            }
        }

        /// <summary>
        /// Gets or sets the X-coordinate (horizontal).
        /// </summary>
        public int X
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return artXML.Point.X;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (artXML.Point.X != value)
                {
                    artXML.Point.X = value;
                    OnPropertyChanged("X");
                }
            }
        }

        /// <summary>
        /// Gets or sets the Y-coordinate (vertical).
        /// </summary>
        public int Y
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return artXML.Point.Y;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (artXML.Point.Y != value)
                {
                    artXML.Point.Y = value;
                    OnPropertyChanged("Y");
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the mark is visible.
        /// </summary>
        /// <exception cref="ObjectDisposedException">Thrown when mark is disposed.</exception>
        public override bool Visible
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return artXML.Mark.Visible;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (artXML.Mark.Visible != value)
                {
                    artXML.Mark.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Gets the mark type.
        /// </summary>
        /// <value>The type of the mark.</value>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                // Returns the stored type code, which SetType can change. It is not fixed to
                // POINT.
                return (ImGearARTMarkType)artXML.Mark.Type;
            }
        }

        /// <summary>
        /// Gets the Bounds rectangle associated with this ImGearARTMark.
        /// </summary>
        /// <value>The bounds.</value>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                // The logical bounds are always 1 by 1 at (X, Y), whatever Width is. The drawn
                // size is handled in GetRenderBounds.
                return new ImGearRectangle(X, Y, 1, 1);
            }
        }

        /// <summary>
        /// Gets or sets the Color property of the point.
        /// </summary>
        public IImGearRGBQuad Color
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(artXML.Color);
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb artXMLRGB = XmlConverter.ToXmlColor(value);
                // This compares references between a freshly converted object and the stored one.
                // If they are different objects, the color is stored again and the change event
                // fires.
                if (artXML.Color != artXMLRGB)
                {
                    artXML.Color = artXMLRGB;
                    OnPropertyChanged("Color");
                }
            }
        }

        /// <summary>
        /// Gets/set the width in pixels(device coordinates) of the point.
        /// </summary>
        public int Width
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return artXML.Width;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (artXML.Width != value)
                {
                    artXML.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Gets or sets the transparency value for the point mark.
        /// </summary>
        public int Opacity
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return artXML.Opacity;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (artXML.Opacity != value)
                {
                    artXML.Opacity = value;
                    OnPropertyChanged("Opacity");
                }
            }
        }
        #region Others
        internal override void SaveTo(MarkRecord mark)
        {
            mark.Bounds = Bounds;
            // A null color is not written, so the record keeps the color it already had.
            if (Color != null)
                mark.Color = new ImGearRGBQuad(Color);
            mark.Width = Width;
            // Any opacity below 255 is stored as pen style 1. The record constructor turns this
            // back into HighlightOpacity, so the exact opacity value is not kept on a round trip.
            if (Opacity < 255)
                mark.PenStyle = 1;
        }

        internal ImGearARTPointXML GetPointXml()
        {
            return artXML;
        }

        internal override object ToXml()
        {
            return GetPointXml();
        }

        internal override void Draw(RenderContext drawParams, Graphics g)
        {
            ImGearPoint p = new ImGearPoint(X, Y);
            Point clientPoint = drawParams.DrawTransform.MapPoint(p);
            // Width is in mark units and is scaled to device units here. The pen width and the
            // circle diameter both use the scaled value.
            Single devWidth = drawParams.DrawTransform.ScaleLength(Width);
            // A point with no color is not drawn at all.
            if (Color != null)
            {
                Color brushColor = drawParams.ArgbFromColor(artXML.Opacity, (int)Color.Red, (int)Color.Green, (int)Color.Blue);
                using (Pen myPen = new Pen(brushColor, devWidth))
                    g.DrawEllipse(myPen, clientPoint.X, clientPoint.Y, devWidth, devWidth);
            }
        }

        #region Draw
        internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
        {
            if (visitor != null)
                visitor.Visit(this, settings, mapper);
        }
        #endregion

        #region HitTest
        internal override ImGearARTMarkHitTest HitTest(ImGearDoublePoint p, ViewSettings settings, CoordinateMapper mapper, bool excludeEmptyFilledMark)
        {
            // Hit testing goes to the shared default page holder. Without one, the point always
            // reports OUTSIDE.
            if (ImGearARTPage.defaultPageHolder != null)
                return ImGearARTPage.defaultPageHolder.HitTest(this, p, settings, mapper, excludeEmptyFilledMark);
            return ImGearARTMarkHitTest.OUTSIDE;
        }
        #endregion

        internal override void SetType(ImGearARTMarkType type)
        {
            artXML.Mark.Type = (int)type;
        }

        /// <summary>
        /// Move an ImGearARTMark to the X and Y distance.  The X and Y distance are added to the current position of the ImGearARTMark.
        /// </summary>
        /// <param name="offsetX">Offset X coordinate.</param>
        /// <param name="offsetY">Offset Y coordinate.</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);
            // The property setters are used, so each non-zero offset raises its own change event.
            // The Move check runs again inside each setter.
            X += offsetX;
            Y += offsetY;
        }

        /// <summary>
        /// Rotates the graphics around the specified point by specified angle.
        /// </summary>
        /// <param name="center">The point center of rotation.</param>
        /// <param name="rotationAngle">The angle to rotate the graphics.</param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            ImGearPoint point = new ImGearPoint(X, Y);
            // The X and Y setters apply the Move access check and raise change events for the
            // rotated point.
            point = NewPointForRotate(center, point, rotationAngle);
            X = point.X;
            Y = point.Y;
        }

        /// <summary>
        /// Executes flipping or mirroring for the ImGearARTMarkPoint relatively to the axis 
        /// in the specified point by specified flip mode.
        /// </summary>
        /// <param name="center">The point center of rotation.</param>
        /// <param name="flipMode">The flip mode.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            ImGearPoint point = new ImGearPoint(X, Y);
            point = NewPointForFlip(center, point, flipMode);
            X = point.X;
            Y = point.Y;
        }

        /// <summary>
        /// Gets a rectangle describing the area of the page that must be redrawn to update a graphics, after the graphics properties have changed.
        /// </summary>
        /// <param name="pageDisplay">The page display.</param>
        /// <returns>Rectangle struct with coordinates of the area to redraw.</returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry geometry = new MarkGeometry(pageDisplay);
            if (Color != null)
            {
                // Worked example: a device width of 4 gives corner = 3. The area spans from X-3 to
                // X+4+1+3, which is X+8, so the pen stroke and anti-aliasing are covered.
                int w = geometry.ScaleToDevice(Width);
                int corner = w / 2 + 1;
                geometry.AddPoint(new ImGearPoint(X - corner, Y - corner));
                geometry.AddPoint(new ImGearPoint(X + w + 1 + corner, Y + w + 1 + corner));                
            }
            // The selection handles are added as well, so they are redrawn even when the point has
            // no color.
            geometry.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);
            return geometry.GetBounds();
        }
        #endregion

        #region Save/restore  points info
        internal override void SaveUserData()
        {
            if (artXML != null)
            {
                if (artXML.Mark != null)
                {
                    artXML.Mark.UserData = SaveUserDataToXMLProtected();
                    SaveStylesToXML(artXML.Mark);
                }
            }
        }

        internal override void LoadUserData(LoadContext context)
        {
            // Stored styles are cleared first, so a mark with no user data does not keep styles
            // from an earlier load.
            storedStyles = null;
            if (artXML != null)
            {
                if (artXML.Mark != null)
                {
                    if (artXML.Mark.UserData != null)
                    {
                        // An empty user-data string is treated like a missing one: nothing is
                        // restored, and the styles are not restored either.
                        if (artXML.Mark.UserData.Length > 0)
                        {
                            RestoreUserDataFromXMLProtected(artXML.Mark.UserData);
                            RestoreStylesFromXML(artXML.Mark);
                        }
                    }
                }
            }
        }
        #endregion
    }
}
