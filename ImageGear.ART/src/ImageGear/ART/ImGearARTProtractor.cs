using System;
using System.Drawing;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Formats;
using ArtRendering;

namespace ImageGear.ART
{
	/// <summary>
	/// A protractor mark is designed to help measure angles and clearly mark them. 
	/// The protractor consists of a three points, an arc (optional and can be zero in size).
	/// </summary>
	public class ImGearARTProtractor : ImGearARTMark, IImGearARTProtractor
	{
		#region Internal members

        private ImageGear.ART.XML.ImGearARTProtractorXML markXml = 
			ArtXmlConverter.CreateProtractorXml();

        internal ImGearARTProtractor(XML.ImGearARTProtractorXML markXML) : 
			base(ImGearARTMarkType.PROTRACTOR)
        {
			markXml = markXML;
        }

		internal ImGearARTProtractor(MarkRecord data) :
			base (ImGearARTMarkType.PROTRACTOR)
		{
			// Points in the binary record are stored relative to the bounds corner, so Bounds must
			// be set before they are read and offset.
			markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(data.Bounds);

			Color = data.color1;

			// All three points start at the bounds corner so the mark is valid even when the
			// record holds no ProtractorData.
			ImGearPoint commonStartPoint = new ImGearPoint(markXml.Bounds.X, markXml.Bounds.Y);

			StartPoint = commonStartPoint;
			HeadPoint = commonStartPoint;
			EndPoint = commonStartPoint;

			Width = data.PenWidth;
			Style = (ImGearARTPenStyle)data.PenStyle;
			// The binary format only stores a transparency flag, so any nonzero value maps to half
			// opacity, 127 of 255.
			if (0 != data.IsTransparency)
			{
				Opacity = 127;// 50% opacity
			}

			// When more than one ProtractorData item is present, the last one wins.
			foreach (DataItem value in data.Customs)
			{
				if (value.Value is ProtractorData)
				{
					ProtractorData markData =
						(ProtractorData)value.Value;
					ImGearPoint startPoint = markData.Points[0];
                    startPoint.Offset(markXml.Bounds.X,
                                      markXml.Bounds.Y);
					StartPoint = startPoint;
					ImGearPoint headPoint = markData.Points[1];
                    headPoint.Offset(markXml.Bounds.X,
                                     markXml.Bounds.Y);
					HeadPoint = headPoint;
					ImGearPoint endPoint = markData.Points[2];
                    endPoint.Offset(markXml.Bounds.X,
                                    markXml.Bounds.Y);
					EndPoint = endPoint;

					AspectNumeratorX = markData.ArcAspectNumeratorX;
					AspectDenominatorX = markData.ArcAspectDenominatorX;
					AspectNumeratorY = markData.ArcAspectNumeratorY;
					AspectDenominatorY = markData.ArcAspectDenominatorY;
					ArcRadius = markData.ArcRadius;
					Precision = markData.Precision;
				}
			}
			// The font is read last from the record's log font fields, whatever the custom items
			// held.
			markXml.Font = ArtXmlConverter.FontXmlFromLogFont(data);
		}

		internal override void WriteRecord(MarkRecord data)
		{
            // Bounds is written from the stored XML bounds, which BeginUpdate keeps in line with
            // the points.
            data.Bounds = ArtXmlConverter.RectangleFromXml(markXml.Bounds);

			data.color1 = new ImGearRGBQuad(Color);
			data.PenWidth = Width;
			data.PenStyle = (int)Style;
			// Any opacity below 255 is saved only as the transparency flag, so a later load
			// restores it as 127.
			if (Opacity < 255)
			{
				data.IsTransparency = 1;
			}

            ProtractorData markData = 
                new ProtractorData();

			markData.Points[0] = StartPoint;
			markData.Points[1] = HeadPoint;
			markData.Points[2] = EndPoint;

			// Points are made relative to the bounds corner, the reverse of the offset applied
			// when a record is read.
			markData.Points[0].Offset((-1) * markXml.Bounds.X,
                                      (-1) * markXml.Bounds.Y);
			markData.Points[1].Offset((-1) * markXml.Bounds.X,
                                      (-1) * markXml.Bounds.Y);
			markData.Points[2].Offset((-1) * markXml.Bounds.X, 
                                      (-1) * markXml.Bounds.Y);

			markData.ArcAspectNumeratorX = AspectNumeratorX;
			markData.ArcAspectDenominatorX = AspectDenominatorX;
			markData.ArcAspectNumeratorY = AspectNumeratorY;
			markData.ArcAspectDenominatorY = AspectDenominatorY;
			markData.ArcRadius = ArcRadius;
			markData.Precision = Precision;
			data.AddString("OiAnoDat", markData);

			// Font
            ArtXmlConverter.FontXmlToLogFont(markXml.Font, data);
		}

