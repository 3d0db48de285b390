/*
 * Implements a ruler annotation whose state lives entirely in one ruler XML record, m_RulerXML.
 * Every property reads and writes that record through ArtXmlConverter. A ruler can be built from
 * two points, from explicit settings, from an existing record, or from an older MarkRecord whose
 * sub-items carry ruler points and label text. WriteRecord produces that older form again.
 * DrawMark draws the line with a perpendicular tick at each end, and the measured length as text
 * that is rotated to the display orientation and blended by Opacity. BeginUpdate and EndUpdate
 * copy Bounds and user data into and out of the record around an update.
 */
namespace ImageGear.ART
{
	using System;
	using System.Xml.Serialization;
	using System.Drawing;
	using ImageGear.Core;
	using ImageGear.Display;
	using ArtRendering;

	/// <summary>
	/// Points[0] of the record is the start and Points[1] is the end. The Bounds property is
	/// derived from them, so the record's own Bounds field only matches it after BeginUpdate, Move
	/// or a constructor sets it.
	/// </summary>
	public class ImGearARTRuler: ImGearARTMark, IImGearARTRuler
	{
		override public bool Visible
		{
			get {return m_RulerXML.Mark.Visible;}
			set {m_RulerXML.Mark.Visible = value;}
		}

		override public ImGearARTMarkType Type
		{
			get {return (ImGearARTMarkType)m_RulerXML.Mark.Type;}
		}

 		/// <summary>
 		/// Built from the two end points rather than from m_RulerXML.Bounds, so it follows
 		/// StartPoint and EndPoint immediately.
 		/// </summary>
 		override public ImGearRectangle Bounds
 		{
 			get {return new ImGearRectangle(StartPoint, EndPoint);}
 		}

		override internal ImGearARTSelectionType SelectionType
		{
			get {return ImGearARTSelectionType.POINTLIST;}
		}
	
		/// <summary>
		/// Returns a new two-element array, start first and then end, to match the POINTLIST
		/// selection type.
		/// </summary>
		override internal Object SelectionData
		{
			get
			{
				ImGearPoint[] data = new ImGearPoint[2];
				data[0] = StartPoint;
				data[1] = EndPoint;
				return data;
			}
		}
		public ImGearPoint StartPoint
		{
			get {return ArtXmlConverter.PointFromXml(m_RulerXML.Points[0]);}
			set {m_RulerXML.Points[0] = ArtXmlConverter.PointXmlFromPoint(value);}
		}

		public ImGearPoint EndPoint
		{
			get {return ArtXmlConverter.PointFromXml(m_RulerXML.Points[1]);}
			set {m_RulerXML.Points[1] = ArtXmlConverter.PointXmlFromPoint(value);}
		}

		public IImGearRGBQuad Color
		{
			get {return ArtXmlConverter.RgbFromXml(m_RulerXML.Line.Color);}
			set {m_RulerXML.Line.Color = ArtXmlConverter.RgbXmlFromQuad(value);}
		}

		public Int32 Width
		{
			get {return m_RulerXML.Line.Width;}
			set {m_RulerXML.Line.Width = (int)value;}
		}

		public ImGearARTPenStyle Style
		{
			get {return (ImGearARTPenStyle)m_RulerXML.Line.Style;}
			set {m_RulerXML.Line.Style = (int)value;}
		}

		/// <summary>
		/// Used as an alpha value in the range 0 to 255. DrawMark divides it by 255 for the label,
		/// WriteRecord flags a shadow when it is below 0xff, and the legacy constructor sets 0x7F
		/// when a shadow is present.
		/// </summary>
		public Int32 Opacity
		{
			get {return m_RulerXML.Opacity;}
			set {m_RulerXML.Opacity = value;}
		}

		/// <summary>
		/// The measured X length is the pixel difference × AspectNumeratorX / AspectDenominatorX,
		/// computed in double. A zero denominator therefore yields infinity or NaN rather than an
		/// exception.
		/// </summary>
		public Int32 AspectNumeratorX
		{
			get {return m_RulerXML.AspectNumeratorX;}
			set {m_RulerXML.AspectNumeratorX = value;}
		}
	
