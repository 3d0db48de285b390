using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using App.Annotations;
using ImageGear.Core;
using ImageGear.Display;
using system = System;
using xml = ImageGear.ART.XML;

namespace ImageGear.ART
{
    /// <summary>
    /// Class that represents a rich text (Wordpad) annotation
    /// </summary>
    public class ImGearARTRichText : ImGearARTMark
    {
        /// <summary>
        /// indicates whether the mark is being edited
        /// </summary>
        private bool isEditing;
        /// <summary>
        /// The control holds the mark's annotation data as well as its text, so every property
        /// below reads and writes through this field.
        /// </summary>
        private ImGearARTRichTextControl richTextControl = new ImGearARTRichTextControl();

        /// <summary>
        /// Constructor used when loading from a file
        /// </summary>
        /// <param name="xmlData">the underlying xml object</param>
        internal ImGearARTRichText(xml.ImGearARTRichTextXML xmlData)
            : base(ImGearARTMarkType.RICH_TEXT)
        {
            richTextControl.XmlData = xmlData;

            // The colour read from the annotation data sets only the control's background here;
            // the data's fill colour itself is kept as loaded.
            if (xmlData.FillColor != null)
                richTextControl.BackColor = system.Drawing.Color.FromArgb((int)xmlData.FillColor.Red, (int)xmlData.FillColor.Green, (int)xmlData.FillColor.Blue);
            else
                richTextControl.BackColor = Color.White;
            // Malformed RTF in the annotation data is ignored, so loading still succeeds and the
            // control keeps its default empty text.
            try
            {
                if (xmlData.RTF != null)
                    richTextControl.Rtf = system.Text.Encoding.ASCII.GetString(xmlData.RTF);
            }
            catch (system.ArgumentException) { }
        }

        /// <summary>
        /// Constructor used when loading from a mark record
        /// </summary>
        /// <param name="record">the rich text mark record</param>
        internal ImGearARTRichText(MarkRecord record) : base(ImGearARTMarkType.RICH_TEXT)
        {
            richTextControl.XmlData.Bounds = XmlConverter.ToXmlRectangle(record.Bounds);

            // Every button entry replaces the text, so when a record holds several, the last one
            // with valid RTF wins.
            foreach (ShapeEntry entry in record.Entries)
            {
                ButtonRecord button = entry.Value as ButtonRecord;
                if (button != null)
                {
                    try
                    {
                        richTextControl.Rtf = button.Text;
                    }
                    catch (system.ArgumentException) { }
                }
            }

            if (IsLegacyAppearanceModeEnabled)
                richTextControl.BackColor = Color.White;
        }

        /// <summary>
        /// Public constructor with parameters used to create a new rich text mark
        /// </summary>
        /// <param name="rect">the rich text bounding rectangle</param>
        /// <param name="richText">the rich text</param>
        public ImGearARTRichText(IImGearRectangle rect, string richText) : base(ImGearARTMarkType.RICH_TEXT)
        {
            richTextControl.XmlData.Bounds = XmlConverter.ToXmlRectangle(rect);

            // Unlike the loading constructors, invalid RTF here raises an ImageGear error through
            // SetRtf.
            SetRtf(richText);

            if (IsLegacyAppearanceModeEnabled)
                richTextControl.BackColor = Color.White;
        }

        /// <summary>
        /// Public constructor with parameters used to create a new rich text mark
        /// </summary>
        /// <param name="rect">the rich text bounding rectangle</param>
        /// <param name="richText">the rich text</param>
        /// <param name="fillColor">the text box's background color</param>
        /// <param name="border">the border surrounding the text box</param>
        /// <param name="opacity">the mark's opacity</param>
        public ImGearARTRichText(IImGearRectangle rect, string richText, IImGearRGBQuad fillColor, ImGearARTBorder border, int opacity) : base(ImGearARTMarkType.RICH_TEXT)
        {
            richTextControl.XmlData.Bounds = XmlConverter.ToXmlRectangle(rect);

            // FillColor and Border are assigned after the text, and they fire property-change
            // notifications during construction.
            SetRtf(richText);
            FillColor = fillColor;
            Border = border;
            Opacity = opacity;
            if (IsLegacyAppearanceModeEnabled)
                richTextControl.BackColor = Color.White;
        }

