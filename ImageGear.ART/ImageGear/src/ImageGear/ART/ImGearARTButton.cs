namespace ImageGear.ART
{
	using System;
	using System.Drawing;
	using System.Drawing.Imaging;

	using App.Annotations;
	using Formats;
	using Core;
	using Display;
	using ImageGear.ART.XML;

	/// <summary>
	/// Button mark, for displaying a simple text label and background, such as with a watermark image.
	/// </summary>
	public class ImGearARTButton : ImGearARTMark
	{
		/// <summary>
		/// Button mark state.
		/// </summary>
		public ImGearARTButtonState State;

		// Data members
		private ImGearARTButtonXML xmlButton = XmlConverter.CreateButtonXml();

		#region Constructors
		/// <summary>
		/// Button mark constructor
		/// </summary>
		/// <param name="xmlButton">XML description of the mark</param>
		internal ImGearARTButton(ImGearARTButtonXML xmlButton) : base(ImGearARTMarkType.BUTTON)
		{
			this.xmlButton = xmlButton;
		}
		/// <summary>
		/// Button mark constructor
		/// </summary>
		/// <param name="record">record to read the mark from</param>
		internal ImGearARTButton(MarkRecord record) : base(ImGearARTMarkType.BUTTON)
		{
			xmlButton.Bounds = XmlConverter.ToXmlRectangle(record.Bounds);
			this.FillColor = record.BackColor;
			this.TextColor = record.ForeColor;
			xmlButton.Font = XmlConverter.CreateXmlFont(record);
			if(record.Opacity != 0)
				Opacity = MarkRecord.HighlightOpacity;

			foreach(ShapeEntry category in record.Entries)
			{
				if(category.Filter is ButtonRecord)
				{
					ButtonRecord att = (ButtonRecord)category.Filter;

					this.Text = att.Text;
				}
			}
		}
		/// <summary>
		/// Constructor - default
		/// </summary>
		/// <param name="rect">bounding rectangle</param>
		/// <param name="text">button text</param>
		public ImGearARTButton(
			IImGearRectangle rect,
			String text) : base(ImGearARTMarkType.BUTTON)
		{
			xmlButton.Bounds = XmlConverter.ToXmlRectangle(rect);
			xmlButton.FillColor = XmlConverter.ToXmlColor(127, 127, 127); // Default to Gray
			xmlButton.TextColor = XmlConverter.ToXmlColor(0, 0, 0);

			xmlButton.Text = text;
		}
		/// <summary>
		/// Constructor - complete
		/// </summary>
		/// <param name="rect">bounding rectangle</param>
		/// <param name="text">button text</param>
		/// <param name="textColor">text color</param>
		/// <param name="fillColor">fill color</param>
		/// <param name="opacity">opacity</param>
		/// <param name="fontName">font name</param>
		/// <param name="fontSize">font size</param>
		/// <param name="fontStyle">font style</param>
		public ImGearARTButton(
			IImGearRectangle rect,
			String text,
			IImGearRGBQuad textColor,
			IImGearRGBQuad fillColor,
            int opacity,
			String fontName,
			float fontSize,
			ImGearARTFontStyles fontStyle) : base(ImGearARTMarkType.BUTTON)
		{
			xmlButton.Bounds = XmlConverter.ToXmlRectangle(rect);
			xmlButton.Text = text;
			TextColor = textColor;
			FillColor = fillColor;
			Opacity = opacity;
			FontName = fontName;
			FontSize = fontSize;
			FontStyleART = fontStyle;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Get selection type
		/// </summary>
		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return ImGearARTSelectionType.Rectangle;
			}
		}
		/// <summary>
		/// Get/set X of mark
		/// </summary>
		public int X
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Bounds.X;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Move);
				if (xmlButton.Bounds.X != value)
				{
					xmlButton.Bounds.X = value;
					OnPropertyChanged("X");
				}
			}
		}
		/// <summary>
		/// Get/set Y of mark
		/// </summary>
		public int Y
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Bounds.Y;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Move);
				if (xmlButton.Bounds.Y != value)
				{
					xmlButton.Bounds.Y = value;
					OnPropertyChanged("Y");
				}
			}
		}
		/// <summary>
		/// Get/set width of mark
		/// </summary>
		public int Width
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Bounds.Width;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Resize);
				if (xmlButton.Bounds.Width != value)
				{
					xmlButton.Bounds.Width = value;
					OnPropertyChanged("Width");
				}
			}
		}
		/// <summary>
		/// Get/set height of mark
		/// </summary>
		public int Height
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Bounds.Height;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Resize);
				if (xmlButton.Bounds.Height != value)
				{
					xmlButton.Bounds.Height = value;
					OnPropertyChanged("Height");
				}
			}
		}

		/// <summary>
		/// Get/set mark visibility.
		/// </summary>
		public override bool Visible
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Mark.Visible;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Mark.Visible != value)
				{
					xmlButton.Mark.Visible = value;
					OnPropertyChanged("Visible");
				}
			}
		}
		/// <summary>
		/// Get the type of this mark.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return (ImGearARTMarkType)(xmlButton.Mark.Type);
			}
		}

		/// <summary>
		/// Get mark bounds.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get 
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return new ImGearRectangle(X, Y, Width, Height);
			}
		}
		
		/// <summary>
		/// Get/set fill color
		/// </summary>
		public IImGearRGBQuad FillColor
		{
			get 
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return XmlConverter.FromXmlColor(xmlButton.FillColor);
			}
			set 
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				ImGearARTXMLrgb newFill = XmlConverter.ToXmlColor(value);
				if (xmlButton.FillColor != newFill)
				{
					xmlButton.FillColor = newFill;
					OnPropertyChanged("FillColor");
				}
			}
		}
		/// <summary>
		/// Get/set text color
		/// </summary>
		public IImGearRGBQuad TextColor
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return XmlConverter.FromXmlColor(xmlButton.TextColor);
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				ImGearARTXMLrgb newText = XmlConverter.ToXmlColor(value);
				if (xmlButton.TextColor != newText)
				{
					xmlButton.TextColor = newText;
					OnPropertyChanged("TextColor");
				}
			}
		}
		/// <summary>
		/// Get/set text string
		/// </summary>
		public String Text
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Text;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Text != value)
				{
					xmlButton.Text = value;
					OnPropertyChanged("Text");
				}
			}
		}
		/// <summary>
		/// Get/set font name
		/// </summary>
		public String FontName
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Font.Name;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Font.Name != value)
				{
					xmlButton.Font.Name = value;
					OnPropertyChanged("FontName");
				}
			}
		}
		/// <summary>
		/// Get/set font size
		/// </summary>
		public float FontSize
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Font.Size;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Font.Size != value)
				{
					xmlButton.Font.Size = value;
					OnPropertyChanged("FontSize");
				}
			}
		}
		/// <summary>
		/// Get/set font style
		/// </summary>
		public ImGearARTFontStyles FontStyleART
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return (ImGearARTFontStyles)(xmlButton.Font.Style);
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Font.Style != (int)value)
				{
					xmlButton.Font.Style = (int)value;
					OnPropertyChanged("FontStyle");
				}
			}
		}
		/// <summary>
		/// Get/set whether to prevent API from initiating partial point mappings (PPM) when scaling between device indepent and device dependent units
		/// </summary>
		public bool FontDisablePPM
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Font.DisablePPM;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Font.DisablePPM != value)
				{
					xmlButton.Font.DisablePPM = value;
					OnPropertyChanged("FontDisablePPM");
				}
			}
		}
		/// <summary>
		/// Get/set button opacity
		/// </summary>
		public int Opacity
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlButton.Opacity;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlButton.Opacity != value)
				{
					xmlButton.Opacity = value;
					OnPropertyChanged("Opacity");
				}
			}
		}
		#endregion

		#region Events
		/// <summary>
		/// Save mark to record.
		/// </summary>
		/// <param name="record">record to save mark to.</param>
		internal override void SaveTo(MarkRecord record)
		{
			record.Bounds = XmlConverter.ToXmlBounds(xmlButton.Bounds);
			record.BackColor = new ImGearRGBQuad(FillColor);
			record.ForeColor = new ImGearRGBQuad(TextColor);
			if(Opacity < 255)
				record.Opacity = 1;
			XmlConverter.ApplyXmlFont(xmlButton.Font, record);

            ButtonRecord att = new ButtonRecord();
            att.Text = Text;

            record.AddEntry("CONTENT", att);
		}

		/// <summary>
		/// Get a handle on the XML information in order to be able to save or restore it.
		/// </summary>
		internal ImGearARTButtonXML GetXml()
		{
			return xmlButton;
		}

		/// <summary>
		/// Copy of mark's XML
		/// </summary>
		internal override object GetXmlObject()
		{
			return GetXml();
		}

		private int Trim(double p)
		{
			// Limit value to between 0 & 255 (->1.5 x max for adequate color strength)
			if(p <= 255.0f && p >= 0.0f)
				return (int)p;
			else return 255;
		}
		//Four corners for three dimensional edge effect
		/// <summary>
		/// Render mark onto graphics interface.
		/// </summary>
		internal override void Draw(RenderContext displayData, Graphics graphics)
		{
			ImGearRectangle markRect;

			// Calculate mark bounds (make local copy so as not to change original)
			markRect = new ImGearRectangle(Bounds);

			Rectangle gdiRect = displayData.Converter.ToDeviceRect(markRect);

			// Draw main background
			if (FillColor != null)
			{
				Color backColor = displayData.ToColor(this.xmlButton.Opacity, FillColor.Red, FillColor.Green, FillColor.Blue);
				SolidBrush backBrush = new SolidBrush(backColor);
				graphics.FillRectangle(backBrush, gdiRect);
			}

			if (TextColor != null)
			{
				Color textColor = displayData.ToColor(this.xmlButton.Opacity, TextColor.Red, TextColor.Green, TextColor.Blue);
				SolidBrush textBrush = new SolidBrush(textColor);
				Font textFont = displayData.Converter.CreateFont(this.xmlButton.Font, CoordinateConverter.PixelsPerInch);

				//Calculate Text Rectangle
				IImGearRGBQuad edgeColor = FillColor != null ? FillColor : TextColor;
				Color colorH = displayData.ToColor(this.xmlButton.Opacity, Trim(edgeColor.Red * 1.5), 
					Trim(edgeColor.Green * 1.5), Trim(edgeColor.Blue * 1.5));
				Pen penH = new Pen(colorH, 1);
				Color colorM = displayData.ToColor(this.xmlButton.Opacity, Trim(edgeColor.Red / 2), 
					Trim(edgeColor.Green / 2), Trim(edgeColor.Blue / 2));
				Pen penM = new Pen(colorM, 1);
				Color colorL = displayData.ToColor(this.xmlButton.Opacity, Trim(edgeColor.Red / 4), 
					Trim(edgeColor.Green / 4), Trim(edgeColor.Blue / 4));
				Pen penL = new Pen(colorL, 1);

				RectangleF markTextRect = new RectangleF(0, 0, 0, 0);
				StringFormat stringFormat = new StringFormat();
				stringFormat.Alignment = StringAlignment.Center;
				stringFormat.LineAlignment = StringAlignment.Center;

				switch (this.State)
				{
					case ImGearARTButtonState.NORMAL:
						graphics.DrawRectangle(penL, gdiRect);
						graphics.DrawRectangle(penL, gdiRect.Left + 1, gdiRect.Top + 1, gdiRect.Width - 2, gdiRect.Height - 2);
						graphics.DrawLine(penH, gdiRect.Left + 1, gdiRect.Top + 1, 
							gdiRect.Right - 1, gdiRect.Top + 1);
						graphics.DrawLine(penH, gdiRect.Left + 1, gdiRect.Top + 1,
							gdiRect.Left + 1, gdiRect.Bottom - 1);
						graphics.DrawLine(penM, gdiRect.Left + 2, gdiRect.Bottom - 2, 
							gdiRect.Right - 2, gdiRect.Bottom - 2);
						graphics.DrawLine(penM, gdiRect.Right - 2, gdiRect.Top + 2, 
							gdiRect.Right - 2, gdiRect.Bottom - 2);
						markTextRect = new RectangleF(gdiRect.Left, gdiRect.Top, 
							gdiRect.Width, gdiRect.Height);
						break;
					case ImGearARTButtonState.PRESSED:
						graphics.DrawRectangle(penL, gdiRect);
						graphics.DrawRectangle(penL, gdiRect.Left + 1, gdiRect.Top + 1, gdiRect.Width - 2, gdiRect.Height - 2);
						markTextRect = new RectangleF(gdiRect.Left + 1, gdiRect.Top + 1,
							gdiRect.Width, gdiRect.Height);
						break;
					default:
						break;
				}

				// Now draw button text into a layer that is rotated to match the page orientation.
				float layerWidth;
				float layerHeight;
				if(ImGearPageDisplay.IsLandscapeMode(displayData.Converter.PageOrientation))
				{	// make layer for text
					layerWidth = markTextRect.Height;
					layerHeight = markTextRect.Width;
				}
				else
				{	// Just a standard size layer for the text
					layerWidth = markTextRect.Width;
					layerHeight = markTextRect.Height;
				}
				Bitmap layer = new Bitmap((int)layerWidth, (int)layerHeight, graphics);
				Graphics layerGraphics = Graphics.FromImage(layer);
				RectangleF layerTextRect;
				if(this.State == ImGearARTButtonState.PRESSED)
				{	// Recalculate layer text rect
					layerTextRect = new RectangleF(2, 2, layerWidth - 2, layerHeight - 2);
				}
				else
					layerTextRect = new RectangleF(0, 0, layerWidth, layerHeight);
				layerGraphics.PageUnit = GraphicsUnit.Pixel;
				layerGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
				layerGraphics.DrawString(Text, textFont, textBrush, layerTextRect, stringFormat);

				RotateFlipType rotationAngle = ImGearPageDisplay.RotationAngleReversed(displayData.Converter.PageOrientation);
				layer.RotateFlip(rotationAngle);

				ImageAttributes layerAttributes = new ImageAttributes();
				ColorMatrix layerColorMatrix = new ColorMatrix();
				layerColorMatrix.Matrix00 = layerColorMatrix.Matrix11 = layerColorMatrix.Matrix22 = 1;
				layerColorMatrix.Matrix33 = (float)Opacity / 255.0f;
				layerColorMatrix.Matrix44 = 1;
				layerAttributes.SetColorMatrix(layerColorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
                graphics.DrawImage(layer, gdiRect, 0.0f, 0.0f, markTextRect.Width, markTextRect.Height, GraphicsUnit.Pixel, layerAttributes);

				layerGraphics.Dispose();
				layer.Dispose();
			}
		}

		/// <summary>
		/// Test whether a screen point hits the mark.
		/// </summary>
		/// <param name="screenPoint">point in screen coordinates</param>
		/// <param name="displayData">render context</param>
		/// <param name="excludeArea">whether to exclude the mark area</param>
		/// <returns>hit test result</returns>
		internal override ImGearARTMarkHitTest HitTest(ImGearPoint screenPoint, RenderContext displayData, bool excludeArea)
		{
			ImGearPoint markPoint = displayData.Converter.ToPagePoint(screenPoint);
			if(Bounds.Contains(markPoint))
				return ImGearARTMarkHitTest.ONMARK;
			else
			{
				return ImGearARTMarkHitTest.OUTSIDE;
			}
		}

		/// <summary>
		/// Sets the Mark.Type field in the XML.
		/// </summary>
		/// <param name="markType">mark type</param>
		internal override void SetMarkType(ImGearARTMarkType markType)
		{
			xmlButton.Mark.Type = (int)markType;
		}

		/// <summary>
		/// Move this mark.
		/// </summary>
		/// <param name="offsetX">horizontal offset</param>
		/// <param name="offsetY">vertical offset</param>
		public override void Move(
			int offsetX, 
			int offsetY)
		{
			CheckAccessRights(ImGearARTAccessRights.Move);

			// Move affected points
			X = X + offsetX;
			Y = Y + offsetY;
		}

		/// <summary>
		/// Rotate this mark.
		/// </summary>
		/// <param name="center">rotation center</param>
		/// <param name="rotationAngle">rotation angle</param>
		public override void Rotate(
			ImGearPoint center, 
			ImGearRotationValues rotationAngle)
		{
			ImGearRectangle rotatedBounds;

			rotatedBounds = XmlConverter.ToXmlBounds(xmlButton.Bounds);
			rotatedBounds = RotateRectangle(center, rotatedBounds, rotationAngle);

			X = rotatedBounds.Left;
			Y = rotatedBounds.Top;
			Width = rotatedBounds.Width;
			Height = rotatedBounds.Height;
		}

		/// <summary>
		/// Flip this mark.
		/// </summary>
		/// <param name="center">flip center</param>
		/// <param name="flipMode">flip mode</param>
		public override void Flip(
			ImGearPoint center,
			ImGearFlipModes flipMode)
		{
			ImGearRectangle flippedBounds;

			flippedBounds = XmlConverter.ToXmlBounds(xmlButton.Bounds);
			flippedBounds = FlipRectangle(center, flippedBounds, flipMode);

			X = flippedBounds.Left;
			Y = flippedBounds.Top;
			Width = flippedBounds.Width;
			Height = flippedBounds.Height;
		}

		/// <summary>
		/// Get mark render boundaries.
		/// </summary>
		/// <param name="pageDisplay">page display</param>
		/// <returns>render boundaries</returns>
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			MarkGeometry pointCalculator = new MarkGeometry(pageDisplay);
			pointCalculator.AddPoint(new ImGearPoint(X, Y));
			pointCalculator.AddPoint(new ImGearPoint(X + Width + 4, Y + Height + 4));

			pointCalculator.AddSelectionPoints(this.SelectionType, this.SelectionPoints, 4, this.Bounds, 4);

			// Calculate visible rectangle by locating these points.
			return pointCalculator.GetBounds();
		}

		/// <summary>
		/// Save mark user data to the XML mark.
		/// </summary>
		internal override void PrepareSave()
		{
			if (xmlButton != null)
			{
				if (xmlButton.Mark != null)
				{
					xmlButton.Mark.UserData = SerializeOut();
					SaveUserDataToXml(xmlButton.Mark);
				}
			}
		}

		/// <summary>
		/// Load mark user data from the XML mark.
		/// </summary>
		internal override void RestoreState(LoadContext context)
		{
			Data = null;
				
			if (xmlButton != null && xmlButton.Mark != null && xmlButton.Mark.UserData != null && xmlButton.Mark.UserData.Length > 0)
			{
				SerializeIn(xmlButton.Mark.UserData);
					
				LoadUserDataFromXml(xmlButton.Mark);
			}
		}
		#endregion
	}
}