		public Int32 AspectDenominatorX
		{
			get {return m_RulerXML.AspectDenominatorX;}
			set {m_RulerXML.AspectDenominatorX = value;}
		}

		public Int32 AspectNumeratorY
		{
			get {return m_RulerXML.AspectNumeratorY;}
			set {m_RulerXML.AspectNumeratorY = value;}
		}

		public Int32 AspectDenominatorY
		{
			get {return m_RulerXML.AspectDenominatorY;}
			set {m_RulerXML.AspectDenominatorY = value;}
		}

		public Int32 StartLineLength
		{
			get {return m_RulerXML.StartLineLength;}
			set {m_RulerXML.StartLineLength = value;}
		}

		public Int32 EndLineLength
		{
			get {return m_RulerXML.EndLineLength;}
			set {m_RulerXML.EndLineLength = value;}
		}

		/// <summary>
		/// Number of decimal places shown in the drawn length, capped at 10. A value of 0 or less
		/// shows no fractional digits. For example, 2 builds the format "0.00", so 12.346 prints as
		/// 12.35.
		/// </summary>
		public Int32 Precision
		{
			get {return m_RulerXML.Precision;}
			set {m_RulerXML.Precision = value;}
		}

		/// <summary>
		/// In DrawMark the "%d" is removed and the remaining text is appended after the number, so
		/// the number always comes first wherever "%d" stood. For example, "%d mm" becomes the
		/// number, a space, then " mm".
		/// </summary>
		public String Label
		{
			get {return m_RulerXML.Label;}
			set {m_RulerXML.Label = value;}
		}

		public String FontName
		{
			get {return m_RulerXML.Font.Name;}
			set {m_RulerXML.Font.Name = value;}
		}

		public Single FontSize
		{
			get {return m_RulerXML.Font.Size;}
			set {m_RulerXML.Font.Size = value;}
		}

		/// <summary>
		/// Writes the same Font.Style integer as FontStyleART, so the two views always agree.
		/// </summary>
		[Obsolete("Use FontStyleART property instead.")]
		public FontStyle FontStyle
		{
			get {return (FontStyle)m_RulerXML.Font.Style;}
			set {m_RulerXML.Font.Style = (int)value;}
		}

		public ImGearARTFontStyles FontStyleART
		{
			get {return (ImGearARTFontStyles)m_RulerXML.Font.Style;}
			set {m_RulerXML.Font.Style = (int)value;}
		}
		public bool FontDisablePPM
		{
			get { return m_RulerXML.Font.DisablePPM; }
			set { m_RulerXML.Font.DisablePPM = value; }
		}

		
		/// <summary>
		/// Starts as a new record from CreateRulerXml. The record-based constructor replaces it
		/// with the record it is given.
		/// </summary>
		private ImageGear.ART.XML.ImGearARTRulerXML m_RulerXML = ArtXmlConverter.CreateRulerXml();

		internal ImGearARTRuler(ImageGear.ART.XML.ImGearARTRulerXML RulerXML): base(ImGearARTMarkType.RULER)
		{
			m_RulerXML = RulerXML;
		}