        /// <summary>
        /// Gets the selection display type. <see cref="ImGearARTSelectionType"/>
        /// </summary>
        /// <returns>One of the enumerated constants in <see cref="ImGearARTSelectionType"/></returns>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ImGearARTSelectionType.Rectangle;
            }
        }

        /// <summary>
        /// Gets the X Coordinate of the top left corner of the rich text mark.
        /// </summary>
        /// <seealso cref="Width"/>
        /// <returns>The X Coordinate of the top left corner</returns>
        public int Left
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl.XmlData.Bounds.X;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (richTextControl.XmlData.Bounds.X != value)
                {
                    richTextControl.XmlData.Bounds.X = value;
                    OnPropertyChanged(StringTable.GetString2(114));
                }
            }
        }

        /// <summary>
        /// Gets the Y Coordinate of the top left corner of the rich text mark.
        /// </summary>
        /// <seealso cref="Height"/>
        /// <returns>The Y Coordinate of the top left corner</returns>
        public int Top
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl.XmlData.Bounds.Y;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (richTextControl.XmlData.Bounds.Y != value)
                {
                    richTextControl.XmlData.Bounds.Y = value;
                    OnPropertyChanged(StringTable.GetString2(117));
                }
            }
        }

        /// <summary>
        /// Gets the rich text mark's width in pixels.
        /// </summary>
        /// <seealso cref="Left">Left</seealso>
        /// <returns>The width in pixels</returns>
        public int Width
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl.XmlData.Bounds.Width;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                if (richTextControl.XmlData.Bounds.Width != value)
                {
                    richTextControl.XmlData.Bounds.Width = value;
                    OnPropertyChanged(StringTable.GetString2(120));
                }
            }
        }

        /// <summary>
        /// Gets the rich text mark's height in pixels.
        /// </summary>
        /// <see cref="Top">Top</see>
        /// <returns>The height in pixels</returns>
        public int Height
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl.XmlData.Bounds.Height;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                if (richTextControl.XmlData.Bounds.Height != value)
                {
                    richTextControl.XmlData.Bounds.Height = value;
                    OnPropertyChanged(StringTable.GetString2(131));
                }
            }
        }

        /// <summary>
        /// A flag that indicates the visibility state
        /// </summary>
        public override bool Visible
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl.XmlData.Mark.Visible;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (richTextControl.XmlData.Mark.Visible != value)
                {
                    richTextControl.XmlData.Mark.Visible = value;
                    OnPropertyChanged(StringTable.GetString2(144));
                }
            }
        }

        /// <summary>
        /// Gets or sets the Rtf property. The Rich Text with its associated formatting.
        /// </summary>
        public string Rtf
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (richTextControl == null) ? "" : richTextControl.Rtf;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (richTextControl != null)
                {
                    // Compares against the control's current RTF, so assigning text that
                    // round-trips unchanged raises no notification.
                    if (richTextControl.Rtf != value)
                    {
                        SetRtf(value);
                        OnPropertyChanged(StringTable.GetString2(1684));
                    }
                }
            }
        }

        /// <summary>
        /// The mark type. <see cref="ImGearARTMarkType"/>
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearARTMarkType)richTextControl.XmlData.Mark.Type;
            }
        }

        /// <summary>
        /// Gets the mark's bounding rectangle.
        /// </summary>
        /// <returns>An instance of a bounding rectangle</returns>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return XmlConverter.ToXmlBounds(richTextControl.XmlData.Bounds);
            }
        }

        /// <summary>
        /// Gets the Windows RichText control.
        /// </summary>
        [Obsolete("This property's type depends on System.Windows.Forms and will be removed from the public API in a future release. Use Rtf property instead.")]
        public ImGearARTRichTextControl Control
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl;
            }
        }

        /// <summary>
        /// Gets or sets the Orientation property.
        /// </summary>
        /// <seealso cref="ImGearOrientationModes"/>
        public ImGearOrientationModes Orientation
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearOrientationModes)richTextControl.XmlData.Orientation;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (richTextControl.XmlData.Orientation != (int)value)
                {
                    richTextControl.XmlData.Orientation = (int)value;
                    OnPropertyChanged(StringTable.GetString2(1570));
                }
            }
        }

        /// <summary>
        /// Gets or sets the Opacity property.
        /// </summary>
        /// <seealso cref="FillColor"/>
        public int Opacity
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return richTextControl.XmlData.Opacity;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (richTextControl.XmlData.Opacity != value)
                {
                    richTextControl.XmlData.Opacity = value;
                    OnPropertyChanged(StringTable.GetString2(388));
                }
            }
        }

        /// <summary>
        /// Gets or sets the FillColor property.
        /// </summary>
        /// <remarks>
        /// If the value is null, then the background of the mark will be transparent which is the default.
        /// </remarks>
        /// <seealso cref="IImGearRGBQuad"/>
        public IImGearRGBQuad FillColor
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(richTextControl.XmlData.FillColor);
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // In legacy appearance mode, assigning a fill colour is silently ignored.
                if (IsLegacyAppearanceModeEnabled)
                    return;

                if (value != null)
                {
                    system.Drawing.Color color = system.Drawing.Color.FromArgb((int)value.Red, (int)value.Green, (int)value.Blue);

                    // A non-null value updates only the control's background, not the fill colour
                    // stored in the annotation data, so the getter may keep returning the earlier
                    // value.
                    if (richTextControl.BackColor != color)
                    {
                        richTextControl.BackColor = color;
                        OnPropertyChanged(StringTable.GetString2(253));
                    }
                }
                else if (richTextControl.XmlData.FillColor != null)
                {
                    // Clearing the fill also resets the editing background to white, so editing
                    // shows an opaque box even when the drawn mark is transparent.
                    richTextControl.XmlData.FillColor = null;
                    richTextControl.BackColor = system.Drawing.Color.White;
                    OnPropertyChanged(StringTable.GetString2(253));
                }
            }
        }

        /// <summary>
        /// Gets or sets the border around the mark.
        /// </summary>
        /// <remarks>
        /// <para>
        /// A border around the mark consists of a color, a width and a line style. If the border
        /// is null or the border color is null, then no border is displayed
        /// </para>
        /// </remarks>
        /// <returns>An instance of <see cref="ImGearARTBorder"/></returns>
        public ImGearARTBorder Border
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                // Every read builds a new border object and subscribes it, so edits to the
                // returned border raise change notifications for this mark.
                ImGearARTBorder border = XmlConverter.FromXmlBorder(richTextControl.XmlData.Border);
                if (border != null)
                {
                    border.PropertyChanged += new system.ComponentModel.PropertyChangedEventHandler(OnBorderPropertyChanged);
                }
                return border;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (value != null)
                {
                    if (richTextControl.XmlData.Border != value.xmlLine)
                    {
                        richTextControl.XmlData.Border = value.xmlLine;
                        OnPropertyChanged(StringTable.GetString2(1691));
                    }
                }
                else if (richTextControl.XmlData.Border != null)
                {
                    richTextControl.XmlData.Border = null;
                    OnPropertyChanged(StringTable.GetString2(1691));
                }
            }
        }

        private void OnBorderPropertyChanged(object sender, system.ComponentModel.PropertyChangedEventArgs e)
        {
            ImGearARTBorder border = (ImGearARTBorder)sender;
            // Ignores borders that no longer share their line data with this mark, for example
            // after Border was replaced.
            if (border.xmlLine == richTextControl.XmlData.Border)
            {
                OnPropertyChanged(StringTable.GetString2(1691));
            }
        }

        /// <summary>
        /// Serialize the mark to a mark record
        /// </summary>
        internal override void CopyToState(MarkRecord record)
        {
            record.Bounds = XmlConverter.ToXmlBounds(richTextControl.XmlData.Bounds);

            ButtonRecord button = new ButtonRecord();
            // The text is stored as RTF under the entry key; the loading record constructor reads
            // it back from any button entry.
            button.Text = richTextControl.Rtf;
            record.AddEntry(StringTable.GetString2(403), button);
        }

        /// <summary>
        /// Gets the underlying xml object
        /// </summary>
        /// <returns>the underlying xml object</returns>
        internal xml.ImGearARTRichTextXML GetXmlData()
        {
            return richTextControl.XmlData;
        }

        internal override object GetXmlObject()
        {
            return GetXmlData();
        }

        internal override void Draw(RenderContext context, system.Drawing.Graphics graphics)
        {
            // The device rectangle is computed before the edit check, but nothing is drawn while
            // the edit control is showing.
            ImGearRectangle bounds = new ImGearRectangle(Bounds);
            Rectangle rect = context.Converter.ToDeviceRect(bounds);
            Point origin;
            if (context.DamageRect != null)
            {
                origin = new Point(context.DamageRect.Left, context.DamageRect.Top);
            }
            else
            {
                origin = new Point();
            }

            // Don't draw the mark if it is being edited
            if (isEditing)
                return;

            // Optimization to determine if we really need to draw this mark.
            if (context.DamageIndex != -1)
            {
                // Make sure the mark intersects the damage rect
                // We need to pull any border forward to make sure we don't reject the border
                if (context.DamageRect != null)
                {
                    // The padding keeps a border that sticks out of the bounds from being culled
                    // when only the border overlaps the damage area.
                    Rectangle padded = GetPaddedBounds(context);
                    if (!padded.IntersectsWith(new Rectangle(context.DamageRect.Left, context.DamageRect.Top, context.DamageRect.Width, context.DamageRect.Height)))
                        return;
                }
            }

            // Drawing happens relative to the damage area's corner when one is given, so the
            // target rectangle is shifted into that space.
            rect.Offset(-origin.X, -origin.Y);

            ImGearOrientation orientation = ImGearOrientation.Combine(context.Converter.PageOrientation, Orientation);

            int width, height;
            // For 90 and 270 degree orientations the text is laid out with width and height
            // swapped, so the later RotateFlip brings it back to the page's shape.
            if (ImGearPageDisplay.IsAxisSwapped(orientation.Value))
            {
                width = bounds.Height;
                height = bounds.Width;
            }
            else
            {
                width = bounds.Width;
                height = bounds.Height;
            }

            // Get the bounds of the rich text mark in pixels.
            // The rich text render code treats each unit as a pixel
            Rectangle textRect = new Rectangle(0, 0, width, height);
            // Adjust the Bounds of the mark to reflect screen resolution
            if (ImGearART.DisablePPM)
            {
                float scale = context.Surface.GetGraphics().DpiX / UnitConverter.PixelsPerInch;

                textRect.Width = context.Converter.ScaleLength((int)(textRect.Width / scale));
                textRect.Height = context.Converter.ScaleLength((int)(textRect.Height / scale));
            }
            else
            {
                // Converts page units into layout pixels. For example, a 300 dpi page against 96
                // gives a scale of 3.125, so a 625-unit wide mark lays out 200 pixels wide; the
                // result is at least 1.
                float scale = context.Converter.GetPageResolution() / CoordinateConverter.PixelsPerInch;

                textRect.Width = system.Math.Max(1, (int)(textRect.Width / scale));
                textRect.Height = system.Math.Max(1, (int)(textRect.Height / scale));
            }

            // The text is first rendered into an off-screen bitmap so it can be rotated, flipped
            // and faded before drawing.
            Bitmap textBitmap = new Bitmap(textRect.Width, textRect.Height, graphics);
            Graphics textGraphics = Graphics.FromImage(textBitmap);
            richTextControl.FormatRange(textGraphics, textRect);

            system.Drawing.RotateFlipType rotateFlip = ImGearPageDisplay.ToRotateFlipType(orientation.Value);
            textBitmap.RotateFlip(rotateFlip);

            System.Drawing.Imaging.ImageAttributes attributes = new System.Drawing.Imaging.ImageAttributes();

            // apply the mark's transparency
            System.Drawing.Imaging.ColorMatrix matrix = new System.Drawing.Imaging.ColorMatrix();
            matrix.Matrix00 = matrix.Matrix11 = matrix.Matrix22 = 1.0f;
            // Maps Opacity onto the alpha scale, where 255 is opaque; for example, 128 gives about
            // 0.5.
            matrix.Matrix33 = (float)Opacity / 255.0F;
            matrix.Matrix44 = 1.0f;
            attributes.SetColorMatrix(matrix, System.Drawing.Imaging.ColorMatrixFlag.Default,
            System.Drawing.Imaging.ColorAdjustType.Bitmap);

            // Fill the background if it has a fill color
            if (!IsLegacyAppearanceModeEnabled)
            {
                if (FillColor != null)
                {
                    // apply the mark's transparency
                    system.Drawing.Color fillColor = context.ApplyOpacity(richTextControl.XmlData.Opacity,
                                    (int)FillColor.Red, (int)FillColor.Green, (int)FillColor.Blue);
                    system.Drawing.SolidBrush brush = new system.Drawing.SolidBrush(fillColor);
                    graphics.FillRectangle(brush, rect);
                }
            }
            else
            {
                if (!isEditing)
                {
                    if (context.BackgroundMode != RenderContext.DisplayBackgroundModes.Absolute2)
                    {
                        // Legacy mode composites the text over the display background through a
                        // mask, then replaces the bitmap. textRect is reset so the source
                        // rectangle matches the new bitmap's size.
                        using (Bitmap scaled = new Bitmap(textBitmap, rect.Width, rect.Height))
                        using (GdiMaskBlitter blitter = new GdiMaskBlitter(context.Surface, rect, context.DisplayBackground))
                        {
                            textBitmap.Dispose();
                            textBitmap = blitter.ComposeMasked(scaled);
                            textRect = new Rectangle(0, 0, scaled.Width, scaled.Height);
                        }
                    }
                }
            }

            // We will have drawn the text into a bitmap. We then draw the bitmap to the page view
            graphics.DrawImage(textBitmap, rect,
                           0, 0, textRect.Width, textRect.Height,
                           system.Drawing.GraphicsUnit.Pixel,
                           attributes);

            // Only draw our border when legacy appearance mode is off
            if (!IsLegacyAppearanceModeEnabled)
            {
                // Draw the borders
                if (Border != null)
                {
                    if (Border.Color != null)
                    {
                        system.Drawing.Color borderColor = context.ApplyOpacity(richTextControl.XmlData.Opacity,
                                (int)Border.Color.Red, (int)Border.Color.Green, (int)Border.Color.Blue);
                        // The border width is in page units and is scaled to the device, like the
                        // padding in GetPaddedBounds.
                        float penWidth = context.Converter.ScaleLength(Border.Width);
                        Pen pen = new Pen(borderColor, penWidth);

                        ImGearARTBorder.ApplyDashStyle(pen, Border.Style);

                        graphics.DrawRectangle(pen, rect);
                    }
                }
            }

            textGraphics.Dispose();
            textBitmap.Dispose();

            // store rendered bounds in the rich text control
            richTextControl.Bounds = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height);
        }

        private Rectangle GetPaddedBounds(RenderContext context)
        {
            Rectangle rect = context.Converter.ToDeviceRect(Bounds);
            // Without a border, one scaled unit of padding is still added.
            int pad = (Border == null ? 1 : Border.Width);
            pad = context.Converter.ScaleLength(pad);
            return new Rectangle(rect.Left - pad, rect.Top - pad, rect.Width + 2 * pad, rect.Height + 2 * pad);
        }

        internal override ImGearARTMarkHitTest HitTestMark(ImGearPoint point, RenderContext context, bool cropped)
        {
            // Translate
            ImGearPoint pagePoint = context.Converter.ToPagePoint((IImGearPoint)point);

            // See if the point is within the mark
            if (Bounds.Contains((IImGearPoint)pagePoint))
                return ImGearARTMarkHitTest.ONMARK;
            else
                return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            richTextControl.XmlData.Mark.Type = (int)markType;
        }

        /// <summary>
        /// Moves the mark by the specified offset.
        /// </summary>
        /// <param name="offsetX">Amount to move the mark in the horizontal direction</param>
        /// <param name="offsetY">Amount to move the mark in the vertical direction</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);

            richTextControl.XmlData.Bounds.X += offsetX;
            richTextControl.XmlData.Bounds.Y += offsetY;

            if (offsetX != 0)
                OnPropertyChanged(StringTable.GetString2(114));
            if (offsetY != 0)
                OnPropertyChanged(StringTable.GetString2(117));
        }

        /// <summary>
        /// Rotates the rich text mark
        /// </summary>
        /// <param name="center">the center of the rotation</param>
        /// <param name="rotationAngle">the angle of rotation in degrees. <see cref="ImGearRotationValues"/></param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            ImGearRectangle rect = XmlConverter.ToXmlBounds(richTextControl.XmlData.Bounds);
            rect = ImGearARTMark.RotateRectangle(center, rect, rotationAngle);
            Left = rect.Left;
            Top = rect.Top;
            Width = rect.Width;
            Height = rect.Height;

            Orientation = ImGearARTMark.TransformOrientation((ImGearOrientationModes)richTextControl.XmlData.Orientation, rotationAngle);
        }

        /// <summary>
        /// Flips the rich text mark
        /// </summary>
        /// <param name="center">the center of the flip</param>
        /// <param name="flipMode">the mode of the flip <see cref="ImGearFlipModes"/> </param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            ImGearRectangle rect = XmlConverter.ToXmlBounds(richTextControl.XmlData.Bounds);
            rect = ImGearARTMark.FlipRectangle(center, rect, flipMode);
            Left = rect.Left;
            Top = rect.Top;
            Width = rect.Width;
            Height = rect.Height;

            Orientation = ImGearARTMark.TransformOrientation((ImGearOrientationModes)richTextControl.XmlData.Orientation, flipMode);
        }

        /// <summary>
        /// Gets the bounds of the mark, expanded if necessary such
        /// that any portion that would be rendered is within the
        /// returned bounds.
        /// </summary>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry geometry = new MarkGeometry(pageDisplay);

            // Pads by half the pen width plus one, but only for a visible border: one with a
            // colour and a positive width.
            int pad = Border != null && Border.Color != null && Border.Width > 0 ?
                Border.Width / 2 + 1 : 0;

            geometry.AddPoint(new ImGearPoint(Left - pad, Top - pad));
            geometry.AddPoint(new ImGearPoint(Left + Width + pad, Top + Height + pad));

            // Includes the selection handles, so the returned area covers everything drawn while
            // the mark is selected.
            geometry.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);

            return geometry.GetBounds();
        }

        /// <summary>
        /// Serialize the mark to an .net serializable object
        /// </summary>
        internal override void SaveUserData()
        {
            if (richTextControl.XmlData != null)
                if (richTextControl.XmlData.Mark != null)
                {
                    richTextControl.XmlData.Mark.UserData = SerializeUserData();
                    StoreUserData(richTextControl.XmlData.Mark);
                }
        }

        /// <summary>
        /// Deserialize the mark from an .net serializable object
        /// </summary>
        internal override void LoadUserData(LoadContext context)
        {
            // Cleared first so a mark without stored user data does not keep older data.
            userData = null;

            if (richTextControl.XmlData != null && richTextControl.XmlData.Mark != null)
                if (richTextControl.XmlData.Mark.UserData != null)
                    if (richTextControl.XmlData.Mark.UserData.Length > 0)
                    {
                        DeserializeUserData(richTextControl.XmlData.Mark.UserData);
                        RestoreUserData(richTextControl.XmlData.Mark);
                    }
        }

        /// <summary>
        /// Enables the edit box.
        /// </summary>
        /// <param name="pageView"></param>
        /// <param name="pageDisplay"></param>
        /// <returns>indicates the success or failure of the operation</returns>
        /// <remarks>
        /// <para>
        /// This method must be called before a user can edit the rich text mark. Once an edit operation is complete,
        /// <see cref="EndEdit"/> must be called.
        /// </para>
        /// </remarks>
        public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
        {
            CheckAccess(ImGearARTAccessRights.Edit);

            bool result = true;
            // Set before the try so Draw skips the mark while the control is visible; on failure
            // EndEdit clears it again.
            isEditing = true;

            try
            {
                // The page view is assumed to be a UserControl; any other view type fails the
                // cast, and the catch turns that into a false result.
                ConverterBase converter = new CoordinateConverter(pageView,
                                                pageDisplay,
                                                (ImGearARTPage)pageDisplay.ARTPage,
                                                ((System.Windows.Forms.UserControl)pageView).CreateGraphics(), 0, 0);
                Rectangle rect = converter.ToDeviceRect(Bounds);
                richTextControl.Bounds = rect;
                // Zoom is the ratio of device width to page width, so the text in the edit control
                // appears at the current display scale.
                richTextControl.ZoomFactor = ((float)rect.Width / (float)Bounds.Width);

                // Position the Wordpad control
                richTextControl.Visible = true;
                ((System.Windows.Forms.UserControl)pageView).Controls.Add(richTextControl);
                ((System.Windows.Forms.UserControl)pageView).Update();

                // make it the current control
                richTextControl.Focus();
            }
            catch (system.Exception)
            {
                result = false;
                if (pageView is System.Windows.Forms.UserControl)
                    EndEdit(pageView);
                else
                    isEditing = false;
            }
            return result;
        }

        /// <summary>
        /// Closes and finalizes the edit box.
        /// </summary>
        public void EndEdit(IImGearScrollableView pageView)
        {
            CheckAccess(ImGearARTAccessRights.Edit);

            // Turn off editing flag
            isEditing = false;

            // Kill the control
            richTextControl.Visible = false;
            ((System.Windows.Forms.UserControl)pageView).Controls.Remove(richTextControl);
            ((System.Windows.Forms.UserControl)pageView).Update();
        }

        //Sets the Rtf property with validity check.
        private void SetRtf(string rtf)
        {
            try
            {
                richTextControl.Rtf = rtf;
            }
            catch (System.ArgumentException)
            {
                // Turns the rich text box's ArgumentException into an ImageGear error that
                // includes the rejected text.
                ImGearException.ThrowError((ImGearErrorCodes)3, StringTable.GetString2(1704)
                                                                + rtf + StringTable.GetString2(1803));
            }
        }
    }

    /// <summary>
    /// Custom rich text control for ImageGear.
    /// </summary>
    [Obsolete("This class depends on System.Windows.Forms and will be removed from the public API in a future release.")]
    public class ImGearARTRichTextControl : RichTextBox
    {
        private const int WM_USER = 0x0400;
        private const int EM_FORMATRANGE = 0x0439;
        private const int EM_GETCHARFORMAT = 0x043A;
        private const int EM_SETCHARFORMAT = 0x0444;
        private const int SCF_SELECTION = 0x0001;
        private const int SCF_WORD = 0x0002;
        private const int SCF_ALL = 0x0004;

        private const uint CFM_BOLD = 0x00000001;
        private const uint CFM_ITALIC = 0x00000002;
        private const uint CFM_UNDERLINE = 0x00000004;
        private const uint CFM_STRIKEOUT = 0x00000008;
        private const uint CFM_PROTECTED = 0x00000010;
        private const uint CFM_LINK = 0x00000020;
        private const uint CFM_SIZE = 0x80000000;
        private const uint CFM_COLOR = 0x40000000;
        private const uint CFM_FACE = 0x20000000;
        private const uint CFM_OFFSET = 0x10000000;
        private const uint CFM_CHARSET = 0x8000000;
        private const uint CFE_BOLD = 0x00000001;
        private const uint CFE_ITALIC = 0x00000002;
        private const uint CFE_UNDERLINE = 0x00000004;
        private const uint CFE_STRIKEOUT = 0x00000008;
        private const uint CFE_PROTECTED = 0x00000010;
        private const uint CFE_LINK = 0x00000020;
        private const uint CFE_AUTOCOLOR = 0x40000000;

        /// <summary>
        /// Kept in step with the text by HandleTextChanged, so the stored RTF always follows edits.
        /// </summary>
        internal xml.ImGearARTRichTextXML XmlData;

        // METHODS
        [DllImport("user32.dll", EntryPoint = "SendMessage")]
        private static extern int SendMessage(
            IntPtr hWnd,
            int msg,
            int wParam,
            IntPtr lParam);

        [StructLayout(LayoutKind.Sequential)]
        private struct CharFormat
        {
            public int Size;
            public uint Mask;
            public uint Effects;
            public int Height;
            public int Offset;
            public int Spacing;
            public byte PitchAndFamily;
            public byte CharSet;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
            public char[] FaceName;
        }

        /// <summary>
        /// Defines a rich text rectangle in twips
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct TwipRectangle
        {
            public int Left;
            public int Top;
            public int Right;
            public int Bottom;
        }

        /// <summary>
        /// Range of characters to format.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct CharRange
        {
            public int Start;
            public int End;
        }

        /// <summary>
        /// Sets the rendering area and device context.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private struct FormatRangeData
        {
            public IntPtr Hdc;
            public IntPtr HdcTarget;
            public TwipRectangle RenderRect;
            public TwipRectangle PageRect;
            public CharRange CharRange;
        }

        internal ImGearARTRichTextControl()
            : base()
        {
            XmlData = XmlConverter.CreateRichTextXml();
            TextChanged += new EventHandler(HandleTextChanged);

            BackColor = system.Drawing.Color.White;
            Font = new Font(StringTable.GetString2(1673), 11f);
            BorderStyle = BorderStyle.None;
        }

        internal int FormatRange(Graphics graphics, Rectangle renderBounds)
        {
            // Renders the whole text (0 to -1) with the graphics' visible clip bounds as the page
            // area.
            return FormatRange(graphics, graphics.VisibleClipBounds, renderBounds, 0, -1, false);
        }

        /// <summary>
        /// A wrapper to call the rich edit control's EM_FORMATRANGE message.
        /// </summary>
        internal int FormatRange(Graphics graphics,
                                 RectangleF pageBounds,
                                 Rectangle renderBounds, int charFrom,
                                 int charTo, bool measureOnly)
        {
            CharRange charRange;
            charRange.Start = charFrom;
            charRange.End = charTo;

            //	We save the Bound rectangle ... i.e. the drawable bounds
            TwipRectangle renderRect;
            renderRect.Top = ToTwips(renderBounds.Top);
            renderRect.Bottom = ToTwips(renderBounds.Bottom);
            renderRect.Left = ToTwips(renderBounds.Left);
            renderRect.Right = ToTwips(renderBounds.Right);

            //	We save the Page rectangle ... i.e. the Total area
            TwipRectangle pageRect;
            pageRect.Top = ToTwips(pageBounds.Top);
            pageRect.Bottom = ToTwips(pageBounds.Bottom);
            pageRect.Left = ToTwips(pageBounds.Left);
            pageRect.Right = ToTwips(pageBounds.Right);

            // The HDC must be released before the Graphics object is used again; ReleaseHdc
            // follows the message.
            IntPtr hdc = graphics.GetHdc();

            // We define the FormatRange structure 
            FormatRangeData data;
            data.CharRange = charRange;
            data.Hdc = hdc;
            data.HdcTarget = hdc;
            data.RenderRect = renderRect;
            data.PageRect = pageRect;

            // Render or only measure
            int wParam = measureOnly ? 0 : 1;

            // Allocate the FORMATRANGE structure
            IntPtr lParam = system.Runtime.InteropServices.Marshal.AllocCoTaskMem
                                                 (system.Runtime.InteropServices.Marshal.SizeOf(data));
            system.Runtime.InteropServices.Marshal.StructureToPtr(data, lParam, false);

            // Send the rendered data.
            int result = SendMessage(Handle, EM_FORMATRANGE,
                                        wParam, lParam);

            // Free the block
            system.Runtime.InteropServices.Marshal.FreeCoTaskMem(lParam);

            graphics.ReleaseHdc(hdc);

            // Sending EM_FORMATRANGE with a null lParam clears the formatting data cached by the
            // control after a render.
            lParam = new IntPtr(0);

            SendMessage(Handle, EM_FORMATRANGE,
                                        0, lParam);

            return result;
        }

        private int ToTwips(float value)
        {
            // Truncates toward zero. For example, 10.9 gives 163, not 164.
            return (int)(value * 15);
        }

        private int ToTwips(int value)
        {
            return value * 15;
        }

        /// <summary>
        /// Update the mark when there is modification
        /// </summary>
        private void HandleTextChanged(object sender, system.EventArgs e)
        {
            // Stored as ASCII, so any characters outside ASCII in the RTF string become '?'.
            XmlData.RTF = system.Text.Encoding.ASCII.GetBytes(Rtf);
        }
    }
}
