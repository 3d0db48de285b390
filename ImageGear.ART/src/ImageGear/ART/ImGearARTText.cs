using System;
using System.Windows.Forms;
using System.Drawing;
using ImageGear.Display;
using ImageGear.Core;
using ArtRendering;

namespace ImageGear.ART
{
	/// <summary>
	/// Represents an text-based markup on the page.
	/// </summary>
	public class ImGearARTText : ImGearARTMark, IImGearARTText
	{
        #region Internal Source

        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ImGearARTSelectionType.RECTANGLE;
            }
        }

        internal override object SelectionData
        {
            get
            {
                return this.Bounds;
            }
        }

		private ImageGear.ART.XML.ImGearARTTextXML m_ART_XML = ArtXmlConverter.CreateTextXml();

		internal ImGearARTText(ImageGear.ART.XML.ImGearARTTextXML artXML)
			: base(ImGearARTMarkType.TEXT)
		{
			m_ART_XML = artXML;

			if (this.TextType == ImGearARTTextType.FILE_NAME)
			{
				LoadFileText();
			}
		}

        internal override void WriteRecord(MarkRecord artMark)
        {
            artMark.Bounds = ArtXmlConverter.RectangleFromXml(m_ART_XML.Bounds);
            artMark.color1 = new ImageGear.Core.ImGearRGBQuad(this.TextColor);
            if (this.Border != null)
            {
                artMark.penThickness = this.Border.Width;
                artMark.penStyle = (int)this.Border.Style;
            }
            if (this.Pin != null && this.Pin.Color != null)
                artMark.color2 = new ImageGear.Core.ImGearRGBQuad(this.Pin.Color);
            else if (this.FillColor != null)
            {
                artMark.color1 = new ImageGear.Core.ImGearRGBQuad(this.FillColor);
                artMark.color2 = new ImageGear.Core.ImGearRGBQuad(this.TextColor);
            }
            if (this.Opacity < 255)
            {
                artMark.lockAspectRatio = 1;
            }
            ArtXmlConverter.FontXmlToLogFont(m_ART_XML.Font, artMark);
            TextPayload textData = new TextPayload();
            textData.oiAnTextString = this.Text;
            artMark.AddAppData("OiAnText", textData);
            if (m_ART_XML.Callout != null)
            {
                if (this.Callout.Line != null)
                {
                    artMark.penThickness = this.Callout.Line.Width;
                }
                CalloutPayload calloutData = new CalloutPayload(1);
                calloutData.oiAnoDatArray[0].X = m_ART_XML.Callout.X;
                calloutData.oiAnoDatArray[0].Y = m_ART_XML.Callout.Y;
                artMark.AddAppData("OiAnoDat", calloutData);
            }
        }

        internal ImGearARTText(MarkRecord artMark)
            : base(ImGearARTMarkType.TEXT)
        {
            m_ART_XML.Bounds = ArtXmlConverter.RectXmlFromRectangle(artMark.Bounds);

            TextPayload textData;
            CalloutPayload calloutData;

            ImGearARTMarkType markType = (ImGearARTMarkType)artMark.Type;
            switch (markType)
            {
                case ImGearARTMarkType.TYPED_TEXT:
                    this.TextColor = artMark.color1;
                    break;
                case ImGearARTMarkType.TEXT_FROM_FILE:
                    this.TextColor = artMark.color1;
                    break;
                case ImGearARTMarkType.TEXT_STAMP:
                    this.TextColor = artMark.color1;
                    break;
                case ImGearARTMarkType.ATTACH_A_NOTE:
                    this.FillColor = artMark.color1;
                    this.TextColor = artMark.color2;
                    m_ART_XML.Border = ArtXmlConverter.LineXmlFromStyle(
                        artMark.penThickness,
                        artMark.penStyle,
                        new ImGearRGBQuad(0, 0, 0));
                    this.BorderShading = true;
                    m_ART_XML.Bounds.Width -= m_ART_XML.Border.Width;
                    m_ART_XML.Bounds.Height -= m_ART_XML.Border.Width;
                    break;
                case ImGearARTMarkType.PIN_UP_TEXT:
                    this.TextColor = artMark.color1;
                    m_ART_XML.Pin = ArtXmlConverter.PinXmlFromAlignment(
                        0,
                        artMark.color2);
                    break;
                case ImGearARTMarkType.CALLOUT:
                    this.TextColor = artMark.color1;
                    break;
            }

            m_ART_XML.Font = ArtXmlConverter.FontXmlFromLogFont(artMark);

            if (artMark.lockAspectRatio != 0)
                this.Opacity = 127;

            foreach (DataItem ext in artMark.appDataList)
            {
                if (ext.baseAppData is TextPayload)
                {
                    textData = (TextPayload)ext.baseAppData;
                    this.Text = textData.oiAnTextString;
                }

                if (ext.baseAppData is CalloutPayload)
                {
                    calloutData = (CalloutPayload)ext.baseAppData;
                    if (calloutData != null)
                    {
                        m_ART_XML.Callout = ArtXmlConverter.CalloutXmlWithLine(0,
                            calloutData.oiAnoDatArray[0].X,
                            calloutData.oiAnoDatArray[0].Y,
                            new ImGearARTBorder(artMark.color1, artMark.penThickness, (ImGearARTPenStyle)artMark.penStyle));
                    }
                }
            }

            if (this.TextType == ImGearARTTextType.FILE_NAME)
            {
                LoadFileText();
            }
        }

        internal ImageGear.ART.XML.ImGearARTTextXML GetXmlData()
        {
            return m_ART_XML;
        }

        internal override object GetState()
        {
            return this.GetXmlData();
        }

		#region File IO

		private string m_Text_FromFile;

		private void LoadFileText()
		{
			try
			{
				if (System.IO.File.Exists(this.Text))
				{
					using (System.IO.FileStream fileStream = System.IO.File.OpenRead(this.Text))
					{
						byte [] bytes = new byte[fileStream.Length];
						System.Text.UTF8Encoding utf8StringEncoding = new System.Text.UTF8Encoding(true);
						fileStream.Read(bytes, 0, bytes.Length);
						m_Text_FromFile = utf8StringEncoding.GetString(bytes);
					}
				}
				else
				{
					m_Text_FromFile = this.Text;
				}
			}
			catch (System.Exception)
			{
				m_Text_FromFile = this.Text;
			}
		}


		#endregion

		#region drawing methods

		internal override void DrawMark(DrawContext drawing, Graphics graphics)
		{
			// getting bounds
			ImGearRectangle rectangle = new ImGearRectangle(this.Bounds);

			// convert from mark coords to drawable coords
			Rectangle bounds = drawing.Converter.ConvertMarkToDrawableRect(
				rectangle);

			// fill out the rect
			SolidBrush brush = null;
			if (this.FillColor != null)
			{
				Color fillColor = drawing.GetDrawColor(
					m_ART_XML.Opacity, 
					(int)this.FillColor.Red, 
					(int)this.FillColor.Green, 
					(int)this.FillColor.Blue);

				brush = new SolidBrush(fillColor);
				graphics.FillRectangle(brush, bounds);
			}

			// draw the border
			Color borderColor = Color.Transparent;
			Pen pen = null;
			if (this.Border != null && this.Border.Color != null)
			{
				borderColor = drawing.GetDrawColor(
					m_ART_XML.Opacity, 
					(int)this.Border.Color.Red, 
					(int)this.Border.Color.Green, 
					(int)this.Border.Color.Blue);

				// convert it to pixels
				float penWidth = drawing.Converter.ConvertMarkToDrawableValue(this.Border.Width);
				pen = new Pen(borderColor, penWidth);

				// if the shading is on, then
				// we create the shading under the border line
				if (this.BorderShading)
				{
					PointF [] shape = new PointF[3];
					shape[0].X = bounds.X + penWidth * 2;
					shape[0].Y = bounds.Y + bounds.Height + penWidth;

					shape[1].X = bounds.X + bounds.Width + penWidth;
					shape[1].Y = bounds.Y + bounds.Height + penWidth;

					shape[2].X = bounds.X + bounds.Width + penWidth;
					shape[2].Y = bounds.Y + penWidth * 2;

					graphics.DrawLines(pen, shape);
				}

				// set pen parameter from border.
				ImGearARTBorder.ApplyPenStyle(pen, this.Border.Style);
			}

			// converting alignment
			// for text.
			StringFormat format = StringFormat.GenericTypographic;

			// horizontal
			StringAlignment xAlignment = StringAlignment.Near;
			if (this.AlignmentH == ImGearAlignmentHModes.CENTER)
				xAlignment = StringAlignment.Center;
			if (this.AlignmentH == ImGearAlignmentHModes.RIGHT)
				xAlignment = StringAlignment.Far;

			// verticle
			StringAlignment yAlignment = StringAlignment.Near;
			if (this.AlignmentV == ImGearAlignmentVModes.CENTER)
				yAlignment = StringAlignment.Center;
			if (this.AlignmentV == ImGearAlignmentVModes.BOTTOM)
				yAlignment = StringAlignment.Far;

			format.Alignment = xAlignment;
			format.LineAlignment = yAlignment;

			// final orientation
            ImGearOrientation orientationFinal = ImGearOrientation.CombineModes(drawing.Converter.FinalOrientation, 
                this.Orientation);

			// area of the text
			RectangleF roundRect = new RectangleF(bounds.Left, bounds.Top, bounds.Width, bounds.Height);
			Color textBoxColor = Color.Transparent;

			// Pin Up!
			if (this.Pin != null)
			{
				ImGearARTPinAlignment pinAlignment = this.Pin.Alignment;
				switch (pinAlignment)
				{
						// text is written to bottom right of pin up
					case ImGearARTPinAlignment.LEFT_TOP :
						format.Alignment = StringAlignment.Near;
						format.LineAlignment = StringAlignment.Near;
						break;

						// text is written to top right of pin up
					case ImGearARTPinAlignment.LEFT_BOTTOM :
						format.Alignment = StringAlignment.Near;
						format.LineAlignment = StringAlignment.Far;
						break;

						// text is written to bottom left of pin up
					case ImGearARTPinAlignment.RIGHT_TOP :
						format.Alignment = StringAlignment.Far;
						format.LineAlignment = StringAlignment.Near;
						break;

						// text is written to top left of pin up
					case ImGearARTPinAlignment.RIGHT_BOTTON :
						format.Alignment = StringAlignment.Far;
						format.LineAlignment = StringAlignment.Far;
						break;
				}

				#region draw pin up background

				if (this.Pin.Color != null)
				{
					// get the pin up image
					System.Reflection.Assembly thisExe;
					thisExe = System.Reflection.Assembly.GetExecutingAssembly();

					System.IO.Stream file = thisExe.GetManifestResourceStream("ImageGear.ART.pinup.bmp");
					System.Drawing.Image pinup = Image.FromStream(file);

					// convert white color to pin up color
					System.Drawing.Imaging.ImageAttributes imageAttributes = 
						new System.Drawing.Imaging.ImageAttributes();
			
					System.Drawing.Imaging.ColorMap[] remapTable = 
						new System.Drawing.Imaging.ColorMap[2];
					remapTable[0] = new System.Drawing.Imaging.ColorMap();
					remapTable[0].OldColor = Color.Red;
					remapTable[0].NewColor = Color.Transparent;
					remapTable[1] = new System.Drawing.Imaging.ColorMap();
					remapTable[1].OldColor = Color.White;
					remapTable[1].NewColor = Color.FromArgb(
						this.Pin.Color.Red,
						this.Pin.Color.Green,
						this.Pin.Color.Blue);
					imageAttributes.SetRemapTable(remapTable, 
						System.Drawing.Imaging.ColorAdjustType.Bitmap);

					// calculate its boundary
					Rectangle pinupBounds = new Rectangle();

					switch (this.Pin.Alignment)
					{
						case ImGearARTPinAlignment.LEFT_TOP :
							pinupBounds = new Rectangle(bounds.X, bounds.Y, pinup.Width, pinup.Height);
							roundRect = new RectangleF(bounds.X + pinup.Width,
								bounds.Y,
								bounds.Width - pinup.Width,
								bounds.Height);
							break;
						case ImGearARTPinAlignment.LEFT_BOTTOM :
							pinupBounds = new Rectangle(bounds.X, 
								bounds.Y + bounds.Height - pinup.Height,
								pinup.Width, pinup.Height);
							roundRect = new RectangleF(bounds.X + pinup.Width,
								bounds.Y,
								bounds.Width - pinup.Width,
								bounds.Height);
							break;
						case ImGearARTPinAlignment.RIGHT_TOP :
							pinupBounds = new Rectangle(bounds.X + bounds.Width - pinup.Width, 
								bounds.Y, 
								pinup.Width, pinup.Height);
							roundRect = new RectangleF(bounds.X,
								bounds.Y,
								bounds.Width - pinup.Width,
								bounds.Height);
							break;
						case ImGearARTPinAlignment.RIGHT_BOTTON :
							pinupBounds = new Rectangle(bounds.X + bounds.Width - pinup.Width, 
								bounds.Y + bounds.Height - pinup.Height,
								pinup.Width, pinup.Height);
							roundRect = new RectangleF(bounds.X,
								bounds.Y,
								bounds.Width - pinup.Width,
								bounds.Height);
							break;
					}
					
					// draw it
					graphics.DrawImage(pinup, 
						pinupBounds, 
						0, 0, 
						pinup.Width, pinup.Height, 
						System.Drawing.GraphicsUnit.Pixel, 
						imageAttributes);
					imageAttributes.Dispose();
					pinup.Dispose();
					file.Dispose();
				}

				#endregion
			}

			if (this.TextColor != null)
			{
				// text particulars
				string text = null;

				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					text = m_Text_FromFile;
				}
				else
				{
					text = this.Text;
				}
							
				// maximum text length = 65535 chars
				int nMaxLength = 65535;
				if (text.Length > nMaxLength)
				{
					text = text.Remove(nMaxLength, text.Length - nMaxLength);
				}

				SolidBrush textBoxBrush = null;
				textBoxColor = drawing.GetDrawColor(
					(int)this.TextColor.Red, 
					(int)this.TextColor.Green, 
					(int)this.TextColor.Blue);
				textBoxBrush = new SolidBrush(textBoxColor);

				Font font = drawing.Converter.ScaleFontToDevice(m_ART_XML.Font, PageCoordinateConverter.ScreenDpi);

				// the text is drawn only if the font could be scaled
				if (font != null)
				{
					// create the bitmap used to draw the string;
					// its width and height depend on the final orientation
					float fbitmapHeight;
					float fbitmapWidth;
					if (ImGearPageDisplay.IsDrawOrientationVertical(orientationFinal.Value))
					{
						fbitmapHeight = roundRect.Height;
						fbitmapWidth = roundRect.Width;
					}
					else
					{
						fbitmapHeight = roundRect.Width;
						fbitmapWidth = roundRect.Height;
					}

					RectangleF bitmapRect = new RectangleF(0, 0, fbitmapHeight, fbitmapWidth);

					Bitmap bitmapString = null;

					try
					{
						bitmapString = new Bitmap((int)bitmapRect.Width, (int)bitmapRect.Height, graphics);
					}
					catch (ArgumentException)
					{
						// Fail to create bitmap i.e. text is too big
						return;
					}

					// create the graphics for the bitmap
					// and turn on anti-aliasing for the text
					Graphics graphicsString = Graphics.FromImage(bitmapString);
					graphicsString.PageUnit = GraphicsUnit.Pixel;
					graphicsString.TextRenderingHint = 
						System.Drawing.Text.TextRenderingHint.AntiAlias;

                    SizeF extent = graphicsString.MeasureString(text, font, 
						(int)bitmapRect.Width, format);

					// draw the string
					graphicsString.DrawString(
						text,
						font,
						textBoxBrush,
						new RectangleF(bitmapRect.Left, bitmapRect.Top, bitmapRect.Width, Math.Max(bitmapRect.Height, extent.Height + 1)),
						format
						);

					// rotate it to the required orientation
                    RotateFlipType type = ImGearPageDisplay.ConvertOrientationToRotateFlipType(orientationFinal.Value);
					bitmapString.RotateFlip(type);

					// trasparency
					System.Drawing.Imaging.ImageAttributes attr = 
						new System.Drawing.Imaging.ImageAttributes();

					// the color matrix
					System.Drawing.Imaging.ColorMatrix m = 
						new System.Drawing.Imaging.ColorMatrix();

					// red, green, blue, alpa transparency
					m.Matrix00 = m.Matrix11 = m.Matrix22 = 1.0f;
					m.Matrix33 = (float) this.TextOpacity / 255.0F;
					m.Matrix44 = 1.0f;

					// set the color matrix
					attr.SetColorMatrix(m, 
						System.Drawing.Imaging.ColorMatrixFlag.Default, 
						System.Drawing.Imaging.ColorAdjustType.Bitmap);

					// draw the image
					graphics.DrawImage(bitmapString, // image to be drawn 
						Rectangle.Round(roundRect), // where it is to be drawn
						0, // source rectangle
						0,
						roundRect.Width,
						roundRect.Height,
						System.Drawing.GraphicsUnit.Pixel, // units for source rectangle
						attr);

					// clear the graphics for bitmap
					graphicsString.Dispose();

					// clear the bitmap
					bitmapString.Dispose();
				}
			}

			// Callout!
			object objectCallout = null;
			if (this.Callout != null)
			{
				// draw the line
				Pen calloutPen = null;
				if (this.Callout.Line != null)
				{
					// convert it to pixels
					float penThickness = drawing.Converter.ConvertMarkToDrawableValue(
						this.Callout.Line.Width);

					// color
					Color penColor = Color.Transparent;
					if (this.Callout.Line.Color != null)
					{
						penColor = drawing.GetDrawColor(
							m_ART_XML.Opacity, 
							(int)this.Callout.Line.Color.Red, 
							(int)this.Callout.Line.Color.Green, 
							(int)this.Callout.Line.Color.Blue);
					}
					else
					{
						// use the border color
						penColor = borderColor;
					}

					// only create if it is not transparent
					if (penColor != Color.Transparent)
					{
						calloutPen = new Pen(penColor, penThickness);
						ImGearARTBorder.ApplyPenStyle(calloutPen, this.Callout.Line.Style);
					}
				}

				// use pen from text border if there is no
				// callout pen
				if (calloutPen == null && pen != null)
				{
					calloutPen = pen;
				}

				ImGearPoint pointCallout = ArtXmlConverter.CreatePoint(this.X + this.Callout.X, this.Y + this.Callout.Y);
				Point drawablePointCallout = drawing.Converter.ConvertMarkToDrawablePoint(
					pointCallout);

				objectCallout = this.Callout.DrawCallout(
					graphics, 
					calloutPen, 
					brush, 
					bounds,
					drawablePointCallout);
			}

			// not draw the border if callout line is drawn
			if (pen != null)
			{
				if (objectCallout == null || 
					objectCallout is Rectangle)
				{
					// draw the border
					// outer rect is based on the pentstyle/width
					graphics.DrawRectangle(pen, bounds);
				}
				else if (objectCallout is Point[])
				{
					graphics.DrawLines(pen, (Point[])objectCallout);
				}
			}
		}

		internal override void DrawSelectionHandles(
            DrawContext drawing, Graphics graphics)
		{
			base.DrawSelectionHandles(drawing, graphics);

			// draw the Callout if visible
			if (this.Callout != null)
			{
				// convert to point
				ImGearPoint point = ArtXmlConverter.CreatePoint(X + this.Callout.X, Y + this.Callout.Y);

				// selection brush and pen
				System.Drawing.Brush brush = new System.Drawing.SolidBrush(SelBrushColor);
				System.Drawing.Pen pen = new System.Drawing.Pen(SelPenColor, 1f);

				// convert to the pixel position
				Point drawablePointCallout = drawing.Converter.ConvertMarkToDrawablePoint(
					point);

				// fill the callout handle
				graphics.FillRectangle(brush, drawablePointCallout.X -
					2,
					drawablePointCallout.Y -
					2,
					4,
					4);

				// draw the callout handle
				graphics.DrawRectangle(pen, drawablePointCallout.X -
					2,
					drawablePointCallout.Y -
					2,
					4,
					4);
			}
		}

		internal override void PaintSelectionLayer(
			IMarkRenderer drawer, 
			MarkBase artGraphics,
			CoordinateMapper renderContext)
		{
			if (drawer != null)
			{
				// call drawer onDraw simple mark
				drawer.Draw(
					this,
					artGraphics,
					renderContext);
			}
		}

		#endregion

		#region Hittest

		internal override ImGearARTMarkHitTest HitTestDevicePoint(
			ImGearDoublePoint artPoint, 
			MarkBase artGraphics,
			CoordinateMapper renderContext)
		{
			// let the drawer do the hit test
			IMarkRenderer drawer = ImGearARTPage.m_markRenderer;
			if (drawer != null)
			{
				return drawer.HitTest(
					this, 
					artPoint, 
					artGraphics, 
					renderContext);
			}

			return ImGearARTMarkHitTest.OUTSIDE;
		}

		internal override void ApplyMarkType(ImGearARTMarkType type)
		{
			this.m_ART_XML.Mark.Type = (int)type;
		}

        internal override void BeginUpdate()
        {
            if (m_ART_XML != null && m_ART_XML.Mark != null)
            {
                m_ART_XML.Mark.UserData = UserDataToString();
            }
        }

        internal override void EndUpdate()
        {
            // Clear old own member variables. 
            userDataValue = null;

            if (m_ART_XML != null
                && m_ART_XML.Mark != null
                && m_ART_XML.Mark.UserData != null
                && m_ART_XML.Mark.UserData.Length > 0)
            {
                StringToUserData(m_ART_XML.Mark.UserData);
            }
        }

		#endregion

		#endregion

		#region public methods

		/// <summary>
		/// Move the X and Y of the rectangle to the offset specified.
		/// </summary>
		public override void Move(int offsetX, int offsetY)
		{
			m_ART_XML.Bounds.X += offsetX;
			m_ART_XML.Bounds.Y += offsetY;
		}

		/// <summary>
		/// Start editing the text on the page.
		/// </summary>
		public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
		{
			bool result = true;

			try
			{
				IMarkConverter renderContext 
					= new PageCoordinateConverter(
					pageView,
					pageDisplay,
					(ImageGear.ART.ImGearARTPage)pageDisplay.ARTPage,
					((UserControl)pageView).CreateGraphics(),
					0,
					0);

				Rectangle bounds = renderContext.ConvertMarkToDrawableRect(this.Bounds);

				// create a new textbox
				// and add it to the pageview
				m_EditBox = new TextBox();
				m_EditBox.Multiline = true;
				m_EditBox.BorderStyle = BorderStyle.FixedSingle;

				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					m_EditBox.Text = m_Text_FromFile;
				}
				else
				{
					m_EditBox.Text = this.Text;
				}

				// set its color
				m_EditBox.ForeColor = Color.FromArgb(
					(int)this.TextColor.Red,
					(int)this.TextColor.Green,
					(int)this.TextColor.Blue);
				if (this.FillColor != null)
				{
					m_EditBox.BackColor = Color.FromArgb(
						(int)this.FillColor.Red,
						(int)this.FillColor.Green,
						(int)this.FillColor.Blue);
				}
				else
				{
					// default to white
					m_EditBox.BackColor = Color.White;
				}

				m_EditBox.Font = renderContext.ScaleFontToDevice(m_ART_XML.Font);

				// set the bounds
				m_EditBox.Bounds = bounds;
				((UserControl)pageView).Controls.Add(m_EditBox);
				((UserControl)pageView).Update();
				m_EditBox.Focus();
			}
			catch (Exception)
			{
				result = false;
				EndEdit(pageView);
			}

			return result;
		}

		/// <summary>
		/// End editing.
		/// </summary>
        public void EndEdit(IImGearScrollableView pageView)
		{
			if (m_EditBox != null)
			{
				// set back the text
				// on the result

				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					m_Text_FromFile = this.m_EditBox.Text;
				}
				else
				{
					this.Text = m_EditBox.Text;
				}
			}

			// remove the edit box
			((UserControl)pageView).Controls.Remove(m_EditBox);
			((UserControl)pageView).Update();

			m_EditBox = null;
		}

		#endregion

		#region private fields

		/// <summary>
		/// Edit box
		/// </summary>
		private TextBox m_EditBox;
       
		#endregion

		#region public properties
		/// <summary>
		/// Returns the x value.
		/// </summary>
		public int X
		{
			get
			{
				return m_ART_XML.Bounds.X;
			}
			set
			{
				m_ART_XML.Bounds.X = value;
			}
		}

		/// <summary>
		/// Returns the y value.
		/// </summary>
		public int Y
		{
			get
			{
				return m_ART_XML.Bounds.Y;
			}
			set
			{
				m_ART_XML.Bounds.Y = value;
			}
		}

		/// <summary>
		/// Returns the width of the mark.
		/// </summary>
		public int Width
		{
			get
			{
				return m_ART_XML.Bounds.Width;
			}
			set
			{
				m_ART_XML.Bounds.Width = value;
			}
		}

		/// <summary>
		/// Returns the height of the mark.
		/// </summary>
		public int Height
		{
			get
			{
				return m_ART_XML.Bounds.Height;
			}
			set
			{
				m_ART_XML.Bounds.Height = value;
			}
		}

		/// <summary>
		/// [ART_Object::visible]
		/// Determine visibility of element
		/// </summary>
		public override bool Visible
		{
			get { return m_ART_XML.Mark.Visible; }
			set { m_ART_XML.Mark.Visible = value;}
		}

		/// <summary>
		/// [ART_Object::Type] 
		/// enumerates different annotation types
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get { return (ImGearARTMarkType)m_ART_XML.Mark.Type; }
		}

		/// <summary>
		/// Returns the orientation of the text
		/// </summary>
		public ImGearOrientationModes Orientation
		{
			get
			{
				return (ImGearOrientationModes)m_ART_XML.Orientation;
			}
			set
			{
				m_ART_XML.Orientation = (int)value;
			}
		}

		/// <summary>
		/// Returns the horizontal alignment of the text.
		/// </summary>
		public ImGearAlignmentHModes AlignmentH
		{
			get
			{
				return (ImGearAlignmentHModes)(m_ART_XML.Alignment &
					240);
			}
			set
			{
				m_ART_XML.Alignment = (int)this.AlignmentV | (int)value;
			}
		}

		/// <summary>
		/// Returns the vertical alignment of the text.
		/// </summary>
		public ImGearAlignmentVModes AlignmentV
		{
			get
			{
				return (ImGearAlignmentVModes)(m_ART_XML.Alignment &
					15);
			}
			set
			{
				m_ART_XML.Alignment = (int)this.AlignmentH | (int)value;
			}
		}

		/// <summary>
		/// Returns the text.
		/// </summary>
		public string Text
		{
			get
			{
				return m_ART_XML.Text;
			}
			set
			{
				m_ART_XML.Text = value;
				
				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					LoadFileText();
				}
			}
		}

		/// <summary>
		/// Returns the actual text displayed on the page.
		/// </summary>
		/// <remarks>
		/// If ImGearARTText.TextType property is set to ImGearARTTextType.FILE_NAME, 
		/// the contents from file is returned; otherwise it returns ImGearARTText.Text.</remarks>
		public string ActualText
		{
			get
			{
				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					return m_Text_FromFile;
				}

				return this.Text;
			}
			set
			{
				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					m_Text_FromFile = value;
				}
				else
				{
					this.Text = value;
				}
			}
		}

		/// <summary>
		/// Returns the typed text.
		/// </summary>
		public ImGearARTTextType TextType
		{
			get
			{
				return (ImGearARTTextType)m_ART_XML.TextType;
			}
			set
			{
				m_ART_XML.TextType = (int)value; 

				if (this.TextType == ImGearARTTextType.FILE_NAME)
				{
					LoadFileText();
				}
			}
		}

		/// <summary>
		/// Returns the color of the text.
		/// </summary>
		public IImGearRGBQuad TextColor 
		{ 
			get
			{
				return ArtXmlConverter.RgbFromXml(
					m_ART_XML.TextColor);
			}
			set
			{
				m_ART_XML.TextColor = 
					ArtXmlConverter.RgbXmlFromQuad(
					value);
			}
		}

		/// <summary>
		/// Returns the boundaries of the ImGearARTText.
		/// </summary>
		public override ImGearRectangle Bounds 
        { 
			get
			{
				return ArtXmlConverter.RectangleFromXml(
					m_ART_XML.Bounds);
			}
		}

		/// <summary>
		/// Returns the hit test boundaries of the ImGearARTText.
		/// </summary>
		public override ImGearRectangle HitTestBounds
		{ 
			get
			{
				ImGearRectangle bounds = this.Bounds;

				// boundary changes if callout is present
				if (this.Callout != null)
				{
					// update the left/top
					bounds.Left = Math.Min(bounds.Left, bounds.Left + this.Callout.X);
					bounds.Top = Math.Min(bounds.Top, bounds.Top + this.Callout.Y);

					// update the right/bottom
					bounds.Right = Math.Max(bounds.Right, bounds.Left + this.Callout.X);
					bounds.Bottom = Math.Max(bounds.Bottom, bounds.Top + this.Callout.Y);
				}

				return bounds;
			}
		}

		/// <summary>
		/// Returns the color of the fill.
		/// </summary>
		public IImGearRGBQuad FillColor 
		{
			get
			{
				return ArtXmlConverter.RgbFromXml(
					m_ART_XML.FillColor);
			}
			set
			{
				m_ART_XML.FillColor = 
					ArtXmlConverter.RgbXmlFromQuad(
					value);
			}
		}

		/// <summary>
		/// Returns the border settings.
		/// </summary>
		public ImGearARTBorder Border 
		{ 
			get
			{
				return ArtXmlConverter.BorderFromXml(
					m_ART_XML.Border);
			}
			set
			{
				if (value != null)
				{
					m_ART_XML.Border = value.xmlLine;
				}
				else
				{
					m_ART_XML.Border = null;
				}
			}
		}

		/// <summary>
		/// Returns the pin settings.
		/// </summary>
		public ImGearARTPin Pin
		{
			get
			{
				return ArtXmlConverter.PinFromXml(m_ART_XML.Pin);
			}
			set
			{
				if (value != null)
				{
					m_ART_XML.Pin = value.XmlData;	
				}
				else
				{
					m_ART_XML.Pin = null;
				}
			}
		}

		/// <summary>
		/// Returns the callout settings.
		/// </summary>
		public ImGearARTCallout Callout
		{
			get
			{
				return ArtXmlConverter.CalloutFromXml(
					m_ART_XML.Callout);
			}
			set
			{
				if (value != null)
				{
					m_ART_XML.Callout = value.XmlData;
				}
				else
				{
					m_ART_XML.Callout = null;
				}
			}
		}

		/// <summary>
		/// Transparency to whole mark
		/// </summary>
		public int Opacity
		{
			get
			{
				return m_ART_XML.Opacity;
			}
			set
			{
				m_ART_XML.Opacity = value;
			}
		}

		/// <summary>
		/// Transparency to text only
		/// </summary>
		public int TextOpacity
		{
			get
			{
				if (m_ART_XML.TextOpacity >= 0)
				{
					return m_ART_XML.TextOpacity;
				}
				else
				{
					return this.Opacity;
				}
			}
			set
			{
				m_ART_XML.TextOpacity = value;
			}
		}

		/// <summary>
		/// Determines if the border is under shading.
		/// </summary>
		/// <remarks>default is off.</remarks>
		public bool BorderShading
		{
			get
			{
				return m_ART_XML.BorderShading != 0;
			}
			set
			{
				m_ART_XML.BorderShading = (byte) (value? 1 : 0);
			}
		}

		/// <summary>
		/// Returns the font name.
		/// </summary>
		public string FontName 
        { 
			get
			{
				return m_ART_XML.Font.Name;
			}
			set
			{
				m_ART_XML.Font.Name = value;
			}
		}

		/// <summary>
		/// Get and set method properties of font size 
		/// on the ImGearARTText.
		/// </summary>
		public float FontSize 
        {
			get
			{
				return m_ART_XML.Font.Size;
			}
			set
			{
				m_ART_XML.Font.Size = value;
			}
		}

		/// <summary>
		/// Returns the font style.
		/// </summary>
		[Obsolete("Use FontStyleART property instead.")]
		public System.Drawing.FontStyle FontStyle 
		{ 
			get
			{
				return (System.Drawing.FontStyle)m_ART_XML.Font.Style;
			}
			set
			{
				m_ART_XML.Font.Style = (int)value;
			}
		}

		/// <summary>
		/// Font Style enumeration values
		/// </summary>
		public ImGearARTFontStyles FontStyleART
		{ 
			get
			{
				return (ImGearARTFontStyles)m_ART_XML.Font.Style;
			}
			set
			{
				m_ART_XML.Font.Style = (int)value;
			}
		}

		/// <summary>
		/// Font Disable Printer Pixel Mode.
		/// </summary>
		public bool FontDisablePPM 
		{ 
			get
			{
				return m_ART_XML.Font.DisablePPM;
			}
			set
			{
				m_ART_XML.Font.DisablePPM = value;
			}
		}
		#endregion

        #region ctors

        /// <summary>
        /// Initializes a new instance of the ImGearARTText class with the
        /// specified parameters.
        /// </summary>
        /// <param name="rect">Rectangle object in 1/300th of an inch.</param>
        /// <param name="text">The text on the page.</param>
        /// <param name="textColor">The color of the text.</param>
        public ImGearARTText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
            : base(ImGearARTMarkType.TEXT)
        {
            m_ART_XML.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.TextColor = textColor;
            this.Text = text;

            if (this.TextType == ImGearARTTextType.FILE_NAME)
            {
                LoadFileText();
            }
        }

        /// <summary>
        /// Initializes a new instance of the ImGearARTText class with the
        /// specified parameters.
        /// </summary>
        /// <param name="rect">Rectangle object in 1/300th of an inch.</param>
        /// <param name="text">The text on the page.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="textType">The format of the text.</param>
        /// <param name="fillColor">The color of the fill.</param>
        /// <param name="border">The border of the text.</param>
        /// <param name="isBorderShaded">Indicates whether the border is shaded.</param>
        /// <param name="opacity">The opacity setting.</param>
        /// <param name="fontName">The name of the font.</param>
        /// <param name="fontSize">The size of the font in points.</param>
        /// <param name="fontStyle">The font style.</param>
        /// <param name="pin">The pin.</param>
        /// <param name="callout">The callout.</param>
        [Obsolete("Use ImGearARTText(IImGearRectangle, String, IImGearRGBQuad, ImGearARTTextType, int, IImGearRGBQuad, ImGearARTBorder, Boolean, int, String, float, ImGearARTFontStyles, ImGearARTPin, ImGearARTCallout) overload instead.")]
        public ImGearARTText(
            IImGearRectangle rect,
            string text,
            IImGearRGBQuad textColor,
            ImGearARTTextType textType,
            IImGearRGBQuad fillColor,
            ImGearARTBorder border,
            bool isBorderShaded,
            int opacity,
            string fontName,
            float fontSize,
            System.Drawing.FontStyle fontStyle,
            ImGearARTPin pin,
            ImGearARTCallout callout)
            : base(ImGearARTMarkType.TEXT)
        {
            m_ART_XML.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.TextColor = textColor;
            this.Text = text;
            this.TextType = textType;
            this.FillColor = fillColor;
            this.Border = border;
            this.BorderShading = isBorderShaded;
            this.Opacity = opacity;
            this.FontName = fontName;
            this.FontSize = fontSize;
            this.FontStyleART = (ImGearARTFontStyles)fontStyle;
            this.Pin = pin;
            this.Callout = callout;

            if (this.TextType == ImGearARTTextType.FILE_NAME)
            {
                LoadFileText();
            }
        }
        /// <summary>
        /// Initializes a new instance of the ImGearARTText class with the
        /// specified parameters.
        /// </summary>
        /// <param name="rect">Rectangle object in 1/300th of an inch.</param>
        /// <param name="text">The text on the page.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="textType">The format of the text.</param>
        /// <param name="fillColor">The color of the fill.</param>
        /// <param name="border">The border of the text.</param>
        /// <param name="isBorderShaded">Indicates whether the border is shaded.</param>
        /// <param name="opacity">The opacity setting.</param>
        /// <param name="fontName">The name of the font.</param>
        /// <param name="fontSize">The size of the font in points.</param>
        /// <param name="fontStyle">The font style.</param>
        ///  <param name="textOpacity">The text opacity setting.</param>
        /// <param name="pin">The pin.</param>
        /// <param name="callout">The callout.</param>
        public ImGearARTText(IImGearRectangle rect,
            string text,
            IImGearRGBQuad textColor,
            ImGearARTTextType textType,
            int textOpacity,
            IImGearRGBQuad fillColor,
            ImGearARTBorder border,
            bool isBorderShaded,
            int opacity,
            string fontName,
            float fontSize,
            ImGearARTFontStyles fontStyle,
            ImGearARTPin pin,
            ImGearARTCallout callout)
            : base(ImGearARTMarkType.TEXT)
        {
            m_ART_XML.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.TextColor = textColor;
            this.Text = text;
            this.TextType = textType;
            this.TextOpacity = textOpacity;
            this.FillColor = fillColor;
            this.Border = border;
            this.BorderShading = isBorderShaded;
            this.Opacity = opacity;
            this.FontName = fontName;
            this.FontSize = fontSize;
            this.FontStyleART = fontStyle;
            this.Pin = pin;
            this.Callout = callout;

            if (this.TextType == ImGearARTTextType.FILE_NAME)
            {
                LoadFileText();
            }
        }
        /// <summary>
        /// Initializes a new instance of the ImGearARTText class with the
        /// specified parameters.
        /// </summary>
        /// <param name="rect">Rectangle object in 1/300th of an inch.</param>
        /// <param name="text">The text on the page.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="textType">The format of the text.</param>
        /// <param name="fillColor">The color of the fill.</param>
        /// <param name="border">The border of the text.</param>
        /// <param name="isBorderShaded">Indicates whether the border is shaded.</param>
        /// <param name="opacity">The opacity setting.</param>
        /// <param name="fontName">The name of the font.</param>
        /// <param name="fontSize">The size of the font in points.</param>
        /// <param name="fontStyle">The font style.</param>
        /// <param name="pin">The pin.</param>
        [Obsolete("Use ImGearARTText(IImGearRectangle, String, IImGearRGBQuad, ImGearARTTextType, int, IImGearRGBQuad, ImGearARTBorder, Boolean, int, String, float, ImGearARTFontStyles, ImGearARTPin, ImGearARTCallout) overload instead.")]
        public ImGearARTText(
            IImGearRectangle rect,
            string text,
            IImGearRGBQuad textColor,
            ImGearARTTextType textType,
            IImGearRGBQuad fillColor,
            ImGearARTBorder border,
            bool isBorderShaded,
            int opacity,
            string fontName,
            float fontSize,
            System.Drawing.FontStyle fontStyle,
            ImGearARTPin pin)
            : base(ImGearARTMarkType.TEXT)
        {
            m_ART_XML.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.TextColor = textColor;
            this.Text = text;
            this.TextType = textType;
            this.FillColor = fillColor;
            this.Border = border;
            this.BorderShading = isBorderShaded;
            this.Opacity = opacity;
            this.FontName = fontName;
            this.FontSize = fontSize;
            this.FontStyleART = (ImGearARTFontStyles)fontStyle;
            this.Pin = pin;

            if (this.TextType == ImGearARTTextType.FILE_NAME)
            {
                LoadFileText();
            }
        }

        #endregion
    }
}