		/// <summary>
		/// Both ends are first placed on the old bounds' top-left corner, so Bounds becomes a
		/// zero-size rectangle at that corner. The stored ruler points, which are relative to that
		/// corner, are then offset by it.
		/// </summary>
		internal ImGearARTRuler(MarkRecord oldRuler): base(ImGearARTMarkType.RULER)
		{
			m_RulerXML.Bounds = ArtXmlConverter.RectXmlFromRectangle(oldRuler.Bounds);
			Color = oldRuler.color1;
			StartPoint = new ImGearPoint(m_RulerXML.Bounds.X, m_RulerXML.Bounds.Y);
			EndPoint = StartPoint;
			Width = oldRuler.width;
			Style = (ImGearARTPenStyle)oldRuler.lineStyle;
			if (oldRuler.hasShadow != 0)
			{
				Opacity = 0x7F;
			}
        
			// Item types other than ruler points or text are ignored, and if several items match,
			// the last one wins. Example: bounds at (100,50) with stored points (0,0) and (40,30)
			// give ends at (100,50) and (140,80).
			foreach (DataItem tempund in oldRuler.unitsList) 
			{
				if (tempund.userUnit is RulerPointsData)
				{
					RulerPointsData tempRuler = (RulerPointsData)tempund.userUnit;
					ImGearPoint tempOldPoint = tempRuler.points[0];
					ImGearRectangle tempRecthh = this.Bounds;
					tempOldPoint.Offset(tempRecthh.Left, Bounds.Top);
					StartPoint = tempOldPoint;
					tempOldPoint = tempRuler.points[1];
					// Bounds is read again after StartPoint changed. Its Left and Top still equal
					// the corner while the stored offsets are non-negative, because EndPoint still
					// sits on the corner.
					ImGearRectangle tempRec2 = this.Bounds;
					tempOldPoint.Offset(tempRec2.Left, Bounds.Top);
					EndPoint = tempOldPoint;
					AspectNumeratorX = tempRuler.rNumeratorX;
					AspectDenominatorX = tempRuler.rDenominatorX;
					AspectNumeratorY = tempRuler.rNumeratorY;
					AspectDenominatorY = tempRuler.rDenominatorY;
					StartLineLength = tempRuler.startLineLength;
					EndLineLength = tempRuler.endLineLength;
					Precision = tempRuler.precision;
				}
				else if (tempund.userUnit is TextPayload)
				{
					TextPayload labelText = (TextPayload)tempund.userUnit;
					Label = labelText.text;
				}
			}
			// The font is taken from the old record after the loop, so it is set regardless of
			// which items were present.
			m_RulerXML.Font = ArtXmlConverter.FontXmlFromLogFont(oldRuler);

		}

		/// <summary>
		/// The reverse of the legacy constructor. Bounds comes from the record's Bounds field,
		/// while the points are stored relative to the computed Bounds' top-left. Example: ends at
		/// (100,50) and (140,80) are written as (0,0) and (40,30). hasShadow is only ever set,
		/// never cleared, here.
		/// </summary>
		internal override void WriteRecord(MarkRecord userUnit)
		{
			userUnit.Bounds = ArtXmlConverter.RectangleFromXml(m_RulerXML.Bounds);
			userUnit.color1 = new ImGearRGBQuad(Color);
			userUnit.width = (int)Width;
			userUnit.lineStyle = (int)Style;
			if (Opacity < 0xff)
			{
				userUnit.hasShadow = 1;
			}
        
			RulerPointsData rulerData = new RulerPointsData();
			rulerData.points[0] = StartPoint;
			rulerData.points[1] = EndPoint;
			rulerData.points[0].Offset(-Bounds.Left, -Bounds.Top);
			rulerData.points[1].Offset(-Bounds.Left, -Bounds.Top);
			rulerData.rNumeratorX = AspectNumeratorX;
			rulerData.rDenominatorX = AspectDenominatorX;
			rulerData.rNumeratorY = AspectNumeratorY;
			rulerData.rDenominatorY = AspectDenominatorY;
			rulerData.startLineLength = StartLineLength;
			rulerData.endLineLength = EndLineLength;
			rulerData.precision = Precision;
			userUnit.AddList("OiAnoDat", rulerData);

			
			ArtXmlConverter.FontXmlToLogFont(m_RulerXML.Font, userUnit);
			TextPayload labelText = new TextPayload();
			labelText.text = Label;
			userUnit.AddList("OiAnText", labelText);

		}

