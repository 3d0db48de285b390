using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using ImageGear.Core;
using ImageGear.Display;

using ImageGear.ART.XML;

using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Defines a rectangle marker that allows arbitrary rectangles and colors
    /// to be added to an image
    /// </summary>
    public class ImGearARTHotSpot : ImGearARTMark
    {
        // The XML-serializable representation of this Mark.
        private ImGearARTHotSpotXML XML = XmlConverter.CreateHotSpotXml();

        /// <summary>
        /// Initializes a new hot spot mark. Called as a result of deserialization.
        /// </summary>
        /// <param name="hotSpotXML">The XML-serializable representation of this Mark.</param>
        internal ImGearARTHotSpot(ImGearARTHotSpotXML hotSpotXML)
            : base(ImGearARTMarkType.HOTSPOT)
        {
            // The supplied XML object is kept as is, not copied, so this mark and the caller share
            // it and later edits through this mark change that object.
            this.XML = hotSpotXML;
        }

        /// <summary>
        /// Initializes a new hot spot mark from the specified mark record.
        /// </summary>
        /// <param name="record">The mark record holding the state of the hot spot.</param>
        internal ImGearARTHotSpot(MarkRecord record)
            : base(ImGearARTMarkType.HOTSPOT)
        {
            // The bounds go straight into the XML object, so no access check or PropertyChanged
            // event runs while the record is loaded.
            XML.Bounds = XmlConverter.ToXmlRectangle(record.Bounds);

            // FillColor is assigned through the property, so it runs the Edit access check and can
            // raise PropertyChanged before the mark is fully built.
            FillColor = record.FillColor;
            // Any nonzero opacity mode in the record means highlight. The record keeps no level,
            // so the stored opacity becomes the shared highlight value, not the value the record
            // was written from.
            if (record.OpacityMode != 0)
                Opacity = MarkRecord.HighlightOpacity;
        }

        /// <summary>
        /// Defines the hot spot's rectangle boundaries and fill color.
        /// </summary>
        /// <param name="rect">The rectangle of the hot spot, defined in terms of pixel positions in the image</param>
        /// <param name="fillColor">The fill color of the hot spot, defined in RGB Quadruple color space</param>
        public ImGearARTHotSpot(IImGearRectangle rect, IImGearRGBQuad fillColor)
            : base(ImGearARTMarkType.HOTSPOT)
        {
            // Opacity is not set here, so it stays at whatever default the XML object created by
            // XmlConverter holds.
            this.XML.Bounds = XmlConverter.ToXmlRectangle(rect);
            this.XML.FillColor = XmlConverter.ToXmlColor(fillColor);
        }

        /// <summary>
        /// Defines the hot spot's rectangle boundaries, fill color, and opacity.
        /// </summary>
        /// <param name="rect">The rectangle of the hot spot, defined in terms of pixel positions in the image</param>
        /// <param name="fillColor">The fill color of the hot spot, defined in RGB Quadruple color space</param>
        /// <param name="opacity">The opacity of the hot spot, values vary from 0 to 255, 0 representing completely transparent and 255 representing completely opaque.</param>
        public ImGearARTHotSpot(IImGearRectangle rect, IImGearRGBQuad fillColor, int opacity)
            : base(ImGearARTMarkType.HOTSPOT)
        {
            this.XML.Bounds = XmlConverter.ToXmlRectangle(rect);
            this.XML.FillColor = XmlConverter.ToXmlColor(fillColor);
            // The opacity is stored without range checking, so callers must keep it within 0 to
            // 255 themselves.
            this.XML.Opacity = opacity;
        }

        /// <summary>
        /// Defines how the mark logically selects content in the image during selection operations.
        /// </summary>
        /// <value>
        /// The selection type of the current hotspot.
        /// </value>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                // The selection type is fixed at Rectangle, but reading it still needs View
                // rights, like every other getter.
                CheckAccessRights(ImGearARTAccessRights.View);
                return ImGearARTSelectionType.Rectangle;
            }
        }

        /// <summary>
        /// Defines the x-coordinate of the upper left corner of the hot spot.
        /// </summary>
        /// <value>
        /// The x-coordinate of the upper left corner of the hotspot's bounding box.
        /// </value>
        public int X
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return XML.Bounds.X;
            }
            set
            {
                // Changing the position needs Move rights while changing the size needs Resize
                // rights, so a mark can be allowed to move without being resizable.
                CheckAccessRights(ImGearARTAccessRights.Move);
                // PropertyChanged fires only when the value really changes; setting the same value
                // again raises no event.
                if (XML.Bounds.X != value)
                {
                    XML.Bounds.X = value;
                    OnPropertyChanged("X");
                }
            }
        }

        /// <summary>
        /// Defines the y-coordinate of the upper left corner of the hot spot.
        /// </summary>
        /// <value>
        /// The y-coordinate of the upper left corner of the hotspot's bounding box.
        /// </value>
        public int Y
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return XML.Bounds.Y;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Move);
                if (XML.Bounds.Y != value)
                {
                    XML.Bounds.Y = value;
                    OnPropertyChanged("Y");
                }
            }
        }

        /// <summary>
        /// Defines the width of the hot spot.
        /// </summary>
        /// <value>
        /// The width of the hotspot's bounding box.
        /// </value>
        public int Width
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return XML.Bounds.Width;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Resize);
                if (XML.Bounds.Width != value)
                {
                    // The width is stored without checks, so zero or negative values are kept as
                    // given.
                    XML.Bounds.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Defines the height of the hot spot.
        /// </summary>
        /// <value>
        /// The height of the hotspot's bounding box.
        /// </value>
        public int Height
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return XML.Bounds.Height;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Resize);
                if (XML.Bounds.Height != value)
                {
                    XML.Bounds.Height = value;
                    OnPropertyChanged("Height");
                }
            }
        }

        /// <summary>
        /// Defines the visibility of the hot spot.
        /// </summary>
        /// <value>
        /// The hotspot is <c>true</c> if visible, <c>false</c> if not.
        /// </value>
        public override bool Visible
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return this.XML.Mark.Visible;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (this.XML.Mark.Visible != value)
                {
                    this.XML.Mark.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Specifies the kind of mark.
        /// </summary>
        /// <value>
        /// Returns a <see cref="ImGearARTMarkType"/> describing the current mark.  For ImGearARTHotSpot, this value
        /// always returns ImGearARTMarkType.HOTSPOT.
        /// </value>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // The type comes from the XML object, so SetMarkType can change it after
                // construction even though the mark itself was created as HOTSPOT.
                return (ImGearARTMarkType)this.XML.Mark.Type;
            }
        }

        /// <summary>
        /// Defines the hot spot's rectangle boundaries.
        /// </summary>
        /// <value>
        /// The bounding box which encloses the current hot spot.
        /// </value>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // Each part goes through its own property, so one read performs five View access
                // checks and returns a new rectangle every time.
                return new ImGearRectangle(this.X, this.Y, this.Width, this.Height);
            }
        }

        /// <summary>
        /// Defines the hot spot's fill color.
        /// </summary>
        /// <value>
        /// The color of the hot spot
        /// </value>
        public IImGearRGBQuad FillColor
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(this.XML.FillColor);
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // The new color is converted into a fresh XML object, and the guard compares
                // references, not color values. Setting an equal color therefore still replaces
                // the stored object and raises PropertyChanged.
                ImGearARTXMLrgb newColor = XmlConverter.ToXmlColor(value);
                if (!ReferenceEquals(this.XML.FillColor, newColor))
                {
                    this.XML.FillColor = newColor;
                    OnPropertyChanged("FillColor");
                }
            }
        }

        /// <summary>
        /// Defines the opacity of the hot spot.
        /// </summary>
        /// <value>
        /// The opacity of the hot spot.  Values vary from 0 to 255, 0 representing
        /// completely transparent and 255 representing completely opaque.
        /// </value>
        public int Opacity
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return XML.Opacity;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // The value is not clamped. Values of 255 and above read as opaque when the mark
                // is written, and anything lower reads as highlighted.
                if (XML.Opacity != value)
                {
                    XML.Opacity = value;
                    OnPropertyChanged("Opacity");
                }
            }
        }

        internal override void WriteState(MarkRecord record)
        {
            record.Bounds = XmlConverter.ToXmlBounds(this.XML.Bounds);
            // A null color leaves the record's fill color unchanged rather than clearing it.
            if (null != this.FillColor)
                record.FillColor = new ImGearRGBQuad(this.FillColor);
            // Only an opacity below 255 sets the mode to 1. At 255 or above the record's mode is
            // left as it already was, so an earlier value is not reset to 0.
            if (this.Opacity < 255)
                record.OpacityMode = 1;
        }

        /// <summary>
        /// Returns the live XML object, not a copy, so changes made by the caller change this mark
        /// directly.
        /// </summary>
        internal ImGearARTHotSpotXML GetXml()
        {
            return this.XML;
        }

        internal override object GetStateObject()
        {
            return GetXml();
        }

        internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
        {
            // The bounds are copied before they are converted to screen coordinates. Reading
            // Bounds needs View rights, so drawing can fail a View access check.
            ImGearRectangle rectangle = new ImGearRectangle(this.Bounds);
            Rectangle rectangle2 = context.Converter.ToScreenRectangle(rectangle);
            if (null != this.FillColor)
            {
                // The context turns the stored 0-255 opacity and the RGB parts into one color, so
                // highlight transparency is applied here.
                Color color2 = context.GetColor(this.XML.Opacity, this.FillColor.Red, this.FillColor.Green, this.FillColor.Blue);
                // A 20 percent hatch over a transparent background tints the area while leaving
                // most of the image under it visible. This brush is not disposed, so a new GDI+
                // object is made on every draw.
                HatchBrush brush1 = new HatchBrush(HatchStyle.Percent20, color2, Color.Transparent);
                graphics.FillRectangle(brush1, rectangle2);
            }
        }

        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            // This writes the raw enum value into the XML, and that value is what the Type getter
            // later returns.
            this.XML.Mark.Type = (int)markType;
        }

        /// <summary>
        /// Moves the mark a specific distance from its original position.
        /// </summary>
        /// <param name="offsetX">The <b>x</b> distance to move the mark.</param>
        /// <param name="offsetY">The <b>y</b> distance to move the mark.</param>
        /// <remarks><p>
        /// This method will move the current mark by a distance relative to
        /// its original position.  Offset values are defined in terms of pixels.
        /// If you wish to move the mark to an absolute position, set the
        /// <font face="Courier New" size="2">X</font> and
        /// <font face="Courier New" size="2">Y</font> properties
        /// directly.</p>
        /// </remarks>
        /// 
        public override void Move(int offsetX, int offsetY)
        {
            // Move is checked once here, and the X and Y setters check it again. The mark can
            // raise two PropertyChanged events, one for X and one for Y.
            CheckAccessRights(ImGearARTAccessRights.Move);

            X += offsetX;
            Y += offsetY;
        }

        /// <summary>
        /// Rotates the mark around a specified point.
        /// </summary>
        /// <param name="center">Point around which to rotate the mark.</param>
        /// <param name="rotationAngle">Angle by which to rotate the mark.</param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // Rotation works on a copy of the stored bounds. The result is written back through
            // the setters, so it needs Move and Resize rights even though Rotate makes no check of
            // its own.
            ImGearRectangle bounds = XmlConverter.ToXmlBounds(this.XML.Bounds);

            bounds = ImGearARTMark.RotateRectangle(center, bounds, rotationAngle);

            // The four parts are set one at a time and each can raise its own event, so a listener
            // may see a mix of old and new values between calls. The same holds for Flip.
            X = bounds.Left;
            Y = bounds.Top;
            Width = bounds.Width;
            Height = bounds.Height;          
        }

        /// <summary>
        /// Flips the mark vertically and/or horizontally around a specified point.
        /// </summary>
        /// <param name="center">Point around which to flip the mark.</param>
        /// <param name="flipMode">Direction in which to flip the mark horizontally, vertically, or both.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            ImGearRectangle bounds = XmlConverter.ToXmlBounds(this.XML.Bounds);

            bounds = ImGearARTMark.FlipRectangle(center, bounds, flipMode);

            X = bounds.Left;
            Y = bounds.Top;
            Width = bounds.Width;
            Height = bounds.Height;          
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
            // The box covers both corners and the selection grippers, so handles drawn at the
            // edges are not clipped when the area is redrawn.
            MarkGeometry cc = new MarkGeometry(pageDisplay);

            cc.AddPoint(new ImGearPoint(X, Y));
            cc.AddPoint(new ImGearPoint(X + Width, Y + Height));

            // Use the full extent of the selection point grippers
            cc.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);

            return cc.GetBounds();
        }

        internal override void StoreUserData()
        {
            // Both checks stop a mark whose XML or Mark is missing from throwing during save; in
            // that case nothing is stored.
            if (null != this.XML)
            {
                if (null != this.XML.Mark)
                {
                    this.XML.Mark.UserData = GetSerializedUserData();
                    SetXmlMarkUnit(this.XML.Mark);
                }
            }
        }

        internal override void RestoreUserData(LoadContext context)
        {
            // Cached user data is cleared first, so a mark with no stored data, or with empty
            // data, comes back with none.
            deserializedUserData = null;

            if (null != this.XML && null != this.XML.Mark &&
                null != this.XML.Mark.UserData)
            {
                // Empty user data is treated like missing data. The mark unit is read only when
                // there is data, so a mark without user data keeps its current unit.
                if (this.XML.Mark.UserData.Length > 0)
                {
                    SetSerializedUserData(this.XML.Mark.UserData);

                    // Get the units of the Mark from the ART document.
                    GetXmlMarkUnit(this.XML.Mark);
                }
            }
        }
    }
}
