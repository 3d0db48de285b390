/*
 * Rectangle annotation marks and their border description keep all of their state in XML objects:
 * every property reads or writes those objects directly and raises PropertyChanged only when the
 * stored value actually differs. ImGearARTRectangle checks an access right on each property: View
 * to read, Move or Resize for geometry, and Edit for appearance. Move, Rotate and Flip go through
 * the X, Y, Width and Height setters, so they need those rights too. MarkRecord conversion runs in
 * both directions, through the record constructor and CopyToState. Drawing turns the bounds into
 * device pixels and skips marks outside the display region; highlighters on non-Absolute2 displays
 * are drawn offscreen and composed through GdiMaskBlitter.
 */
using System;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
	/// <summary>
	/// A view over an ImGearARTXMLline: Width, Style and Color are stored nowhere else, so an edit
	/// through any of them changes the line this border was built with.
	/// </summary>
	public class ImGearARTBorder : System.ComponentModel.INotifyPropertyChanged
	{
		internal ImGearARTXMLline xmlLine;

		internal ImGearARTBorder(ImGearARTXMLline xmlLine)
		{ this.xmlLine = xmlLine; }

		/// <summary>
		/// Passes 0 as the style value rather than taking a pen style.
		/// </summary>
		public ImGearARTBorder(IImGearRGBQuad color, int width)
		{
			xmlLine = XmlConverter.CreateXmlLine(width, 0, color);
		}

		public ImGearARTBorder(IImGearRGBQuad color, int width, ImGearARTPenStyle style)
		{
			xmlLine = XmlConverter.CreateXmlLine(width, (int)style, color);
		}

		#region INotifyPropertyChanged

		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		protected void OnPropertyChanged(string name)
		{
			// With no subscribers the event field is null, so the check prevents a
			// NullReferenceException.
			if (PropertyChanged != null)
				PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(name));
		}

		#endregion

		public int Width
		{
			get { return xmlLine.Width; }
			set
			{
				if (xmlLine.Width != value)
				{
					xmlLine.Width = value;
					OnPropertyChanged("Width");
				}
			}
		}

		public ImGearARTPenStyle Style
		{
			get { return (ImGearARTPenStyle)xmlLine.Style; }
			set
			{
				if (xmlLine.Style != (int)value)
				{
					xmlLine.Style = (int)value;
					OnPropertyChanged("Style");
				}
			}
		}

		public IImGearRGBQuad Color
		{
			get { return XmlConverter.FromXmlColor(xmlLine.Color); }
			set
			{
				// The incoming color is converted to the XML form first, and the comparison
				// happens in that form.
				ImGearARTXMLrgb xmlColor = XmlConverter.ToXmlColor(value);
				if (xmlLine.Color != xmlColor)
				{
					xmlLine.Color = xmlColor;
					OnPropertyChanged("Color");
				}
			}
		}

		/// <summary>
		/// Named dash styles map to the matching GDI+ presets, and the PDFDASH values use custom
		/// patterns. In GDI+ each pattern entry is a dash or gap length in multiples of the pen
		/// width: {4, 3, 2, 3} with a 2-pixel pen gives an 8 px dash, 6 px gap, 4 px dash and 6 px
		/// gap. Any other value falls back to Solid.
		/// </summary>
		internal static void ApplyDashStyle(System.Drawing.Pen pen, ImGearARTPenStyle style)
		{
			switch (style)
			{
				case ImGearARTPenStyle.DASH:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
					break;
				case ImGearARTPenStyle.DASHDOT:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot;
					break;
				case ImGearARTPenStyle.DASHDOTDOT:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot;
					break;
				case ImGearARTPenStyle.DOT:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
					break;
				case ImGearARTPenStyle.PDFDASH1:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
					pen.DashPattern = new float[] { 2, 2 };
					break;
				case ImGearARTPenStyle.PDFDASH2:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
					pen.DashPattern = new float[] { 3, 3 };
					break;
				case ImGearARTPenStyle.PDFDASH3:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
					pen.DashPattern = new float[] { 4, 4 };
					break;
				case ImGearARTPenStyle.PDFDASH4:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
					pen.DashPattern = new float[] { 4, 3, 2, 3 };
					break;
				case ImGearARTPenStyle.PDFDASH5:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
					pen.DashPattern = new float[] { 4, 3, 16, 3 };
					break;
				case ImGearARTPenStyle.PDFDASH6:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
					pen.DashPattern = new float[] { 8, 4, 4, 4 };
					break;
				default:
					pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
					break;
			}
		}
	}

	public class ImGearARTRectangle : ImGearARTMark, IImGearARTRectangle
	{
		/// <summary>
		/// The initializer runs before every constructor body; the MarkRecord and public
		/// constructors fill in this fresh object, while the XML constructor replaces it with the
		/// given one.
		/// </summary>
		private ImGearARTRectangleXML _XMLRectangle = XmlConverter.CreateRectangleXml();
		internal ImGearARTRectangle(ImGearARTRectangleXML xmlRect) : base(ImGearARTMarkType.RECTANGLE)
		{
			_XMLRectangle = xmlRect;
		}

		/// <summary>
		/// The record's color becomes the fill for REDACTION, FILLED_RECTANGLE and HIGHLIGHTER, and
		/// a border (using the record's width and style) for HOLLOW_RECTANGLE; any other mark type
		/// sets neither.
		/// </summary>
		internal ImGearARTRectangle(MarkRecord record) : base(ImGearARTMarkType.RECTANGLE)
		{
			_XMLRectangle.Bounds = XmlConverter.ToXmlRectangle((IImGearRectangle)record.rect);
			switch ((ImGearARTMarkType)record.markType)
			{
				case ImGearARTMarkType.REDACTION:
					FillColor = (IImGearRGBQuad)record.color;
					break;

				case ImGearARTMarkType.HOLLOW_RECTANGLE:
					_XMLRectangle.Border = XmlConverter.CreateXmlLine(record.borderWidth, record.borderStyle, (IImGearRGBQuad)record.color);
					break;

				case ImGearARTMarkType.FILLED_RECTANGLE:
					FillColor = (IImGearRGBQuad)record.color;
					break;

				case ImGearARTMarkType.HIGHLIGHTER:
					FillColor = (IImGearRGBQuad)record.color;
					break;
			}

			// In legacy mode a nonzero record opacity only turns on IsHighlighter. The early
			// return means Opacity keeps whatever CreateRectangleXml gave it.
			if (IsLegacyAppearanceModeEnabled)
			{
				IsHighlighter = (record.opacity != 0);
				return;
			}

			// Outside legacy mode a nonzero record opacity sets Opacity to
			// MarkRecord.HighlightOpacity; a zero leaves the default in place.
			if (record.opacity != 0)
				Opacity = MarkRecord.HighlightOpacity;
		}

		public ImGearARTRectangle(IImGearRectangle rect, IImGearRGBQuad fillColor)
			: base(ImGearARTMarkType.RECTANGLE)
		{
			_XMLRectangle.Bounds = XmlConverter.ToXmlRectangle(rect);
			_XMLRectangle.FillColor = XmlConverter.ToXmlColor(fillColor);
		}

		public ImGearARTRectangle(IImGearRectangle rect, IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth)
			: base(ImGearARTMarkType.RECTANGLE)
		{
			_XMLRectangle.Bounds = XmlConverter.ToXmlRectangle(rect);
			_XMLRectangle.Border = XmlConverter.CreateXmlLine(borderWidth, (int)borderStyle, borderColor);
		}

		public ImGearARTRectangle(IImGearRectangle rect, IImGearRGBQuad fillColor, IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth, int opacity)
			: base(ImGearARTMarkType.RECTANGLE)
		{
			_XMLRectangle.Bounds = XmlConverter.ToXmlRectangle(rect);
			_XMLRectangle.FillColor = XmlConverter.ToXmlColor(fillColor);
			_XMLRectangle.Border = XmlConverter.CreateXmlLine(borderWidth, (int)borderStyle, borderColor);
			_XMLRectangle.Opacity = opacity;
		}

		/// <summary>
		/// X and Y setters need Move, while Width and Height setters need Resize; all four getters
		/// need View.
		/// </summary>
		public int X
		{
			get { checkRights(ImGearARTAccessRights.View); return _XMLRectangle.Bounds.X; }
			set
			{
				checkRights(ImGearARTAccessRights.Move);
				if (_XMLRectangle.Bounds.X != value)
				{
					_XMLRectangle.Bounds.X = value;
					OnPropertyChanged("X");
				}
			}
		}

		public int Y
		{
			get { checkRights(ImGearARTAccessRights.View); return _XMLRectangle.Bounds.Y; }
			set
			{
				checkRights(ImGearARTAccessRights.Move);
				if (_XMLRectangle.Bounds.Y != value)
				{
					_XMLRectangle.Bounds.Y = value;
					OnPropertyChanged("Y");
				}
			}
		}

		public int Width
		{
			get { checkRights(ImGearARTAccessRights.View); return _XMLRectangle.Bounds.Width; }
			set
			{
				checkRights(ImGearARTAccessRights.Resize);
				if (_XMLRectangle.Bounds.Width != value)
				{
					_XMLRectangle.Bounds.Width = value;
					OnPropertyChanged("Width");
				}
			}
		}

		public int Height
		{
			get { checkRights(ImGearARTAccessRights.View); return _XMLRectangle.Bounds.Height; }
			set
			{
				checkRights(ImGearARTAccessRights.Resize);
				if (_XMLRectangle.Bounds.Height != value)
				{
					_XMLRectangle.Bounds.Height = value;
					OnPropertyChanged("Height");
				}
			}
		}

		public override bool Visible
		{
			get { checkRights(ImGearARTAccessRights.View); return _XMLRectangle.Mark.Visible; }
			set
			{
				checkRights(ImGearARTAccessRights.Edit);
				if (_XMLRectangle.Mark.Visible != value)
				{
					_XMLRectangle.Mark.Visible = value;
					OnPropertyChanged("Visible");
				}
			}
		}

		public override ImGearARTMarkType Type
		{ get { checkRights(ImGearARTAccessRights.View); return (ImGearARTMarkType)_XMLRectangle.Mark.Type; } }

		/// <summary>
		/// The result is built from the four property getters, so the View right is checked again
		/// for each of them.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get
			{
				checkRights(ImGearARTAccessRights.View);
				return new ImGearRectangle(X, Y, Width, Height);
			}
		}

		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				checkRights(ImGearARTAccessRights.View);
				return ImGearARTSelectionType.Rectangle;
			}
		}

		public bool IsHighlighter
		{
			get
			{
				checkRights(ImGearARTAccessRights.View);
				return _XMLRectangle.IsHighlighter;
			}
			set
			{
				checkRights(ImGearARTAccessRights.Edit);
				if (_XMLRectangle.IsHighlighter != value)
				{
					_XMLRectangle.IsHighlighter = value;
					OnPropertyChanged("IsHighlighter");
				}
			}
		}

		public IImGearRGBQuad FillColor
		{
			get { checkRights(ImGearARTAccessRights.View); return XmlConverter.FromXmlColor(_XMLRectangle.FillColor); }
			set
			{
				checkRights(ImGearARTAccessRights.Edit);
				ImGearARTXMLrgb xmlFillColor = XmlConverter.ToXmlColor(value);
				if (_XMLRectangle.FillColor != xmlFillColor)
				{
					_XMLRectangle.FillColor = xmlFillColor;
					OnPropertyChanged("FillColor");
				}
			}
		}

		public ImGearARTBorder Border
		{
			// Each read passes the stored line to XmlConverter.ToBorder and subscribes to whatever
			// it returns, so edits made through that border are reported as a "Border" change on
			// this mark.
			get
			{
				checkRights(ImGearARTAccessRights.View);
				ImGearARTBorder border = XmlConverter.ToBorder(_XMLRectangle.Border);
				if (border != null)
					border.PropertyChanged += border_PropertyChanged;
				return border;
			}
			set
			{
				checkRights(ImGearARTAccessRights.Edit);
				// A null value removes the border, raising a change only if one was present. A
				// non-null value stores the border's own xmlLine.
				if (value != null)
				{
					if (_XMLRectangle.Border != value.xmlLine)
					{
						_XMLRectangle.Border = value.xmlLine;
						OnPropertyChanged("Border");
					}
				}
				else if (_XMLRectangle.Border != null)
				{
					_XMLRectangle.Border = null;
					OnPropertyChanged("Border");
				}
			}
		}

		/// <summary>
		/// Changes are forwarded only while the sender's line still equals the rectangle's current
		/// border line, so a border fetched before a replacement no longer raises events here.
		/// </summary>
		private void border_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			if (((ImGearARTBorder)sender).xmlLine == _XMLRectangle.Border)
				OnPropertyChanged("Border");
		}

		public int Opacity
		{
			get { checkRights(ImGearARTAccessRights.View); return _XMLRectangle.Opacity; }
			set
			{
				checkRights(ImGearARTAccessRights.Edit);
				if (_XMLRectangle.Opacity != value)
				{
					_XMLRectangle.Opacity = value;
					OnPropertyChanged("Opacity");
				}
			}
		}

		#region IImGearARTRectangle Members

		/// <summary>
		/// The border color is written first and then replaced by FillColor when both exist, so a
		/// filled, bordered rectangle records its fill color. Outside legacy mode an Opacity of 255
		/// or more leaves aRecord.opacity as it was; below 255 it sets 1.
		/// </summary>
		internal override void CopyToState(MarkRecord aRecord)
		{
			aRecord.rect = XmlConverter.ToXmlBounds(_XMLRectangle.Bounds);

			if (Border != null)
			{
				aRecord.color = new ImGearRGBQuad(Border.Color);
				aRecord.borderWidth = Border.Width;
				aRecord.borderStyle = (int)Border.Style;
			}

			if (FillColor != null)
				aRecord.color = new ImGearRGBQuad(FillColor);

			if (!IsLegacyAppearanceModeEnabled)
			{
				if (Opacity < 255)
					aRecord.opacity = 1;
			}
			else
			{
				aRecord.opacity = IsHighlighter ? (byte)1 : (byte)0;
			}
		}

		/// <summary>
		/// Returns the field itself, so changes made to the result change this mark.
		/// </summary>
		internal ImGearARTRectangleXML GetXml()
		{
			return _XMLRectangle;
		}
		internal override object GetXmlObject()
		{
			return GetXml();
		}

		#endregion

		#region IImGearARTRenderable Members

		/// <summary>
		/// offsetPoint is (0, 0), so convert2RectZeroOffset yields the plain device rectangle. The
		/// border width used for offsets stays 1 unless a border with a color exists.
		/// </summary>
		internal override void Draw(RenderContext renderInfo, System.Drawing.Graphics g)
		{
			System.Drawing.Point offsetPoint = new System.Drawing.Point();
			ImGearRectangle rectScaled = new ImGearRectangle((IImGearRectangle)Bounds);
			System.Drawing.Rectangle rectMarkOffsetScaled = convert2RectZeroOffset(renderInfo.DisplayRatio, offsetPoint, rectScaled);

			int borderWidthScaled = 1;
			if (Border != null)
			{
				if (Border.Color != null)
					borderWidthScaled = renderInfo.DisplayRatio.ScaleLength(Border.Width);
			}
			// annotation does not intersects region
			if (renderInfo.RegionScaledToDisplay != -1)
			{
				// Culling uses the screen bounds expanded by the border. A mark whose expanded
				// bounds miss the display region draws nothing.
				if (renderInfo.DisplayRegion != null)
				{
					System.Drawing.Rectangle markScaledRect = GetMarkScreenBounds(renderInfo);
					if (!markScaledRect.IntersectsWith(new System.Drawing.Rectangle(renderInfo.DisplayRegion.Left, renderInfo.DisplayRegion.Top, renderInfo.DisplayRegion.Width, renderInfo.DisplayRegion.Height)))
						return;
				}
			}

			// Special handling for highlighters on transparent displays
			if (IsHighlighter && renderInfo.DisplayType != RenderContext.DisplayBackgroundModes.Absolute2)
			{
				System.Drawing.Rectangle markScaledRect = GetMarkScreenBounds(renderInfo);

				if (renderInfo.RegionScaledToDisplay != -1 && renderInfo.DisplayRegion != null)
				{
					System.Drawing.Rectangle renderRect = new System.Drawing.Rectangle(renderInfo.DisplayRegion.Left, renderInfo.DisplayRegion.Top, renderInfo.DisplayRegion.Width, renderInfo.DisplayRegion.Height);
					// With a display region, the bitmap is clipped to that region and the mark
					// rectangle is shifted into the clipped bitmap's coordinates.
					markScaledRect.Intersect(renderRect);
					rectMarkOffsetScaled.Offset(-markScaledRect.Left, -markScaledRect.Top);
				}
				else
				{
					markScaledRect.X = rectMarkOffsetScaled.Left - borderWidthScaled;
					markScaledRect.Y = rectMarkOffsetScaled.Top - borderWidthScaled;
					rectMarkOffsetScaled.X = borderWidthScaled;
					rectMarkOffsetScaled.Y = borderWidthScaled;
				}

				using (System.Drawing.Bitmap highlighterBitmap = new System.Drawing.Bitmap(markScaledRect.Width, markScaledRect.Height))
				{
					using (System.Drawing.Graphics highlighterGraphics = System.Drawing.Graphics.FromImage(highlighterBitmap))
					{
						renderRectangle(rectMarkOffsetScaled, renderInfo, highlighterGraphics);

						System.Drawing.Bitmap tranparentBitmap = null;
						// The blitter masks the offscreen drawing against the display background,
						// and the composed bitmap is then drawn at the screen bounds.
						using (GdiMaskBlitter transparent = new GdiMaskBlitter(renderInfo.UserForm, markScaledRect, renderInfo.DisplayBackground))
							tranparentBitmap = transparent.ComposeMasked(highlighterBitmap);

						using (tranparentBitmap)
							g.DrawImage(tranparentBitmap, markScaledRect, 0, 0, tranparentBitmap.Width, tranparentBitmap.Height, System.Drawing.GraphicsUnit.Pixel);
					}
				}
			}
			else
			{
				renderRectangle(rectMarkOffsetScaled, renderInfo, g);
			}
		}

		private void renderRectangle(System.Drawing.Rectangle rectMarkScaled, RenderContext renderInfo, System.Drawing.Graphics g)
		{
			System.Drawing.Rectangle rect = rectMarkScaled;
			// Highlighters pass a fixed 255; other rectangles pass their stored Opacity for both
			// the fill and the border color.
			int opacity = IsHighlighter ? 255 : _XMLRectangle.Opacity;

			if (FillColor != null)
			{
				System.Drawing.Color fillColor = renderInfo.ConvertWin32ColorWithTransparency(opacity, FillColor.Red, FillColor.Green, FillColor.Blue);
				System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(fillColor);
				g.FillRectangle(brush, rect);
			}

			if (Border != null)
			{
				if (Border.Color != null)
				{
					// The border's pen width is scaled by the display ratio, and the dash pattern
					// is applied through ApplyDashStyle.
					float width = renderInfo.DisplayRatio.ScaleLength(Border.Width);
					System.Drawing.Color penColor = renderInfo.ConvertWin32ColorWithTransparency(opacity, Border.Color.Red, Border.Color.Green, Border.Color.Blue);
					System.Drawing.Pen pen = new System.Drawing.Pen(penColor, width);

					ImGearARTBorder.ApplyDashStyle(pen, Border.Style);
					g.DrawRectangle(pen, rect);
				}
			}
		}

		/// <summary>
		/// Grows the device bounds by the scaled border width on every side, using 1 when there is
		/// no border. Example: (10, 10, 100, 50) with a scaled width of 3 becomes (7, 7, 106, 56).
		/// </summary>
		private System.Drawing.Rectangle GetMarkScreenBounds(RenderContext renderInfo)
		{
			System.Drawing.Rectangle markScaledRect = renderInfo.DisplayRatio.ToDeviceRect((IImGearRectangle)Bounds);

			// Expand for drawing border so we sample borders for potential transparent pixels...
			int borderWidth = Border == null ? 1 : Border.Width;
			borderWidth = renderInfo.DisplayRatio.ScaleLength(borderWidth);

			// Don't forget to add in the width twice for total size or the centering of the mark
			// will be off as is the acutal size...
			markScaledRect = new System.Drawing.Rectangle(markScaledRect.Left - borderWidth, markScaledRect.Top - borderWidth, markScaledRect.Width + (2 * borderWidth), markScaledRect.Height + (2 * borderWidth));

			return markScaledRect;
		}

		private static System.Drawing.Rectangle convert2RectZeroOffset(ConverterBase ratio, System.Drawing.Point offsetPoint, ImGearRectangle rect)
		{
			System.Drawing.Rectangle returnRect = ratio.ToDeviceRect(rect);
			returnRect.X = returnRect.X - offsetPoint.X;
			returnRect.Y = returnRect.Y - offsetPoint.Y;
			return returnRect;
		}

		#endregion

		#region IImGearARTRenderable Members

		internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
		{
			if (visitor != null)
				visitor.Visit(this, settings, mapper);
		}

		#endregion

		#region IImGearARTmark Members

		/// <summary>
		/// Writes the XML type directly, with no rights check and no PropertyChanged event.
		/// </summary>
		internal override void SetMarkType(ImGearARTMarkType markType)
		{
			_XMLRectangle.Mark.Type = (int)markType;
		}

		#endregion

		#region IImGearARTMovable Members

		/// <summary>
		/// Both steps use the property setters, so moving needs the View and Move rights and can
		/// raise separate X and Y changes.
		/// </summary>
		public override void Move(int offsetX, int offsetY)
		{
			X = X + offsetX;
			Y = Y + offsetY;
		}

		#endregion

		#region IImGearARTRotatable Members

		/// <summary>
		/// The rotated rectangle is written back through the setters, so rotating needs the Move
		/// and Resize rights.
		/// </summary>
		public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
		{
			ImGearRectangle rect = XmlConverter.ToXmlBounds(_XMLRectangle.Bounds);
			rect = rotateRectangleAround(center, rect, rotationAngle);
			X = rect.Left;
			Y = rect.Top;
			Width = rect.Width;
			Height = rect.Height;
		}

		#endregion

		#region IImGearARTFlippable Members

		/// <summary>
		/// Works like Rotate: the flipped rectangle is written back through the X, Y, Width and
		/// Height setters.
		/// </summary>
		public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
		{
			ImGearRectangle rect = XmlConverter.ToXmlBounds(_XMLRectangle.Bounds);
			rect = flipRectangleAround(center, rect, flipMode);
			X = rect.Left;
			Y = rect.Top;
			Width = rect.Width;
			Height = rect.Height;
		}

		#endregion

		#region rectangle methods to allow for the addition of outlines
		/// <summary>
		/// This method takes the display, and calculates the bounding rectangle for
		/// the mark.
		/// </summary>
		/// <param name="pageDisplay">Display for which to calculate the
		/// bounding rectangle.</param>
		/// <returns>The bounding rect in the image's resolution.</returns>
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			// With a colored border, the padding is half the device-scaled border width plus one:
			// a scaled width of 6 gives 4. A fill with no colored border adds the bare corners
			// with zero padding.
			MarkGeometry bc = new MarkGeometry(pageDisplay);

			/* Increase our bounds if there is a border or a fill. */
			if ((FillColor != null) || (Border != null))
			{
				int halfBorderWidth = Border != null && Border.Color != null ? bc.ScaleToDevice(Border.Width) / 2 + 1 : 0;
				bc.AddPoint(new ImGearPoint(X - halfBorderWidth, Y - halfBorderWidth));
				bc.AddPoint(new ImGearPoint(X + Width + halfBorderWidth, Y + Height + halfBorderWidth));
			}

			// Expand that for the selection points (some can be outside the mark)
			bc.AddSelectionPoints(this.SelectionType, this.SelectionPoints, 4, this.Bounds, 4);

			// convert to Rectangle
			return bc.GetBounds();
		}
		#endregion

		#region IImGearARTUserData Members

		/// <summary>
		/// Stores the current user data in the mark's XML before raising the save callback.
		/// </summary>
		internal override void SaveUserData()
		{
			if (_XMLRectangle != null && _XMLRectangle.Mark != null)
			{
				_XMLRectangle.Mark.UserData = GetUserData();
				OnUserDataSave(_XMLRectangle.Mark);
			}
		}

		/// <summary>
		/// m_userData is cleared first, so a mark with missing or empty user data ends up with
		/// none, and OnUserDataLoad runs only when data is non-empty.
		/// </summary>
		internal override void LoadUserData(LoadContext context)
		{
			m_userData = null;
			if (_XMLRectangle != null && _XMLRectangle.Mark != null)
			{
				if (_XMLRectangle.Mark.UserData != null)
				{
					if (_XMLRectangle.Mark.UserData.Length > 0)
					{
						SetUserData(_XMLRectangle.Mark.UserData);
						OnUserDataLoad(_XMLRectangle.Mark);
					}
				}
			}
		}

		#endregion

	}
}