		/// <summary>
		/// The aspect fields keep the record defaults, so the drawn number is in whatever units
		/// those defaults give.
		/// </summary>
		public ImGearARTRuler(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color): base(ImGearARTMarkType.RULER)
		{
			m_RulerXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = color;
			Label = "%d mm";
		}
		/// <summary>
		/// The resolution is converted to meters so that denominator × rounded dots per meter gives
		/// millimetres. Example: 300 DPI is about 11811 dots per meter, so a horizontal run of 118
		/// pixels measures 118 × 1000 / 11811 ≈ 9.99 mm.
		/// </summary>
		public ImGearARTRuler(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, IImGearResolution resolution): base(ImGearARTMarkType.RULER)
		{
			m_RulerXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = color;
			Label = "%d mm";
			resolution.ConvertUnits(ImGearResolutionUnits.METERS);
			int numerator = 1000;
			int denominator = 1;
			AspectNumeratorX = AspectNumeratorY = numerator;
			AspectDenominatorX = (int)(denominator * Math.Round((double)resolution.XNumerator/(double)resolution.XDenominator));
			AspectDenominatorY = (int)(denominator * Math.Round((double)resolution.YNumerator/(double)resolution.YDenominator));
		}
		/// <summary>
		/// Identical to the overload below except that the style is a System.Drawing.FontStyle,
		/// which ends up in the same Font.Style integer.
		/// </summary>
		[Obsolete("Use ImGearARTRuler(ImGearPoint, ImGearPoint, IImGearRGBQuad, ImGearARTPenStyle, Int32, Int32, Int32, Int32, Int32, Int32, Int32, Int32, Int32, String, String, float, ImGearARTFontStyles) overload instead.")]
		public ImGearARTRuler(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, ImGearARTPenStyle style, Int32 width, Int32 opacity, Int32 aspectNumeratorX, Int32 aspectDenominatorX, Int32 aspectNumeratorY, Int32 aspectDenominatorY, Int32 startLineLength, Int32 endLineLength, Int32 precision, String label, String fontName, Single fontSize, FontStyle fontStyle): base(ImGearARTMarkType.RULER)
		{
			m_RulerXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = color;
			Width = width;
			Style = style;
			Opacity = opacity;
			AspectNumeratorX = aspectNumeratorX;
			AspectDenominatorX = aspectDenominatorX;
			AspectNumeratorY = aspectNumeratorY;
			AspectDenominatorY = aspectDenominatorY;
			StartLineLength = startLineLength;
			EndLineLength = endLineLength;
			Precision = precision;
			Label = label;
			FontName = fontName;
			FontSize = fontSize;
			FontStyle = fontStyle;
		}
		public ImGearARTRuler(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, ImGearARTPenStyle style, Int32 width, Int32 opacity, Int32 aspectNumeratorX, Int32 aspectDenominatorX, Int32 aspectNumeratorY, Int32 aspectDenominatorY, Int32 startLineLength, Int32 endLineLength, Int32 precision, String label, String fontName, Single fontSize, ImGearARTFontStyles fontStyle): base(ImGearARTMarkType.RULER)
		{
			m_RulerXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = color;
			Width = width;
			Style = style;
			Opacity = opacity;
			AspectNumeratorX = aspectNumeratorX;
			AspectDenominatorX = aspectDenominatorX;
			AspectNumeratorY = aspectNumeratorY;
			AspectDenominatorY = aspectDenominatorY;
			StartLineLength = startLineLength;
			EndLineLength = endLineLength;
			Precision = precision;
			Label = label;
			FontName = fontName;
			FontSize = fontSize;
			FontStyleART = fontStyle;
		}
		/// <summary>
		/// Returns the field itself, and GetState passes that same object on.
		/// </summary>
		internal XML.ImGearARTRulerXML GetRulerXml()
		{
			return m_RulerXML;
		}
		internal override Object GetState()
		{
			return GetRulerXml();
		}

