/// <summary>
/// Defines the .NET programming interfaces for the ImageGear product.
/// </summary>
namespace ImageGear.ART
{
    using System;

    using System.Drawing;
    using System.Drawing.Imaging;
    using System.Drawing.Design;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;
    using System.ComponentModel;

    using ArtRendering;
    using ImageGear.Core;
    using ImageGear.Display;
    using ImageGear.Formats;
    using ImageGear.ART.XML;

    /// <summary>
    /// A class for an ART mark representing a button.
    /// </summary>
	public class ImGearARTButton : ImGearARTMark
	{
		/// <summary>
        /// The current state of the button artmark.  The button default state is NORMAL.
        /// </summary>
        public ImGearARTButtonState State;

        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
		        // Selection always uses the rectangular bounds, whatever the button state.
		        return ImGearARTSelectionType.RECTANGLE;
            }
        }

        internal override object SelectionData
        {
            get
            {
		        return Bounds;
            }
        }

		/// <summary>
		/// Gets or sets the X coordinate of the ImGearARTButton.
		/// </summary>
		[Browsable(false)]
		public int X
		{
			get
			{
				return buttonData.Bounds.X;
			}
			set
			{
                buttonData.Bounds.X = value;
			}
		}

		/// <summary>
		/// Gets or sets the Y coordinate of the ImGearARTButton.
		/// </summary>
		[Browsable(false)]
		public int Y
		{
			get
			{
				return buttonData.Bounds.Y;
			}
			set
			{
                buttonData.Bounds.Y = value;
			}
		}

		/// <summary>
		/// Gets or sets the width of the ImGearARTButton.
		/// </summary>
		public int Width
		{
			get
			{
				return buttonData.Bounds.Width;
			}
			set
			{
                buttonData.Bounds.Width = value;
			}
		}

		/// <summary>
		/// Gets or sets the height of the ImGearARTButton.
		/// </summary>
		public int Height
		{
			get
			{
				return buttonData.Bounds.Height;
			}
			set
			{
                buttonData.Bounds.Height = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether or not the ImGearARTButton is visible.
		/// </summary>
        public override bool Visible
        {
            get
            {
                return buttonData.Mark.Visible;
            }
            set
            {
                buttonData.Mark.Visible = value;
            }
        }
		 
		/// <summary>
		/// Gets the type of the ImGearARTButton.
		/// 
		/// <para>
		/// This property should always be <c>ImGearARTMarkType.BUTTON</c>.
		/// </para>
		/// <seealso cref="ImageGear.ART.ImGearARTMarkType"/>
		/// </summary>
        public override ImGearARTMarkType Type
		{
			get
			{
                return (ImGearARTMarkType) buttonData.Mark.Type;
			}
		}

		/// <summary>
		/// Gets the bounding rectangle of the ImGearARTButton.
		/// </summary>
		[Browsable(false)]
        public override ImGearRectangle Bounds
        {
            get
            {
                // Built fresh on each read from the XML bounds, so changing the returned rectangle
                // does not move the button.
                return new ImGearRectangle(X, Y, Width, Height);
            }
        }

		/// <summary>
		/// Gets or sets the fill color of the artmark.
		/// 
		/// <para>
		/// Other colors cannot be set since we assume the artmark is filled with a solid
		/// color.
		/// </para>
		/// </summary>
		public IImGearRGBQuad FillColor
		{
			get
			{
				return ArtXmlConverter.RgbFromXml(buttonData.FillColor);
			}
			set
			{
				buttonData.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}

		/// <summary>
		/// Gets or sets the text color of the artmark.
		/// </summary>
		public IImGearRGBQuad TextColor
		{
			get
			{
				return ArtXmlConverter.RgbFromXml(buttonData.TextColor);
			}
			set
			{
				buttonData.TextColor = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}

		/// <summary>
		/// Gets or sets the text of the artmark.
		/// 
		/// <para>
		/// The text will be centered in the button.
		/// </para>
		/// </summary>
		public string Text
		{
			get
			{
				return buttonData.Text;
			}
			set
			{
				buttonData.Text = value;
			}
		}

		/// <summary>
		/// Gets or sets the font name of the artmark text.
		/// </summary>
		public string FontName
		{
			get
			{
				return buttonData.Font.Name;
			}
			set
			{
				buttonData.Font.Name = value;
			}
		}
		 
		/// <summary>
		/// Gets or sets the font size of the artmark text.
		/// </summary>
		public float FontSize
		{
			get
			{
				return buttonData.Font.Size;
			}
			set
			{
				buttonData.Font.Size = value;
			}
		}

		/// <summary>
		/// Gets or sets the font style of the artmark text.
		/// </summary>
        [Obsolete("Use FontStyleART property instead.")]
		public FontStyle FontStyle
		{
			get
			{
				return (FontStyle) buttonData.Font.Style;
			}
			set
			{
				buttonData.Font.Style = (int) value;
			}
		}
        
		/// <summary>
		/// Gets or sets the font style of the artmark text.
		/// </summary>
		public ImGearARTFontStyles FontStyleART
		{
			get
			{
				return (ImGearARTFontStyles) buttonData.Font.Style;
			}
			set
			{
				buttonData.Font.Style = (int) value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether to disable the points-per-millimeter
		/// conversion factor for this font.
		/// </summary>
		public bool FontDisablePPM
		{
			get
			{
				return buttonData.Font.DisablePPM;
			}
			set
			{
				buttonData.Font.DisablePPM = value;
			}
		}

		/// <summary>
		/// Gets or sets the opacity of the artmark as a value between 0 (completely 
		/// transparent) and 255 (completely opaque inclusive).
		/// </summary>
		public int Opacity
		{
			get
			{
				return buttonData.Opacity;
			}
			set
			{
				buttonData.Opacity = value;
			}
		}

		#region Private Members

        /// <summary>
        /// Initialized here so the record and public constructors can fill fields straight away;
        /// the XML constructor replaces it with the given data.
        /// </summary>
        private XML.ImGearARTButtonXML buttonData = ArtXmlConverter.CreateButtonXml();

        internal ImGearARTButton(ImageGear.ART.XML.ImGearARTButtonXML data)
            : base(ImGearARTMarkType.BUTTON)
		{
            buttonData = data;
		}
		
        internal override void WriteRecord(MarkRecord f)
		{
			f.Bounds = ArtXmlConverter.RectangleFromXml(buttonData.Bounds);
			f.color1 = new ImGearRGBQuad(FillColor);
			f.color2 = new ImGearRGBQuad(TextColor);
			// The record keeps only a highlight flag, not an opacity level, so any opacity below
			// 255 is saved as the same flag.
			if (Opacity < 255)
			{
				f.l = 1;
			}
			// Font fields go through the logical-font conversion so the record and XML forms share
			// one font description.
			ArtXmlConverter.FontXmlToLogFont(buttonData.Font, f);
			TextPayload textData = new TextPayload();
			textData.hg = Text;
			// The text is stored as an attached data item under this key, which the record
			// constructor looks for when reading.
			f.a("OiAnText", (RecordBase) textData);
		}

        internal ImGearARTButton(MarkRecord mark)
            : base(ImGearARTMarkType.BUTTON)
		{
            buttonData.Bounds = ArtXmlConverter.RectXmlFromRectangle((IImGearRectangle) mark.Bounds);
			FillColor = (IImGearRGBQuad) mark.color1;
			TextColor = (IImGearRGBQuad) mark.color2;
			buttonData.Font = ArtXmlConverter.FontXmlFromLogFont(mark);
			// Reading back, any nonzero flag becomes opacity 127, so an opacity of 50 saved and
			// reloaded comes back as 127.
			if (mark.l != 0)
			{
				Opacity = 127;
			}
			// If several text payloads are attached, the last one found wins; with none, Text
			// keeps its default.
			foreach (DataItem markData in mark.ib)
			{
				if (markData.fd is TextPayload)
				{
					TextPayload textData = (TextPayload) markData.fd;
					Text = textData.hg;
				}
			}
		}

		#endregion Private Members
		
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTButton"/> using the specified values.
		/// </summary> 
		/// <param name="rect">Specifies the rectangle that makes up the artmark.</param>
		/// <param name="text">Specifies the text of the button.</param>
        public ImGearARTButton(IImGearRectangle rect, string text)
            : base(ImGearARTMarkType.BUTTON)
        {
            buttonData.Bounds = ArtXmlConverter.RectXmlFromRectangle((IImGearRectangle) rect);
            // Default look is a mid-grey fill with black text.
            buttonData.FillColor = ArtXmlConverter.RgbXmlFromBytes((byte) 127, (byte) 127, (byte) 127);
            buttonData.TextColor = ArtXmlConverter.RgbXmlFromBytes((byte) 0, (byte) 0, (byte) 0);
            buttonData.Text = text;
        }

		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTButton"/> using the specified values. 
		/// </summary>
		/// <param name="rect">Specifies the rectangle that makes up the artmark.</param>
		/// <param name="text">Specifies the text of the button.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fillColor">Specifies the fill color.</param>
		/// <param name="opacity">Specifies the opacity of the artmark. The valid range is 0 (very transparent) to 255 (fully opaque inclusive).</param>
		/// <param name="fontName">Specifies the font the text will be formatted in.</param>
		/// <param name="fontSize">Specifies the font size the text will be formatted in.</param>
		/// <param name="fontStyle">Specifies the font style the text will be formatted in.</param>
        [Obsolete("Use ImGearARTButton(IImGearRectangle, String, IImGearRGBQuad, IImGearRGBQuad, Int32, String, float, ImGearARTFontStyles) overload instead.")]
		public ImGearARTButton(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor, int opacity, string fontName, float fontSize, FontStyle fontStyle)
			: base(ImGearARTMarkType.BUTTON)
		{
            buttonData.Bounds = ArtXmlConverter.RectXmlFromRectangle((IImGearRectangle) rect);
            buttonData.Text = text;
			TextColor = textColor;
			FillColor = fillColor;
			Opacity = opacity;
			FontName = fontName;
			FontSize = fontSize;
			FontStyle = fontStyle;
		}
        
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTButton"/> using the specified values. 
		/// </summary>
		/// <param name="rect">Specifies the rectangle that makes up the artmark.</param>
		/// <param name="text">Specifies the text of the button.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fillColor">Specifies the fill color.</param>
		/// <param name="opacity">Specifies the opacity of the artmark. The valid range is 0 (very transparent) to 255 (fully opaque inclusive).</param>
		/// <param name="fontName">Specifies the font the text will be formatted in.</param>
		/// <param name="fontSize">Specifies the font size the text will be formatted in.</param>
		/// <param name="fontStyle">Specifies the font style the text will be formatted in.</param>
		public ImGearARTButton(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor, int opacity, string fontName, float fontSize, ImGearARTFontStyles fontStyle)
			: base(ImGearARTMarkType.BUTTON)
		{
            buttonData.Bounds = ArtXmlConverter.RectXmlFromRectangle((IImGearRectangle) rect);
            buttonData.Text = text;
			TextColor = textColor;
			FillColor = fillColor;
			Opacity = opacity;
			FontName = fontName;
			FontSize = fontSize;
            FontStyleART = fontStyle;
		}

		#region Internal Methods

        internal ImageGear.ART.XML.ImGearARTButtonXML GetXml()
        {
            return buttonData;
        }

        internal override object GetState()
        {
			return GetXml();
		}

        /// <summary>
        /// Values outside 0 to 255 map to 255, not to the nearest bound; a negative value therefore
        /// becomes white, not black.
        /// </summary>
        private int ClampChannel(double val)
	    {
		    // Example: a red channel of 200 scaled by 1.5 gives 300, which clamps to 255.
		    return val > 255.0 || val < 0.0 ? 255 : (int) val;
	    }

        internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            ImGearRectangle imBounds = new ImGearRectangle((IImGearRectangle) Bounds);
            System.Drawing.Rectangle r = paintInfo.Converter.ConvertMarkToDrawableRect((IImGearRectangle) imBounds);

            // The fill and the 3-D edges below use the same opacity, so a translucent button shows
            // the page through both.
            if (FillColor != null)
            {
                System.Drawing.Color col = paintInfo.GetDrawColor(buttonData.Opacity, FillColor.Red, FillColor.Green, FillColor.Blue);
            
                System.Drawing.SolidBrush solid = new System.Drawing.SolidBrush(col);
                g.FillRectangle(solid, r);
            }

            if (TextColor != null)
            {    
                System.Drawing.Color col = paintInfo.GetDrawColor(buttonData.Opacity, TextColor.Red, TextColor.Green, TextColor.Blue);
                System.Drawing.SolidBrush solid = new System.Drawing.SolidBrush(col);
                System.Drawing.Font drawableFont = paintInfo.Converter.ScaleFontToDevice(buttonData.Font);
                // The light, dark and near-black pens are derived from the fill color at 1.5x, 1/2
                // and 1/4 of each channel to give the raised-edge look.
                IImGearRGBQuad edgeColor = FillColor != null ? FillColor : TextColor;
                System.Drawing.Color lColor = paintInfo.GetDrawColor(buttonData.Opacity, ClampChannel(edgeColor.Red * 1.5), ClampChannel(edgeColor.Green * 1.5), ClampChannel(edgeColor.Blue * 1.5));
                System.Drawing.Pen penLight = new System.Drawing.Pen(lColor, 1);
                System.Drawing.Color dColor = paintInfo.GetDrawColor(buttonData.Opacity, ClampChannel(edgeColor.Red / 2), ClampChannel(edgeColor.Green / 2), ClampChannel(edgeColor.Blue / 2));
                System.Drawing.Pen penDark = new System.Drawing.Pen(dColor, 1);

                System.Drawing.Color bColor = paintInfo.GetDrawColor(buttonData.Opacity, ClampChannel(edgeColor.Red / 4), ClampChannel(edgeColor.Green / 4), ClampChannel(edgeColor.Blue / 4));
                System.Drawing.Pen penBlack = new System.Drawing.Pen(bColor, 1);


                System.Drawing.RectangleF rectangle = new System.Drawing.RectangleF(0, 0, 0, 0);
                System.Drawing.StringFormat stringFormat = new System.Drawing.StringFormat();
                stringFormat.Alignment = System.Drawing.StringAlignment.Center;
                stringFormat.LineAlignment = System.Drawing.StringAlignment.Center;
         
			    // NORMAL draws light top-left and dark bottom-right edges for a raised look;
			    // PRESSED keeps only the double black outline and shifts the text area by one
			    // pixel.
			    switch (State) 
                {
                case ImGearARTButtonState.NORMAL:
                    g.DrawRectangle(penBlack, r); 
				    g.DrawRectangle(penBlack, r.Left + 1, r.Top + 1,
                        r.Width - 2, r.Height - 2); 				

				    g.DrawLine(penLight, r.Left + 1, r.Top + 1, r.Right - 1, r.Top + 1); 
				    g.DrawLine(penLight, r.Left + 1, r.Top + 1, r.Left + 1, r.Bottom - 1); 

				    g.DrawLine(penDark, r.Left + 2, r.Bottom - 2, r.Right - 2, r.Bottom - 2); 
				    g.DrawLine(penDark, r.Right - 2, r.Top + 2, r.Right - 2, r.Bottom - 2); 
				    
                    rectangle = new System.Drawing.RectangleF(r.Left, r.Top, r.Width, r.Height);
 			    break; 
			    case ImGearARTButtonState.PRESSED: 
				    g.DrawRectangle(penBlack, r); 
				    g.DrawRectangle(penBlack, r.Left + 1, r.Top + 1,
                        r.Width - 2, r.Height - 2);
                    rectangle = new System.Drawing.RectangleF(r.Left + 1, r.Top + 1, r.Width, r.Height);
				    break;
			    }

				float width;
				float height;
                //
                // Text must be rotated instead of rotating the whole button
                //
                if(ImGearPageDisplay.IsDrawOrientationVertical(paintInfo.Converter.FinalOrientation))
                {
                    width = rectangle.Height;
                    height = rectangle.Width;
                }
                else
                {
                    width = rectangle.Width;
                    height = rectangle.Height;
                }

                paintInfo.GetDrawColor(TextColor.Red, TextColor.Green, TextColor.Blue);
                // A zero width or height here leaves nothing to draw the text into, so very small
                // buttons skip the text.
                if ((int)width < 1 || (int)height < 1)
                    return;
                System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap((int)width, (int)height, g);                
                System.Drawing.Graphics bitmapGraphics = System.Drawing.Graphics.FromImage(bitmap);
                System.Drawing.RectangleF rect = new System.Drawing.RectangleF();
                // The pressed state insets the text by two pixels so it appears pushed down.
                if(State == ImGearARTButtonState.PRESSED)
                    rect = new System.Drawing.RectangleF(2, 2,  width - 2, height - 2);
                else
                    rect = new System.Drawing.RectangleF(0, 0, width, height);
                bitmapGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
				bitmapGraphics.DrawString(Text, drawableFont, solid, rect, stringFormat);
                System.Drawing.RotateFlipType rfType = ImGearPageDisplay.ConvertOrientationToRotateFlipType(paintInfo.Converter.FinalOrientation);
                // Only the text bitmap is rotated; the button frame was already drawn in device
                // coordinates.
                bitmap.RotateFlip(rfType); 

				// Prepare transparent bitmap
				ImageAttributes imageAttributes = new ImageAttributes();
				ColorMatrix cm = new ColorMatrix();
				cm.Matrix00 = cm.Matrix11 = cm.Matrix22 = 1.0f; 
				// Opacity is applied through the alpha row of the color matrix; for example, 127
				// gives about 0.5.
				cm.Matrix33 = (float) Opacity / 255.0f; 
				cm.Matrix44 = 1.0f; 
				imageAttributes.SetColorMatrix(cm, ColorMatrixFlag.Default, ColorAdjustType.Bitmap); 
				g.DrawImage(bitmap, r, 
					0f, 0f, rectangle.Width, rectangle.Height,
					GraphicsUnit.Pixel, 
					imageAttributes);
                
                // The bitmap and its graphics are disposed here; the brushes, pens, font and
                // string format are not.
                bitmapGraphics.Dispose();
                bitmap.Dispose();
            }
        }

		#endregion Internal Methods

        internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint ptClient, DrawContext paintInfo, bool pinOnly)
        {
            // NOTE: that we have point in device coords.

            ImGearPoint ptMark = paintInfo.Converter.ConvertDrawableToMarkPoint(ptClient);

            if (Bounds.Contains(ptMark))
                return ImGearARTMarkHitTest.ONMARK;
            
            return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void ApplyMarkType(ImGearARTMarkType Markt)
        {
            buttonData.Mark.Type = (int) Markt;
        }
		
        /// <summary>
        /// Move the artmark by the specified offsets.
        /// </summary>
		/// <param name="offsetX">the X offset in mark coordinates.</param>
		/// <param name="offsetY">the Y offset in mark coordinates.</param>
		public override void  Move(int offsetX, int offsetY)
		{
			X = X + offsetX;
			Y = Y + offsetY;
		}

        #region Internal Methods


        internal override void BeginUpdate()
        {
            // Saves user data into the XML mark as a string before an update.
            if (null != buttonData && null != buttonData.Mark)
                buttonData.Mark.UserData = UserDataToString();
        }

        internal override void EndUpdate()
        {
			// Cleared first so the in-memory user data is rebuilt only from the XML string, and
			// stays empty when that string is missing or empty.
			userDataValue = null;
			// Load user data to XML structure
            if (null != buttonData && null != buttonData.Mark && null != buttonData.Mark.UserData && buttonData.Mark.UserData.Length > 0)
            {
                StringToUserData(buttonData.Mark.UserData);
            }
        }

        #endregion
    }
}