		#endregion

		#region Public members

		/// <summary>
		/// The ImGearARTProtractor constructor initializes a new instance of an ImGearARTProtractor class.
		/// </summary>
		/// 
		/// <param name="startPoint">ImGearPoint specifying the origin of the arcwhich measures the angle to highlight.</param>
		/// <param name="headPoint">ImGearPoint specifying the origin of the arcwhich measures the angle to highlight.</param>
		/// <param name="endPoint">ImGearPoint specifying the origin of the arcwhich measures the angle to highlight.</param>
		/// <param name="color">Color to be used for drawing the protractor.</param>
		public ImGearARTProtractor(ImGearPoint startPoint, ImGearPoint headPoint, ImGearPoint endPoint, IImGearRGBQuad
			 color) : base(ImGearARTMarkType.PROTRACTOR)
		{
			Color = color;
			StartPoint = new ImGearPoint((IImGearPoint)startPoint);
			HeadPoint = new ImGearPoint((IImGearPoint)headPoint);
			EndPoint = new ImGearPoint((IImGearPoint)endPoint);

			// The bounds are the rectangle spanning the start and end points, grown to include the
			// vertex; the arc is not included.
			ImGearRectangle boundRectangle = new ImGearRectangle((IImGearPoint)startPoint, (IImGearPoint)endPoint);
			boundRectangle.Join((IImGearPoint)headPoint);
            markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(boundRectangle);
		}

		/// <summary>
		/// The constructor initializes a new instance of an ImGearARTProtractor class. The mark properties are defined through the remained constructor parameters.
		/// </summary>
		/// 
		/// <param name="startPoint">ImGearPoint specifying the origin of the arcwhich measures the angle to highlight</param>
		/// <param name="headPoint">ImGearPoint specifying the origin of the arcwhich measures the angle to highlight.</param>
		/// <param name="endPoint">ImGearPoint specifying the origin of the arc which measures the angle to highlight.</param>
		/// <param name="color">Color to be used for drawing the protractor.</param>
		/// <param name="style">The pen style to be used for drawing the protractor.</param>
		/// <param name="width">The pen width to be used for drawing the protractor.</param>
		/// <param name="opacity">The opacity to be used for drawing the protractor.</param>
		/// <param name="aspectNumeratorX">The numerator on X-axis of the aspect to which the angle is measured.</param>
		/// <param name="aspectDenominatorX">The denominator on X-axis of the aspect to which the angle is measured.</param>
		/// <param name="aspectNumeratorY">The numerator on Y-axis of the aspect to which the angle is measured.</param>
		/// <param name="aspectDenominatorY">The denominator on Y-axis of the aspect to which the angle is measured.</param>
		/// <param name="arcRadius">The radius of the arc part of the protractor.</param>
		/// <param name="precision">Decimal places to be used in angle measurement values.</param>
		/// <param name="fontName">The name of the font to be used for drawing the angle measurement value.</param>
		/// <param name="fontSize">The font size to be used for drawing the angle measurement value.</param>
		/// <param name="fontStyle">The style of the font to be used for drawing the angle measurement value.</param>
		[System.Obsolete("Use ImGearARTProtractor(ImGearPoint, ImGearPoint, ImGearPoint, IImGearRGBQuad, ImGearARTPenStyle, Int32, Int32, Int32, Int32, Int32, Int32, Int32, Int32, String, float, ImGearARTFontStyles) overload instead.")]
		public ImGearARTProtractor(ImGearPoint startPoint, ImGearPoint headPoint, ImGearPoint endPoint, 
			IImGearRGBQuad color, ImGearARTPenStyle style, int width, int opacity, int aspectNumeratorX, 
			int aspectDenominatorX, int aspectNumeratorY, int aspectDenominatorY, int arcRadius, int precision, string fontName, float fontSize, 
			System.Drawing.FontStyle fontStyle)
			: base(ImGearARTMarkType.PROTRACTOR)
		{
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			HeadPoint = new ImGearPoint((IImGearPoint)headPoint);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);

			Color = color;
			Width = width;
			Style = style;
			Opacity = opacity;
			AspectNumeratorX = aspectNumeratorX;
			AspectDenominatorX = aspectDenominatorX;
			AspectNumeratorY = aspectNumeratorY;
			AspectDenominatorY = aspectDenominatorY;
			ArcRadius = arcRadius;
			Precision = precision;
			FontName = fontName;
			FontSize = fontSize;
			FontStyle = fontStyle;