		/// <summary>
		/// Works in device coordinates for the lines and the text, but measures the length from the
		/// mark-space points. The label is rendered into its own bitmap so it can be rotated and
		/// alpha-blended as a whole.
		/// </summary>
		internal override void DrawMark(DrawContext e, System.Drawing.Graphics graphics)
		{

			ImGearPoint origStartPoint = this.StartPoint;
			ImGearPoint origEndPoint = this.EndPoint;

			Point tempStartPoint = e.Converter.ConvertMarkToDrawablePoint(origStartPoint);
			Point tempEndPoint = e.Converter.ConvertMarkToDrawablePoint(origEndPoint);
			float width = e.Converter.ConvertMarkToDrawableValue((int)this.Width );
			// Half the device pen width, rounded up and at least 1. For example, a width of 5
			// gives (5+1)/2 = 3.
			int roundWidth = (int)Math.Max(1.0f, (width + 1)/2);
		
			Color tempColor = e.GetDrawColor(this.Opacity, Color.Red, Color.Green, Color.Blue);
			System.Drawing.Pen graphicsPen = new System.Drawing.Pen(tempColor, width);
			ImGearARTBorder.ApplyPenStyle(graphicsPen, this.Style);
		
			ImGearPoint[] pts = new ImGearPoint[]{new ImGearPoint(), new ImGearPoint()};	
			pts[0].X = tempStartPoint.X;
			pts[0].Y = tempStartPoint.Y;

			pts[1].X = tempEndPoint.X;
			pts[1].Y = tempEndPoint.Y;
			
			// The start is taken from element 0 of the index-0 result and the end from element 1
			// of the index-1 result. rectPts is then overwritten with those two points so the
			// ticks are placed on the drawn line ends.
			ImGearPoint[] rectPts = ImGearARTLine.ComputeHeadPoints(pts, 0.0, 0, roundWidth);

			Point[] tempPoints = new Point[2];
			tempPoints[0].X = rectPts[0].X;
			tempPoints[0].Y = rectPts[0].Y;
			rectPts = ImGearARTLine.ComputeHeadPoints(pts, 0.0, 1, roundWidth);
			tempPoints[1].X = rectPts[1].X;
			tempPoints[1].Y = rectPts[1].Y;
			rectPts[0].X = tempPoints[0].X;
			rectPts[0].Y = tempPoints[0].Y;
			rectPts[1].X = tempPoints[1].X;
			rectPts[1].Y = tempPoints[1].Y;
			graphics.DrawLines(graphicsPen, tempPoints);

			// Each tick is built from two half-length points at +π/2 and −π/2, so its full length
			// is about StartLineLength. Integer division drops one unit for odd values: 7 gives 3
			// + 3. These lengths are used as given, without ConvertMarkToDrawableValue.
			ImGearPoint[] startLinePoints = ImGearARTLine.ComputeHeadPoints(rectPts, Math.PI/2, 0, this.StartLineLength/2);

			tempPoints[1].X = startLinePoints[0].X;
			tempPoints[1].Y = startLinePoints[0].Y;
			startLinePoints = ImGearARTLine.ComputeHeadPoints(rectPts, -Math.PI/2, 0, this.StartLineLength/2);
			tempPoints[0].X = startLinePoints[0].X;
			tempPoints[0].Y = startLinePoints[0].Y;
			graphics.DrawLines(graphicsPen, tempPoints);
		
			startLinePoints = ImGearARTLine.ComputeHeadPoints(rectPts, Math.PI/2, 1, this.EndLineLength/2);
			tempPoints[1].X = startLinePoints[0].X;
			tempPoints[1].Y = startLinePoints[0].Y;
			startLinePoints = ImGearARTLine.ComputeHeadPoints(rectPts, -Math.PI/2, 1, this.EndLineLength/2);
			tempPoints[0].X = startLinePoints[0].X;
			tempPoints[0].Y = startLinePoints[0].Y;
			graphics.DrawLines(graphicsPen, tempPoints);

			// The anchor's Y is the larger Y of the two ends, and its X is the X of the end that
			// has that Y. When the Ys are equal, EndPoint's X is used. Both are then shifted by 5
			// in mark coordinates.
			ImGearPoint rightLabelPoint = new ImGearPoint();
			rightLabelPoint.X = Math.Max(StartPoint.X, this.EndPoint.X);
			if (StartPoint.X > this.EndPoint.X)
				if (StartPoint.Y > this.EndPoint.Y)
					rightLabelPoint.Y = Math.Max(StartPoint.Y, this.EndPoint.Y);
				else
				{
					rightLabelPoint.Y = Math.Max(StartPoint.Y, this.EndPoint.Y);
					rightLabelPoint.X = Math.Min(StartPoint.X, this.EndPoint.X);
				}
			else
				if (StartPoint.Y > this.EndPoint.Y)
				{
					rightLabelPoint.Y = Math.Max(StartPoint.Y, this.EndPoint.Y);
					if (StartPoint.X < this.EndPoint.X)
						rightLabelPoint.X = Math.Min(StartPoint.X, this.EndPoint.X);
				}
				else
					rightLabelPoint.Y = Math.Max(StartPoint.Y, this.EndPoint.Y);
			rightLabelPoint.Y += 5;
			rightLabelPoint.X += 5;
			Point rightLabelCoordinates = e.Converter.ConvertMarkToDrawablePoint(rightLabelPoint);

			// X and Y differences are scaled separately by their aspect ratios before the
			// Euclidean length is taken, so non-square pixels measure correctly.
			double ruleInUnits = (double)Math.Abs(origStartPoint.X - origEndPoint.X) * AspectNumeratorX / AspectDenominatorX;
			double ruleYInUnits = (double)Math.Abs(origStartPoint.Y - origEndPoint.Y) * AspectNumeratorY / AspectDenominatorY;
			double ruleLength = Math.Sqrt(ruleInUnits * ruleInUnits + ruleYInUnits * ruleYInUnits);
			
			StringFormat drawFormat = StringFormat.GenericDefault;
			drawFormat.Alignment = StringAlignment.Near;
			drawFormat.LineAlignment = StringAlignment.Near;
			Font tempFont = e.Converter.ScaleFontToDevice(m_RulerXML.Font);
			SolidBrush tempBrush = new SolidBrush(tempColor);
			// Adds one "0" per decimal place. For example, Precision 3 gives "0.000".
			string format = "0.";
			int limit = Math.Min(this.Precision, 10);
			for (;limit-- > 0;)
				format += "0";
			string message = ruleLength.ToString(format);
			String extraLabel = this.Label;
			extraLabel = extraLabel.Replace("%d", "");
			extraLabel = extraLabel.Replace("  ", " ");
			message = String.Format("{0} {1}", message, extraLabel);
			SizeF labelIterativeSize = new SizeF();
			labelIterativeSize = graphics.MeasureString(message, tempFont);
			// Shifts the anchor so the rotated text extends away from the ruler in the current
			// orientation. For example, BOTTOM_RIGHT moves it left by the text width and up by its
			// height.
			SizeF measureText = RulerMeasureString(labelIterativeSize, e.Converter.FinalOrientation);
			rightLabelCoordinates.X += (int)Math.Round(measureText.Width);
			rightLabelCoordinates.Y += (int)Math.Round(measureText.Height);
			RectangleF messageRect = new RectangleF(0,0,labelIterativeSize.Width, labelIterativeSize.Height);

			
			messageRect = ImGearARTMark.ScaleUsingDPI(messageRect,graphics);

			Bitmap tempMessageMarkBitmap = new Bitmap((int)messageRect.Width, (int)messageRect.Height, graphics);
			Graphics messageGraphics = Graphics.FromImage(tempMessageMarkBitmap);

			float xPagBitSize;
			float yPagBitSize;

			// A 90-degree rotation swaps the bitmap's width and height, so the destination size is
			// swapped to match.
			if (ImGearPageDisplay.IsDrawOrientationVertical(e.Converter.FinalOrientation))
			{
				xPagBitSize = messageRect.Height;
				yPagBitSize = messageRect.Width;
			}
			else
			{
				xPagBitSize = messageRect.Width;
				yPagBitSize = messageRect.Height;
			}

			messageGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			messageGraphics.DrawString(message, tempFont, tempBrush, 0, 0, drawFormat);
								 
			RotateFlipType rotateType = ImGearPageDisplay.ConvertOrientationToRotateFlipType(e.Converter.FinalOrientation);
			
			tempMessageMarkBitmap.RotateFlip(rotateType);

			System.Drawing.Imaging.ImageAttributes ia = new System.Drawing.Imaging.ImageAttributes();
			System.Drawing.Imaging.ColorMatrix cm = new System.Drawing.Imaging.ColorMatrix();
			cm.Matrix00 = cm.Matrix11 = cm.Matrix22 = 1.0f;
			// Only the alpha channel is scaled. Opacity 255 leaves the text opaque and 127 makes
			// it about half transparent; the line colour gets its opacity from GetDrawColor
			// instead.
			cm.Matrix33 = this.Opacity/255.0f;
			cm.Matrix44 = 1.0f;
			ia.SetColorMatrix(cm, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Bitmap);
		
			// The whole rotated bitmap, from its origin at the computed size, is drawn at the
			// shifted anchor.
			Rectangle tempMessageRect = new Rectangle(rightLabelCoordinates.X, rightLabelCoordinates.Y, (int)xPagBitSize, (int)yPagBitSize);
			graphics.DrawImage(tempMessageMarkBitmap, tempMessageRect, 0, 0, (int)xPagBitSize, (int)yPagBitSize, GraphicsUnit.Pixel, ia);

			messageGraphics.Dispose();
			tempMessageMarkBitmap.Dispose();
			

		}
		/// <summary>
		/// Returns the offset to add to the anchor, not a size. Vertical orientations use the text
		/// width along Y. For example, an 80×14 label gives (0,-80) for LEFT_BOTTOM and (-14,-80)
		/// for RIGHT_BOTTOM.
		/// </summary>
		static private System.Drawing.SizeF RulerMeasureString(SizeF size, ImGearOrientationModes orient)
		{
            // Note that the order of cases does not match that in constants!
			switch (orient)
			{
				case ImGearOrientationModes.BOTTOM_LEFT:
					return new SizeF(0, -size.Height);
				case ImGearOrientationModes.BOTTOM_RIGHT:
					return new SizeF(-size.Width, -size.Height);
				case ImGearOrientationModes.LEFT_BOTTOM:
					return new SizeF(0, -size.Width);
				case ImGearOrientationModes.RIGHT_BOTTOM:
					return new SizeF(-size.Height, -size.Width);
				case ImGearOrientationModes.RIGHT_TOP:
					return new SizeF(-size.Height, 0);
				case ImGearOrientationModes.TOP_RIGHT :
					return new SizeF(-size.Width, 0);
				case ImGearOrientationModes.TOP_LEFT :
				default:
					return new SizeF(0, 0);
			}
		}


