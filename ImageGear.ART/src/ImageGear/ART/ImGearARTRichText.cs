using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using ImageGear.Core;

using ImageGear.Display;
using ImageGear.ART.XML;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// A rich text
    /// </summary>
    public class ImGearARTRichText : ImGearARTMark
    {
        /// <summary>
        /// The control is both the editing surface and the holder of the mark's saved state; every
        /// property below reads and writes its RichTextXml, so replacing this instance loses the
        /// mark's bounds, colors and opacity.
        /// </summary>
        private ImGearARTRichTextControl rtfControl = new ImGearARTRichTextControl();
        #region internals
        /// <summary>
        /// Builds the mark from a saved XML record; the XML object is adopted as the mark's state
        /// rather than copied field by field.
        /// </summary>
        internal ImGearARTRichText(ImGearARTRichTextXML markXml) : base(ImGearARTMarkType.RICH_TEXT)
        {
            this.rtfControl.RichTextXml = markXml;
            // A missing fill color leaves the control white so the text stays readable while
            // editing, even though the mark itself draws no fill.
            if (markXml.FillColor != null)
            {
                this.rtfControl.BackColor = Color.FromArgb((int)markXml.FillColor.Red, (int)markXml.FillColor.Green, (int)markXml.FillColor.Blue);
            }
            else
            {
                this.rtfControl.BackColor = Color.White;
            }
            try
            {
                if (markXml.RTF != null)
                {
                    // The saved RTF is raw bytes decoded as ASCII; characters outside that range
                    // come back as question marks.
                    this.rtfControl.Rtf = System.Text.Encoding.ASCII.GetString(markXml.RTF);
                }
            }
            catch (ArgumentException)
            {
                // Do nothing here, just skip loading the RTF.
            }
        }

        /// <summary>
        /// Only bounds and RTF text are written; fill, border and opacity are not carried into the
        /// record.
        /// </summary>
        internal override void WriteRecord(MarkRecord record)
        {
            record.Bounds = ArtXmlConverter.RectangleFromXml(this.rtfControl.RichTextXml.Bounds);

            TextPayload anText = new TextPayload();
            anText.rtf = this.rtfControl.Rtf;
            record.SetProperty("OiAnText", anText);
        }

        /// <summary>
        /// Loads from a saved record; if several properties hold text, each one is applied in turn
        /// and the last one wins.
        /// </summary>
        internal ImGearARTRichText(MarkRecord record) : base(ImGearARTMarkType.RICH_TEXT)
        {
            this.rtfControl.RichTextXml.Bounds = ArtXmlConverter.RectXmlFromRectangle((IImGearRectangle)record.Bounds);

            TextPayload anText;

            foreach (DataItem prop in record.Properties)
            {
                if (prop.MarkData is TextPayload)
                {
                    anText = (TextPayload)prop.MarkData;

                    try
                    {
                        // Malformed RTF is rejected by the control with ArgumentException; the
                        // mark then keeps empty text instead of failing the whole load.
                        this.rtfControl.Rtf = anText.rtf;
                    }
                    catch (ArgumentException)
                    {
                        // Do nothing here, just skip loading the RTF.
                    }
                }
            }
        }
        /// <summary>
        /// Creates a rich-text mark at the specified location with the specified text.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="richText">A string containing the contents of the mark as rich text.</param>
        public ImGearARTRichText(IImGearRectangle rect, string richText) : base(ImGearARTMarkType.RICH_TEXT)
        {
            this.rtfControl.RichTextXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.rtfControl.Rtf = richText;
        }
        /// <summary>
        /// Initializes a new instance of the ImGearARTRichText class.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="richText">A string containing the contents of the mark as rich text.</param>
        /// <param name="fillColor">The RGB values of the fill color.</param>
        /// <param name="border">Indicates the border color, style, and width properties. null indicates no border.</param>
        /// <param name="opacity">0 is completely transparent, 255 is opaque.</param>
        public ImGearARTRichText(IImGearRectangle rect, string richText, IImGearRGBQuad fillColor, ImGearARTBorder border, int opacity) : base(ImGearARTMarkType.RICH_TEXT)
        {
            this.rtfControl.RichTextXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.rtfControl.Rtf = richText;
            this.FillColor = fillColor;
            
            this.Border = border;
            this.Opacity = opacity;
        }
        

        internal ImGearARTRichTextXML GetXml()
        {
            return this.rtfControl.RichTextXml;
        }

        internal override object GetState()
        {
            return this.GetXml();
        }

        #endregion

        #region internalMethods
        /// <summary>
        /// Renders the text to an offscreen bitmap in unrotated mark size, rotates it to the page
        /// orientation, then stretches it into the on-screen rectangle with the mark's opacity.
        /// </summary>
        internal override void DrawMark(DrawContext context, Graphics graphics)
        {
            Rectangle rect;
            ImGearRectangle markRect = new ImGearRectangle(Bounds);

            rect = context.Converter.ConvertMarkToDrawableRect(markRect);
            ImGearOrientation orientation = ImGearOrientation.CombineModes(context.Converter.FinalOrientation, this.Orientation);
            uint width, height;
            // For 90 or 270 degree orientations the bitmap is laid out with width and height
            // swapped so that, after RotateFlip, it matches the on-screen rectangle.
            if (ImGearPageDisplay.IsDrawOrientationVertical(orientation.Value))
            {
                width = (uint)markRect.Height;
                height = (uint)markRect.Width;
            }
            else
            {
                width = (uint)markRect.Width;
                height = (uint)markRect.Height;
            }

            Rectangle r = new Rectangle(0, 0, (int)(width), (int)(height));



            // Divides by the output scale so text is laid out at screen resolution; for example
            // 300 DPI output over 96 DPI screen gives scale 3.125, so a 625 wide mark lays out 200
            // pixels wide.
            float scale;
            if (ImGearART.DisablePPM)
            {
                scale = context.GraphicsTarget.GetGraphics().DpiX / IdentityCoordinateConverter.ScreenDpi;
                r.Width = context.Converter.ConvertMarkToDrawableValue((int)(r.Width / scale));
                r.Height = context.Converter.ConvertMarkToDrawableValue((int)(r.Height / scale));
            }
            else
            {
                //The target scale of the image output.
                scale = context.Converter.GetScaleDPI() / PageCoordinateConverter.ScreenDpi;
                // Clamped to at least 1 because a Bitmap with zero width or height throws.
                r.Width = Math.Max(1, (int)(r.Width / scale));
                r.Height = Math.Max(1, (int)(r.Height / scale));
            }
            Bitmap bitmap = new Bitmap(r.Width, r.Height, graphics);

            Graphics g = Graphics.FromImage(bitmap);
            rtfControl.Format(g, r);

            RotateFlipType rotateFlipType = ImGearPageDisplay.ConvertOrientationToRotateFlipType(orientation.Value);
            // Must happen after Format, which draws upright; rotating first would put the text in
            // the wrong orientation.
            bitmap.RotateFlip(rotateFlipType);

            ImageAttributes imageAttributes = new ImageAttributes();

            ColorMatrix colorMatrix = new ColorMatrix();
            colorMatrix.Matrix00 = 1F;
            colorMatrix.Matrix11 = 1F;
            colorMatrix.Matrix22 = 1F;
            // Scales only the alpha channel; for example opacity 127 gives a factor of about 0.5
            // while RGB stay unchanged.
            colorMatrix.Matrix33 = ((float)(this.Opacity)) / 255F;
            colorMatrix.Matrix44 = 1F;

            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            


            // The fill is drawn under the bitmap so the text sits on top of it.
            if (this.FillColor != null)
            {
                Color color;
                SolidBrush brush;

                //first draw the rectangle filled in
                color = context.GetDrawColor(rtfControl.RichTextXml.Opacity, (int)this.FillColor.Red, (int)this.FillColor.Green, (int)this.FillColor.Blue);
                brush = new SolidBrush(color);

                graphics.FillRectangle(brush, rect);
            }

            graphics.DrawImage(bitmap, rect, 0, 0, bitmap.Width, bitmap.Height, GraphicsUnit.Pixel, imageAttributes);
            

            //if there is a border (as indicated by border parameter not being NULL)
            //with properties specifed by the border, draw a rectangle with the borders properties
            if (this.Border != null && this.Border.Color != null)
            {
                Color color;
                float borderWidth;
                Pen pen;


                color = context.GetDrawColor(rtfControl.RichTextXml.Opacity, (int)this.Border.Color.Red, (int)this.Border.Color.Green, (int)this.Border.Color.Blue);
                borderWidth = context.Converter.ConvertMarkToDrawableValue(Border.Width);
                pen = new Pen(color, borderWidth);

                ImGearARTBorder.ApplyPenStyle(pen, Border.Style);
                graphics.DrawRectangle(pen, rect);
            }
            // The bitmap and its Graphics are per draw and released here; the control bounds are
            // then aligned with the last drawn rectangle.
            g.Dispose();
            bitmap.Dispose();
            rtfControl.Bounds = new System.Drawing.Rectangle(rect.X, rect.Y, rect.Width, rect.Height);
        }
        //Determines if the point falls within the mark's bounds
        internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint point, DrawContext context, bool fill)
        {
            //translate the point into mark space
            ImGearPoint markPoint = context.Converter.ConvertDrawableToMarkPoint(point);

            //determine if the point falls within the markpoint system
            if (Bounds.Contains(markPoint))
            {
                // Hit testing uses only the bounding rectangle, so transparent areas inside the
                // mark still count as on the mark.
                return ImGearARTMarkHitTest.ONMARK;
            }

            //we've ruled out everything else, so the point is outside
            return ImGearARTMarkHitTest.OUTSIDE;
        }
        //Sets the type of the mark being edited
        internal override void ApplyMarkType(ImGearARTMarkType type)
        {
            rtfControl.RichTextXml.Mark.Type = (int)type;
        }
        #endregion
        /// <summary>
        /// Moves the mark the specified horizontal and vertical distances, relative to its current position.
        /// </summary>
        /// <param name="offsetX">Specifies the mark's horizontal movement, in mark coordinates.</param>
        /// <param name="offsetY">Specifies the mark's vertical movement, in mark coordinates.</param>
        public override void Move(int offsetX, int offsetY)
        {
            rtfControl.RichTextXml.Bounds.X += offsetX;
            rtfControl.RichTextXml.Bounds.Y += offsetY;
        }
        /// <summary>
        /// Serializes user data into the XML before an update so it survives with the saved state;
        /// EndUpdate restores it.
        /// </summary>
        internal override void BeginUpdate()
        {
            if (rtfControl.RichTextXml != null && rtfControl.RichTextXml.Mark != null)
            {
                rtfControl.RichTextXml.Mark.UserData = this.UserDataToString();
            }
        }
        internal override void EndUpdate()
        {
            // Clears the cached user data first so an empty or absent string leaves the mark
            // without user data.
            userDataValue = null;
            if (rtfControl.RichTextXml != null && rtfControl.RichTextXml.Mark != null && rtfControl.RichTextXml.Mark.UserData != null && rtfControl.RichTextXml.Mark.UserData.Length > 0)
            {
                this.StringToUserData(rtfControl.RichTextXml.Mark.UserData);
            }
        }

        /// <summary>
        /// Shows the rich text control of this mark on the page view for editing.
        /// </summary>
        /// <returns>True if edit mode was started; otherwise, false.</returns>
        public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
        {
            try
            {
                // Any failure while building the converter or attaching the control falls through
                // to EndEdit, leaving the view without the control and returning false.
                IMarkConverter displayCoordinateSystem = new PageCoordinateConverter(pageView, pageDisplay, (ImGearARTPage)pageDisplay.ARTPage, ((UserControl)pageView).CreateGraphics(), 0, 0);
                Rectangle rect = displayCoordinateSystem.ConvertMarkToDrawableRect(this.Bounds);
                this.rtfControl.Bounds = rect;
                // Zoom is display width over mark width, so text in the editor matches the current
                // page zoom; a zero mark width would give infinity here.
                this.rtfControl.ZoomFactor = (float)rect.Width / (float)this.Bounds.Width;

                //Make the textbox visible and add it to the page control	
                rtfControl.Visible = true;
                ((UserControl)pageView).Controls.Add(rtfControl);
                ((UserControl)pageView).Update();
                rtfControl.Focus();

            }
            catch (System.Exception)
            {
                if (pageView is UserControl)
                    EndEdit(pageView);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Ends edit mode
        /// </summary>
        public void EndEdit(IImGearScrollableView pageView)
        {
            // Safe to call when editing never started; removing a control that is not in the
            // collection does nothing.
            rtfControl.Visible = false;
            //Remove the text control from the page control
            ((UserControl)pageView).Controls.Remove(rtfControl);
            ((UserControl)pageView).Update();

        }
        /// <summary>
        /// The X coordinate of the mark, in mark coordinates.
        /// </summary>
        public int X
        {
            get
            {
                return rtfControl.RichTextXml.Bounds.X;
            }
            set
            {
                rtfControl.RichTextXml.Bounds.X = value;
            }
        }
        /// <summary>
        /// The Y coordinate of the mark, in mark coordinates.
        /// </summary>
        public int Y
        {
            get
            {
                return rtfControl.RichTextXml.Bounds.Y;
            }
            set
            {
                rtfControl.RichTextXml.Bounds.Y = value;
            }
        }
        /// <summary>
        /// The width of the mark, in mark coordinates.
        /// </summary>
        public int Width
        {
            get
            {
                return rtfControl.RichTextXml.Bounds.Width;
            }
            set
            {
                rtfControl.RichTextXml.Bounds.Width = value;
            }
        }
        /// <summary>
        /// The Height of the mark, in mark coordinates.
        /// </summary>
        public int Height
        {
            get
            {
                return rtfControl.RichTextXml.Bounds.Height;
            }
            set
            {
                rtfControl.RichTextXml.Bounds.Height = value;
            }
        }
        /// <summary>
        ///Gets or sets an indication whether this rich text mark is visible. True if the mark is visible; otherwise, FALSE
        /// </summary>
        public override bool Visible
        {
            get
            {
                return rtfControl.RichTextXml.Mark.Visible;
            }
            set
            {
                rtfControl.RichTextXml.Mark.Visible = value;
            }
        }


        /// <summary>
        /// The text content of the mark as rich text. Uses RTF format.
        /// </summary>
        public string Rtf
        {
            get
            {
                // The field is always initialized at construction, so the empty string branch is
                // only a guard.
                if (this.rtfControl != null)
                {
                    return rtfControl.Rtf;
                }
                else
                {
                    return "";
                }
            }
            set
            {
                if (this.rtfControl != null)
                {
                    this.rtfControl.Rtf = value;
                }
            }
        }

        /// <summary>
        /// The type of the rich text mark.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                return (ImGearARTMarkType)this.rtfControl.RichTextXml.Mark.Type;
            }
        }

        /// <summary>
        /// An ImGearRectangle specifying the area occupied by this mark, measured in mark coordinates.
        /// </summary>
        public override ImageGear.Core.ImGearRectangle Bounds
        {
           
            get
            {
                return ArtXmlConverter.RectangleFromXml(this.rtfControl.RichTextXml.Bounds);
            }
           
        }


        /// <summary>
        /// The selection type of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ImGearARTSelectionType.RECTANGLE;
            }
        }
        /// <summary>
        /// The selection data of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override object SelectionData
        {
            get
            {
                return this.Bounds;
            }
        }
        /// <summary>
        /// A child RichTextBox control for this mark's text content
        /// </summary>
        [Obsolete("This property's type depends on System.Windows.Forms and will be removed from the public API in a future release. Use Rtf property instead.")]
        public ImGearARTRichTextControl Control
        {
            get
            {
                return rtfControl;
            }
        }
        /// <summary>
        /// Specifies the top, right, bottom, or left orientation of the mark.
        /// </summary>
        public ImGearOrientationModes Orientation
        {
            get
            {
                return (ImGearOrientationModes)this.rtfControl.RichTextXml.Orientation;
            }
            set
            {
                this.rtfControl.RichTextXml.Orientation = (int)value;
            }
        }


        /// <summary>
        /// The opacity of the mark when rendered. 0 is completely transparent; 255 is completely opaque.
        /// </summary>
        public int Opacity
        {
            get
            {
                return this.rtfControl.RichTextXml.Opacity;
            }
            set
            {
                this.rtfControl.RichTextXml.Opacity = value;
            }
        }

        /// <summary>
        /// Indicates the RGB values to use to fill this object's area. A value of null and is treated as transparent.
        /// </summary>
        public IImGearRGBQuad FillColor
        {
            get
            {
                // Returns null when no fill color is stored, which DrawMark treats as no fill.
                return ArtXmlConverter.RgbFromXml(this.rtfControl.RichTextXml.FillColor);
            }
            set
            {
                if (value != null)
                {
                    this.rtfControl.RichTextXml.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);
                    // The editing control's background follows the fill color so the editor looks
                    // like the rendered mark.
                    this.rtfControl.BackColor = Color.FromArgb((int)value.Red, (int)value.Green, (int)value.Blue);
                }
                else
                {
                    this.rtfControl.RichTextXml.FillColor = null;
                    this.rtfControl.BackColor = Color.White;
                }
                
            }
        }
        /// <summary>
        /// An ImGearARTBorder object that indicates the width, color, and style of the mark's border. A value of null and is treated as transparent.
        /// </summary>
        public ImGearARTBorder Border
        {
            get
            {
                return ArtXmlConverter.BorderFromXml(this.rtfControl.RichTextXml.Border);
            }
            set
            {
                if (value != null)
                {
                    // The border's XML line is shared, not copied, so later changes to that border
                    // object change this mark too.
                    this.rtfControl.RichTextXml.Border = value.xmlLine;
                }
                else
                {
                    this.rtfControl.RichTextXml.Border = null;
                }
            }
        }


    }
}