			ImGearRectangle boundRectangle = new ImGearRectangle((IImGearPoint)startPoint, (IImGearPoint)endPoint);
			boundRectangle.Join((IImGearPoint)headPoint);
            markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(boundRectangle);
		}

		public ImGearARTProtractor(ImGearPoint startPoint, ImGearPoint headPoint, ImGearPoint endPoint,
			IImGearRGBQuad color, ImGearARTPenStyle style, int width, int opacity, int aspectNumeratorX,
			int aspectDenominatorX, int aspectNumeratorY, int aspectDenominatorY, int arcRadius, int precision,
			string fontName, float fontSize, ImGearARTFontStyles fontStyle) : base(ImGearARTMarkType.PROTRACTOR)
		{
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			HeadPoint = new ImGearPoint((IImGearPoint)headPoint);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);

			Color = color;
			Width = width;
			Style = style;
			Opacity = opacity;
			AspectNumeratorX = aspectNumeratorX;
			AspectDenominatorX = aspectDenominatorX;
			AspectNumeratorY = aspectNumeratorY;
			AspectDenominatorY = aspectDenominatorY;
			ArcRadius = arcRadius;
			Precision = precision;
			FontName = fontName;
			FontSize = fontSize;
			FontStyleART = fontStyle;

			ImGearRectangle boundRectangle = new ImGearRectangle((IImGearPoint)startPoint, (IImGearPoint)endPoint);
			boundRectangle.Join((IImGearPoint)headPoint);
            markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(boundRectangle);
		}

        internal ImageGear.ART.XML.ImGearARTProtractorXML GetXml()
        {
            return markXml;
        }

		internal override object GetState() 
		{
			return GetXml();
		}

		internal override void DrawMark(DrawContext info, Graphics dc)
		{
			ImGearPoint startImGearPoint = StartPoint;
			ImGearPoint headImGearPoint = HeadPoint;
			ImGearPoint endImGearPoint = EndPoint;

			Point startDrawablePoint = info.Converter.ConvertMarkToDrawablePoint(startImGearPoint);
			Point headDrawablePoint = info.Converter.ConvertMarkToDrawablePoint(headImGearPoint);
			Point endDrawablePoint = info.Converter.ConvertMarkToDrawablePoint(endImGearPoint);

			float width = info.Converter.ConvertMarkToDrawableValue(Width);

			System.Drawing.Color penColor = info.GetDrawColor(Opacity, (int)Color.Red,
				(int)Color.Green, (int)Color.Blue);
			Pen pen = new Pen(penColor, width);

			ImGearARTBorder.ApplyPenStyle(pen, Style);

            // Draw the main angle lines
            dc.DrawLines(pen, new Point[] { startDrawablePoint,
                                            headDrawablePoint,
                                            endDrawablePoint});

            // point2 is reused for each arm: the vertex first, then the far point, as ComputeAngle
            // expects.
            ImGearPoint[] point2 = new ImGearPoint[2];
            point2[0].X = headImGearPoint.X;
            point2[0].Y = headImGearPoint.Y;
            point2[1].X = startImGearPoint.X;
            point2[1].Y = startImGearPoint.Y;
            double angle1 = ComputeAngle(this, point2);
            point2[0].X = headImGearPoint.X;
            point2[0].Y = headImGearPoint.Y;
            point2[1].X = endImGearPoint.X;
            point2[1].Y = endImGearPoint.Y;
            double angle2 = ComputeAngle(this, point2);

            // angle1 and angle2 are directions in degrees; the difference is folded into 0..180 so
            // the label shows the inner angle whichever ray comes first. Example: angle1 = 30,
            // angle2 = 300 gives -270, then 90 after adding 360.
            double diffAngle = angle1 - angle2;
            if (diffAngle < 0)
            {
                diffAngle += 360;
            }
            // A difference above 180 is the reflex side; taking 360 minus it keeps the label at
            // the smaller angle, e.g. 270 becomes 90.
            if (diffAngle > 180)
            {
                diffAngle = 360 - diffAngle;
            }

            // From here point2[0] holds the vertex in drawable units and is the anchor for the
            // label.
            point2[0].X = headDrawablePoint.X;
            point2[0].Y = headDrawablePoint.Y;

            StringFormat stringFormat = StringFormat.GenericDefault;
            stringFormat.Alignment = StringAlignment.Near;
            stringFormat.LineAlignment = StringAlignment.Near;
            Font fontResized = info.Converter.ScaleFontToDevice(markXml.Font);
            SolidBrush brush = new SolidBrush(penColor);
            string precisionFormat = "0.";
            // Precision is capped at 10 decimal places, so a larger stored value still formats;
            // zero or negative Precision leaves the format "0." and the text has no decimals.
            int precisionAdd = Math.Min(Precision, 10);
            while (0 < precisionAdd--)
            {
                precisionFormat += "0";
            }
            string text = string.Format("{0}°", diffAngle.ToString(precisionFormat));
            SizeF textSizeF = dc.MeasureString(text, fontResized);
            RectangleF textRectangleF = new RectangleF(0, 0, textSizeF.Width, 
                textSizeF.Height);
            // The text is measured in the target Graphics units, then scaled by its DPI before it
            // sizes the off-screen bitmap it is drawn into.
            textRectangleF = ImGearARTMark.ScaleUsingDPI(textRectangleF, dc);
            Bitmap bitmap = new Bitmap((int)textRectangleF.Width, (int)
                textRectangleF.Height, dc);
            Graphics dcBitmap = Graphics.FromImage(bitmap);
            float bitmapWidth;
            float bitmapHeight;
            // Orientations that use a vertical flip also swap the axes, so the target rectangle
            // swaps width and height to match the bitmap after RotateFlip.
            if (ImageGear.Display.ImGearPageDisplay.IsDrawOrientationVertical(
                info.Converter.FinalOrientation))
            {
                bitmapWidth = textRectangleF.Height;
                bitmapHeight = textRectangleF.Width;
            }
            else
            {
                bitmapWidth = textRectangleF.Width;
                bitmapHeight = textRectangleF.Height;
            }
            dcBitmap.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
            dcBitmap.DrawString(text, fontResized, brush, 0, 0, 
                    stringFormat);
            // The label is drawn upright into the bitmap, then rotated or flipped to the display
            // orientation, so the text follows the page and not the screen axes.
            RotateFlipType rotateFlip = ImageGear.Display.ImGearPageDisplay.
                ConvertOrientationToRotateFlipType(info.Converter.
                FinalOrientation);
            bitmap.RotateFlip(rotateFlip);
            System.Drawing.Imaging.ImageAttributes imageAttr = 
                new System.Drawing.Imaging.ImageAttributes();
            // The identity colour matrix with Matrix33 = Opacity / 255 leaves colour unchanged and
            // scales only alpha; Opacity 127 gives about 0.5, which also applies to the label
            // text.
            System.Drawing.Imaging.ColorMatrix cm = new System.Drawing.
                Imaging.ColorMatrix();
            cm.Matrix00 = cm.Matrix11 = cm.Matrix22 = 1f;
            cm.Matrix33 = (float)Opacity/255;
            cm.Matrix44 = 1;
            imageAttr.SetColorMatrix(cm, System.Drawing.Imaging.
                ColorMatrixFlag.Default, System.Drawing.Imaging.
                ColorAdjustType.Bitmap);
            Rectangle destinationRectangle = new Rectangle(point2[0].X, 
                point2[0].Y, (int)bitmapWidth, (int)bitmapHeight);
            // After rotation the bitmap would spread away from the vertex in the wrong direction;
            // this offset moves it back so its corner stays at the vertex. Example: BOTTOM_RIGHT
            // shifts by minus the text width and minus the text height.
            SizeF adaptedBoundingBox = adaptBoundingBoxToRotateFlipType(
                textSizeF, info.Converter.FinalOrientation);
            destinationRectangle.X += (int)Math.Round(adaptedBoundingBox.
                Width);
            destinationRectangle.Y += (int)Math.Round(
                adaptedBoundingBox.Height);
            dc.DrawImage(bitmap, destinationRectangle, 
                0, 0, (int)bitmapWidth,
                (int)bitmapHeight, GraphicsUnit.Pixel, imageAttr);
            // The bitmap and its Graphics are used once per draw and are released here.
            dcBitmap.Dispose();
            bitmap.Dispose();
            // An ArcRadius of zero means no arc; only the lines and the label are drawn.
            if (0 != ArcRadius)
            {
                double distanceFromArcCenter = Math.Sqrt(Math.Pow(
                    StartPoint.X - HeadPoint.X, 2) + Math.Pow(StartPoint.Y -
                    HeadPoint.Y, 2));
                double distanceFromArcCenter2 = Math.Sqrt(Math.Pow(
                    EndPoint.X - HeadPoint.X, 2) + Math.Pow(EndPoint.Y -
                    HeadPoint.Y, 2));
                // The arc radius is capped by the shorter of the two arms, so the arc never
                // reaches past either line end. Example: arms 40 and 25 with ArcRadius 30 give 25.
                double finalArcRadius = Math.Min(Math.Min(
                    distanceFromArcCenter, distanceFromArcCenter2), ArcRadius);

                // Below half a unit the radius would round to zero, so DrawArc is skipped.
                if (finalArcRadius > 0.5)
                {
                    ImGearPoint arcRadiusPoint = HeadPoint;
                    arcRadiusPoint = new ImGearPoint(arcRadiusPoint.X,
                        HeadPoint.Y);
                    Point arcRadiusCenter = info.Converter.ConvertMarkToDrawablePoint(
                        arcRadiusPoint);
                    // DrawArc takes the bounding square of the circle, so the diameter, twice the
                    // radius, is converted and the square is centred by subtracting half of it.
                    int arcRadius = info.Converter.ConvertMarkToDrawableValue(
                        (int)Math.Round(finalArcRadius) * 2);
                    KeyValuePair<double, double> angles = GetAnglesForDrawArc(
                        info.Converter);
                    dc.DrawArc(pen, arcRadiusCenter.X - arcRadius / 2,
                        arcRadiusCenter.Y - arcRadius / 2, arcRadius,
                        arcRadius, (float)angles.Key, (float)angles.Value);
                }
            }
		}

        /// <summary>
        /// Returns the offset that keeps a rotated or flipped label anchored at the vertex.
        /// Orientations not listed, including the unchanged one, need no shift.
        /// </summary>
        private static SizeF adaptBoundingBoxToRotateFlipType(SizeF boundingBox,
            ImGearOrientationModes orientation)
        {
            switch (orientation)
            {
                case ImGearOrientationModes.BOTTOM_LEFT:
                    return new SizeF(0, -boundingBox.Height);
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    return new SizeF(-boundingBox.Width, -boundingBox.Height);
                case ImGearOrientationModes.LEFT_BOTTOM:
                    return new SizeF(0, -boundingBox.Width);
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    return new SizeF(-boundingBox.Height, -boundingBox.Width);
                case ImGearOrientationModes.RIGHT_TOP:
                    return new SizeF(-boundingBox.Height, 0);
                case ImGearOrientationModes.TOP_RIGHT:
                    return new SizeF(-boundingBox.Width, 0);
                default:
                    return new SizeF(0, 0);
            }
        }

        internal override void PaintSelectionLayer(IMarkRenderer renderer, MarkBase markBase, 
            CoordinateMapper mapper)
        {
            if (renderer != null)
            {
                renderer.Draw(this, markBase, mapper);
            }
        }

        /// <summary>
        /// Gets the angle which should be passed as parameters into 
        /// the graphics.DrawArc method. The angle offsets are calculated 
        /// based on the current orientation
        /// </summary>
        /// <param name="converter">The current rendering converter.</param>
        private KeyValuePair<double, double> GetAnglesForDrawArc(IMarkConverter
            converter)
        {
            // The helpers below work on two-element arrays of drawable X and Y.
            BinaryFunc<double[], double[], double[]> 
                getDirectionalVector = delegate(double[] v1,
                                    double[] v2)
            {
                return new double[] { v1[0] - v2[0], v1[1] - v2[1] };
            };

            UnaryFunc<double[], double> getModuleOfVector = delegate(
                double[] v)
            {
                return Math.Sqrt(v[0] * v[0] + v[1] * v[1]);
            };

            BinaryFunc<double[], double[], double> getScalarProduct = delegate(
                double[] v1, double[] v2)
            {
                return v1[0] * v2[0] + v1[1] * v2[1];
            };

            // The quadrant of v1 relative to v2 decides whether an acos angle, which only covers
            // 0..180, must be mirrored to 180..360. Zero components match the first test that
            // holds, so axis vectors fall into 1 or 2.
            BinaryFunc<double[], double[], int> getQuadrant =
                delegate(double[] v1, double[] v2)
                {
                    double[] vector = getDirectionalVector(v1, v2);
                    if (vector[0] >= 0 && vector[1] >= 0)
                    {
                        return 1;
                    }
                    if (vector[0] >= 0 && vector[1] <= 0)
                    {
                        return 2;
                    }
                    if (vector[0] <= 0 && vector[1] <= 0)
                    {
                        return 3;
                    }
                    return 4;
                };

            UnaryFunc<Point, double[]> adaptPointToPointList =
                delegate(Point point)
                {
                    return new double[] { point.X, point.Y };
                };

            // With no arc a default pair of zero start and sweep is returned, and the caller does
            // not draw it.
            if (ArcRadius <= 0)
            {
                return new KeyValuePair<double, double>();
            }
            // Angles are measured after conversion to drawable points, so the arc follows the
            // current rotation and flips, as DrawArc expects.
            double[] normalizedStartPoint = adaptPointToPointList(
                converter.ConvertMarkToDrawablePoint(StartPoint));
            double[] normalizedHeadPoint = adaptPointToPointList(
                converter.ConvertMarkToDrawablePoint(HeadPoint));
            double[] normalizedEndPoint = adaptPointToPointList(
                converter.ConvertMarkToDrawablePoint(EndPoint));

            // Calculate coordinates in u coordinate space
            double[] headStartVectorU = getDirectionalVector(normalizedStartPoint,
                normalizedHeadPoint);
            double[] headEndVectorU = getDirectionalVector(normalizedEndPoint,
                normalizedHeadPoint);
            double[] normal = new double[] { 1, 0 };
            // Each arm angle is the acos of its cosine with the X axis. An arm of zero length
            // divides by zero and gives NaN.
            double startAngleU = Math.Acos(getScalarProduct(normal, 
                headStartVectorU) / getModuleOfVector(headStartVectorU));
            double endAngleU = Math.Acos(getScalarProduct(normal, 
                headEndVectorU) / getModuleOfVector(headEndVectorU));
            startAngleU *= (180 / Math.PI);
            endAngleU   *= (180 / Math.PI);
            int quadrantStartU = getQuadrant(normalizedStartPoint,
                normalizedHeadPoint);
            int quadrantEndU   = getQuadrant(normalizedEndPoint,
                normalizedHeadPoint);
            // In drawable space Y grows downward, as DrawArc expects; arms with a negative Y
            // component get 360 minus the angle so both angles run 0..360 the same way.
            if ((quadrantStartU == 2) || (quadrantStartU == 3))
            {
                startAngleU = 360 - startAngleU;
            }
            if ((quadrantEndU == 2) || (quadrantEndU == 3))
            {
                endAngleU = 360 - endAngleU;
            }
            // The arc sweeps the smaller gap between the two arms. Example: start 350 and end 20
            // differ by 330, so the sweep starts at 350 and runs 30 degrees, crossing 0.
            double bigAngleU = Math.Abs(startAngleU - endAngleU);

            return new KeyValuePair<double,double>(
                (bigAngleU > 180) ? Math.Max(startAngleU, endAngleU) :
                Math.Min(startAngleU, endAngleU), (bigAngleU > 180) ? (360 - 
                bigAngleU) : bigAngleU);
        }

        /// <summary>
        /// Calculates the angle (in degrees) from the specified coordinates.
        /// </summary>
        /// <param name="protractor">The object to which the protractor belongs to.</param>
        /// <param name="pts">The coordinates to calculate the angle from.</param>
        /// <returns>The angle (in degrees) calculated from the supplied coordinates.</returns>
        internal static double ComputeAngle(IImGearARTProtractor protractor, ImGearPoint[] pts)
        {
            // The four aspect values are packed into points only to carry them: X scale is
            // NumeratorX / DenominatorX, Y scale is NumeratorY / DenominatorY. A zero denominator
            // makes the division infinite or NaN.
            ImGearPoint[] pts2 = new ImGearPoint[2];
            pts2[0].X = protractor.AspectNumeratorX;
            pts2[0].Y = protractor.AspectDenominatorX;
            pts2[1].X = protractor.AspectNumeratorY;
            pts2[1].Y = protractor.AspectDenominatorY;

            double angle;
            double X = (double)((pts[1].X - pts[0].X) * pts2[0].X) / (double)pts2[0].Y;
            // Y is taken as pts[0].Y minus pts[1].Y so that a point above the vertex on screen
            // gives a positive angle, as in mathematical axes.
            double Y = (double)((pts[0].Y - pts[1].Y) * pts2[1].X) / (double)pts2[1].Y;

            // Two coinciding points have no direction; a fixed +90 or -90 degrees is returned
            // instead of dividing by zero.
            if (X == 0 && Y == 0)
            {
                if (pts[0].Y < pts[1].Y)
                {
                    angle = Math.PI / 2;
                }
                else
                {
                    angle = - Math.PI / 2;
                }
            }
            else if (X != 0)
            {
                // Atan only covers -90..90; the branch adds 360 for the fourth quadrant and 180
                // for the left half so the result lies in 0..360. Example: X = -1, Y = 1 gives -45
                // + 180 = 135.
                double beta = Y / X;
                if (X >= 0 && Y >= 0)
                    angle = Math.Atan(beta);
                else if (X >= 0 && Y < 0)
                    angle = Math.Atan(beta) + 2 * Math.PI;
                else
                    angle = Math.Atan(beta) + Math.PI;
            }
            else
            {
                if (X >= 0 && Y >= 0)
                    angle = Math.Atan2(Y, X);
                else if (X >= 0 && Y < 0)
                    angle = Math.Atan2(Y, X) + 2 * Math.PI;
                else
                    angle = Math.Atan2(Y, X) + Math.PI;
            }

            angle = angle * 180 / Math.PI;
            return angle;
        }

		internal override void ApplyMarkType(ImGearARTMarkType type)
		{
            markXml.Mark.Type = (int)type;
		}

		internal override ImGearARTMarkHitTest HitTestDevicePoint(ImGearDoublePoint normalizedPoint,  
			MarkBase markBase, CoordinateMapper mapper)
		{
			if (null != ImGearARTPage.m_markRenderer)
				return ImGearARTPage.m_markRenderer.HitTest(this, normalizedPoint, 
					markBase, mapper);
			return ImGearARTMarkHitTest.OUTSIDE;
		}

        public override void Move(int offsetX, int offsetY)
        {
            // Bounds and every stored point move by the same offset, so the point offsets relative
            // to Bounds written by WriteRecord stay the same.
            markXml.Bounds.X += offsetX;
            markXml.Bounds.Y += offsetY;
            foreach (XML.ImGearARTXMLpoint point in 
                markXml.Points)
            {
                point.X += offsetX;
                point.Y += offsetY;
            }
        }

		#region Public properties

		/// <summary>
		/// Gets the before-rotation bounding box of the protractor which must be enough to contain the arc and the vertices of the two lines.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get
			{
                // Bounds is computed from the current points on each call and can differ from the
                // stored XML bounds until BeginUpdate copies it.
                ImGearRectangle boundRectangle = new ImGearRectangle((IImGearPoint)StartPoint, (IImGearPoint)EndPoint);
                boundRectangle.Join((IImGearPoint)HeadPoint);
                return boundRectangle;
			}
		}

        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ImGearARTSelectionType.POINTLIST;
            }
        }

        internal override Object SelectionData
        {
            get
            {
                return new ImGearPoint[] { StartPoint, 
                                           HeadPoint, EndPoint };
            }
        }

        #region Properties which get their value from MarkXML

        /// <summary>
        /// Gets and sets the visible property of the protractor.
        /// </summary>
        public override Boolean Visible
        {
            get
            {
                return markXml.Mark.Visible;
            }
            set
            {
                markXml.Mark.Visible = value;
            }
        }

		public override ImGearARTMarkType Type
		{
			get
			{
				return (ImGearARTMarkType)markXml.Mark.Type;
			}
		}

		/// <summary>
		/// Gets and sets the start point of the protractor
		/// </summary>
		public ImGearPoint StartPoint
		{
			get
			{
                return ArtXmlConverter.PointFromXml(markXml.Points[0]);
			}
			set
			{
				markXml.Points[0] = ArtXmlConverter.PointXmlFromPoint(value);
			}
		}

		/// <summary>
		/// Gets and sets the head (or vertex) point of the protractor.
		/// </summary>
		public ImGearPoint HeadPoint
		{
			get
			{
                return ArtXmlConverter.PointFromXml(markXml.Points[1]);
			}
			set
			{
                markXml.Points[1] = ArtXmlConverter.PointXmlFromPoint(value);
			}
		}

		/// <summary>
		/// Gets and sets the end point of the protractor.
		/// </summary>
		public ImGearPoint EndPoint
		{
			get
			{
                return ArtXmlConverter.PointFromXml(markXml.Points[2]);
			}
			set
			{
                markXml.Points[2] = ArtXmlConverter.PointXmlFromPoint(value);
			}
		}

		/// <summary>
		/// Gets and sets the color of the protractor.
		/// </summary>
		public IImGearRGBQuad Color
		{
			get
			{
                return ArtXmlConverter.RgbFromXml(markXml.Line.Color);
			}
			set
			{
                markXml.Line.Color = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}

		/// <summary>
		/// Gets and sets the stroke width of the protractor.
		/// </summary>
		public int Width
		{
			get
			{
                return markXml.Line.Width;
			}
			set
			{
                markXml.Line.Width = value;
			}
		}

		/// <summary>
		/// Gets and sets the stroke styled of the arc part of the protractor.
		/// </summary>
		public ImGearARTPenStyle Style
		{
			get
			{
                return (ImGearARTPenStyle)markXml.Line.Style;
			}
			set
			{
				markXml.Line.Style = (int)value;
			}
		}
 
		/// <summary>
		/// Gets and sets the protractor's opacity value.
		/// </summary>
		public int Opacity
		{
			get
			{
                return markXml.Opacity;
			}
			set
			{
                markXml.Opacity = value;
			}
		}

        /// <summary>
        /// Gets and sets the numerator on X-axis of the aspect to which the angle is measured.
        /// </summary>
        public int AspectNumeratorX
        {
            get
            {
                return markXml.AspectNumeratorX;
            }

            set
            {
                markXml.AspectNumeratorX = value;
            }
        }

        /// <summary>
        /// Gets and sets the denominator on X-axis of the aspect to which the angle is measured.
        /// </summary>
        public int AspectDenominatorX
        {
            get
            {
                return markXml.AspectDenominatorX;
            }

            set
            {
                markXml.AspectDenominatorX = value;
            }
        }
	
        /// <summary>
        /// Gets and sets the numerator on Y-axis of the aspect to which the angle is measured.
        /// </summary>
        public int AspectNumeratorY
        {
            get
            {
                return markXml.AspectNumeratorY;
            }

            set
            {
                markXml.AspectNumeratorY = value;
            }
        }

        /// <summary>
        /// Gets and sets the denominator on Y-axis of the aspect to which the angle is measured.
        /// </summary>
        public int AspectDenominatorY
        {
            get
            {
                return markXml.AspectDenominatorY;
            }

            set
            {
                markXml.AspectDenominatorY = value;
            }
        }

		/// <summary>
		/// Gets and sets the arc radius of the arc part of the protractor.
		/// </summary>
		public int ArcRadius
		{		
			get
			{
                return markXml.ArcRadisus;
			}
			set
			{
                markXml.ArcRadisus = value;
			}
		}
 
		/// <summary>
		/// Gets and sets the angle measurement value precisionNumber format. 
		/// (e.g. precisionNumber = 1, then the number format = 12.4; 
		/// precisionNumber = 2; then the number format = 12.45). 
		/// </summary>
		public int Precision
		{
			get
			{
                return markXml.Precision;
			}
			set
			{
                markXml.Precision = value;
			}
		}

		/// <summary>
		/// Gets and sets the name to the font to be used for rendering the angle measurement value.
		/// </summary>
		public String FontName
		{
			get
			{
                return markXml.Font.Name;
			}
			set
			{
                markXml.Font.Name = value;
			}
		}

		/// <summary>
		/// Gets and sets the size of the font to be used for rendering the angle measurement value.
		/// </summary>
		public float FontSize
		{
			get
			{
                return markXml.Font.Size;
			}
			set
			{
                markXml.Font.Size = value;
			}
		}

		/// <summary>
		/// Gets and sets the style of the font to be used for rendering the angle measurement value.
		/// </summary>
        [Obsolete("Use FontStyleART property instead.")]
		public System.Drawing.FontStyle FontStyle
		{
			get
			{
                return (System.Drawing.FontStyle)markXml.Font.Style;
			}
			set
			{
                markXml.Font.Style = (int)value;
			}
		}

        public ImGearARTFontStyles FontStyleART
        {
            get 
            {
                return (ImGearARTFontStyles)markXml.Font.Style;
            }
            set 
            {
                markXml.Font.Style = (int)value;
            }
        }

        /// <summary>
        /// Gets and sets the DisablePPM value of the font used to draw the angle measurement value. 
        /// Used when display orientation is reflect left or reflect right.
        /// </summary>
        public bool FontDisablePPM
        {
            get
            {
                return markXml.Font.DisablePPM;
            }
            set
            {
                markXml.Font.DisablePPM = value;
            }
        }
        #endregion

        #endregion

        #endregion

        internal override void BeginUpdate()
        {
            // The stored bounds are refreshed only when all three points exist, since Bounds reads
            // every point.
            if ((null != markXml) && (null != markXml.Points[0]) &&
                (null != markXml.Points[1]) && (null != markXml.Points[2]))
            {
                markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(Bounds);
            }
            if ((null != markXml) && (null != markXml.Mark))
            {
                markXml.Mark.UserData = UserDataToString();
            }
        }

        internal override void EndUpdate()
        {
            // User data is cleared first so a mark whose XML holds no user data ends up with none.
            userDataValue = null;
            //If the supplied xml file contains user data
            if ((null != markXml) && (null != markXml.Mark) && (null != markXml.Mark.UserData) && 
                (0 != markXml.Mark.UserData.Length))
            {
                StringToUserData(markXml.Mark.UserData);
            }
        }

        private delegate TResult UnaryFunc<T, TResult>(T arg);

        private delegate TResult BinaryFunc<T1, T2, TResult>(T1 arg1, T2 arg2);
	}
}