		/// <summary>
		/// Drawing is delegated to the supplied renderer. With a null renderer nothing is drawn.
		/// </summary>
		internal override void PaintSelectionLayer(IMarkRenderer renderer, MarkBase markBase, CoordinateMapper mapper)
		{
			if (renderer != null)
				renderer.Draw(this, markBase, mapper);
		}

		internal override void ApplyMarkType(ImGearARTMarkType markType)
		{
			m_RulerXML.Mark.Type = (int)markType;
		}

		/// <summary>
		/// Uses the page-wide static renderer. When none is set, every point reports OUTSIDE.
		/// </summary>
		internal override ImGearARTMarkHitTest HitTestDevicePoint(ImGearDoublePoint p, MarkBase markBase, CoordinateMapper mapper)
		{
			if (ImGearARTPage.m_markRenderer != null)
				return ImGearARTPage.m_markRenderer.HitTest(this, p, markBase, mapper);
			else
				return ImGearARTMarkHitTest.OUTSIDE;
		}

		/// <summary>
		/// Shifts the record's Bounds and every stored point by the same amount, so the derived
		/// Bounds moves with them.
		/// </summary>
		override public void Move(int offsetX, int offsetY)
		{
			m_RulerXML.Bounds.X += offsetX;
			m_RulerXML.Bounds.Y += offsetY;
			foreach (ImageGear.ART.XML.ImGearARTXMLpoint point in m_RulerXML.Points)
			{
				point.X += offsetX;
				point.Y += offsetY;
			}
		}

		/// <summary>
		/// Rewrites the record's Bounds from the current points and serializes the user data into
		/// the record's Mark, so the record is complete before it is used.
		/// </summary>
		internal override void BeginUpdate()
		{
			if (m_RulerXML != null)
			{
				m_RulerXML.Bounds = ArtXmlConverter.RectXmlFromRectangle(this.Bounds);
			}
			if (m_RulerXML != null && m_RulerXML.Mark != null)
				m_RulerXML.Mark.UserData = UserDataToString();
		}
		/// <summary>
		/// The user data is cleared first, so a missing or empty stored string leaves it null
		/// instead of keeping the old value.
		/// </summary>
		internal override void EndUpdate()
		{
			
			userDataValue = null;
			if (m_RulerXML != null && m_RulerXML.Mark != null && m_RulerXML.Mark.UserData != null && m_RulerXML.Mark.UserData.Length > 0 )
				StringToUserData(m_RulerXML.Mark.UserData);	
		}
	}
}
