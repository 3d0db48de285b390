using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using ImageGear.Core;
using ImageGear.ART.XML;
using ArtRendering;

namespace ImageGear.ART
{
    // --------------------------------------------------------------
    public class ImGearARTCurve : ImGearARTMark, IImGearARTCurve
    {
        internal override ImGearARTSelectionType SelectionType
        {
            get { return ImGearARTSelectionType.POINTLIST; }
        }

        internal override object SelectionData
        {
            get
            {
                return Points;
            }
        }

        /// <summary>
        /// The display property of the annotation.
        /// </summary>
        public override bool Visible
        {
            get { return _Data.Mark.Visible; }
            set { _Data.Mark.Visible = value; }
        }

        /// <summary>
        /// The type of annotation.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get { return (ImGearARTMarkType)_Data.Mark.Type; }
        }

        /// <summary>
        /// The boundary of the annotation. This is the boundary surrounding the annotation. It is a rectangle
        /// with respect to the page and the unbiased coordinate system at 100% scale.
        /// If you adjust the boundary with respect to the device, (7) coordinate system, be sure to convert back
        /// to this (5) coordinate system before setting this property.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get
            {
                // Throws if the curve has no points; the box is grown from the first point to
                // contain all points.
                var initPoint = GetPoint(0);
                var result = new ImGearRectangle(initPoint.X, initPoint.Y, 0, 0);

                for (int i = 1; i < NumberOfPoints; ++i)
                {
                    result.Join(GetPoint(i));
                }
                return result;
            }
        }


		/// <summary>
		/// Returns ImGearPoint at index
		/// </summary>
		/// <returns><see cref="IImGearPoint"/> Value</returns>
		public ImGearPoint GetPoint(int index)
		{
            return ArtXmlConverter.PointFromXml(_Data.Points[index]);
		}

		/// <summary>
		/// Sets the <see cref="IImGearPoint"/> at the specified index.
		/// </summary>
		/// <param name="index">Index where the point will be set. Cannot be negative or more then number of points in curve.</param>
		/// <param name="point"><see cref="IImGearPoint"/> to be set.</param>
		public void SetPoint(int index, ImGearPoint point)
		{
			// Replaces an existing slot only; the point count does not change, and an index
			// outside the range throws.
			_Data.Points[index] = ArtXmlConverter.PointXmlFromPoint(point);
		}

		/// <summary>
		/// Gets <see cref="IImGearARTCurve"/> points as array.
		/// </summary>
		/// <value>Array of <see cref="IImGearPoint"/></value>
		public ImGearPoint[] Points
		{
			get
			{
				var res = new ImGearPoint[NumberOfPoints];
				for (int i = 0; i < res.GetLength(0); ++i)
				{
					// Each point is copied, so changing the returned array does not change the
					// curve.
					res[i] = ArtXmlConverter.CreatePoint(_Data.Points[i].X, _Data.Points[i].Y);
				}
				return res;
			}
		}
		/// <summary>
		/// Gets number of points in <see cref="IImGearARTCurve"/>.
		/// </summary>
		/// <value><c>int</c> Value</value>
		public int NumberOfPoints
		{
			get { return _Data.Points.GetLength(0); }
        }

        /// <inheritdoc/>
        public IImGearRGBQuad Color
        {
            get { return ArtXmlConverter.RgbFromXml(_Data.Line.Color);} 
            set { _Data.Line.Color = ArtXmlConverter.RgbXmlFromQuad(value);}
        }
		/// <inheritdoc/>
		public int Width
        {
            get { return _Data.Line.Width; }
            set { _Data.Line.Width = value; }
        }

		/// <inheritdoc/>
		public ImGearARTPenStyle Style
		{
			get { return (ImGearARTPenStyle)_Data.Line.Style; }
			set { _Data.Line.Style = (int)value; }
		}

        /// <inheritdoc/>
		public float Tension
        {
            get { return _Data.Tension; }
            set { _Data.Tension = value; }
        }

        /// <inheritdoc />
		public int Opacity
        {
            get { return _Data.Opacity; }
            set { _Data.Opacity = value; }
        }

		private ImageGear.ART.XML.ImGearARTCurveXML _Data = ArtXmlConverter.CreateCurveXml();

        internal ImGearARTCurve(ImageGear.ART.XML.ImGearARTCurveXML data)
            : base(ImGearARTMarkType.CURVE)
        {
        	_Data = data;
        }

        internal override void WriteRecord(MarkRecord xmlImage)
        {
			xmlImage.Bounds = Bounds;
            xmlImage.color1 = new ImGearRGBQuad(Color);
            xmlImage.Width = Width;
            xmlImage.Style = (int) Style;
            // Any opacity below 255 is saved as the record's fill flag, and reading back turns
            // that flag into opacity 127.
            if (Opacity < 255)
            {
                xmlImage.Fill = 1;
            }

            var xmlPoints = new CalloutPayload(_Data.Points.Length);
            // Points are stored relative to the top-left corner of the point bounds. Example: a
            // point (110, 60) with bounds starting at (100, 50) is saved as (10, 10).
            ImGearRectangle rect = Bounds;

            for (int i = 0; i < NumberOfPoints; ++i)
            {
                xmlPoints.Points[i] = GetPoint(i);
                // The offset is applied to the copy that GetPoint returns, so the curve's own
                // points are unchanged.
                xmlPoints.Points[i].Offset(-rect.Left, -rect.Top);
            }

            xmlImage.AddKeyValue("OiAnoDat", xmlPoints);
        }

        internal ImGearARTCurve(MarkRecord xmlImage)
            : base(ImGearARTMarkType.CURVE)
        {
            // Initialize bounds
            _Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(xmlImage.Bounds);
            // Two default points
            _Data.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[2];
			// Two placeholder points keep Bounds and drawing valid when the record has no point
			// data.
			_Data.Points[0] = ArtXmlConverter.CreatePointXml();
            _Data.Points[1] = ArtXmlConverter.CreatePointXml();

            // Initialize extend ART
            Color = xmlImage.color1;
            Width = xmlImage.Width;
            Style = (ImGearARTPenStyle) xmlImage.Style;
            if (xmlImage.Fill != 0)
            {
                Opacity = 127;
            }

            // Saved points are offset by the record bounds, which the writer sets to the point
            // bounds it subtracted.
            ImGearRectangle rect = xmlImage.Bounds;
            foreach (DataItem key in xmlImage.KeyedValues)
            {
                if (key.Value is CalloutPayload)
                {
                    var xmlPoints = (CalloutPayload)key.Value;
                    _Data.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[xmlPoints.NumberOfPoints];

                    for (int i = 0; i < xmlPoints.NumberOfPoints; ++i)
                    {
                        ImGearPoint point = xmlPoints.Points[i];
                        point.Offset(rect.Left, rect.Top);
                        SetPoint(i, point);
                    }
                }
            }
        }

		/// <summary>
		/// Constructor for ImGearARTCurve
		/// </summary>
		/// <param name="points"> points of the curve</param>
        /// <param name="color">color of the curve</param>
        public ImGearARTCurve(ImGearPoint[] points, IImGearRGBQuad color)
            : base(ImGearARTMarkType.CURVE)
        {
			_Data.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[points.Length];
            // An empty points array throws here; a null array throws one line earlier.
            var b = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
            for (int i = 0; i < points.Length; ++i)
            {
				_Data.Points[i] = ArtXmlConverter.PointXmlFromPoint(points[i]);
                b.Join(points[i]);
            }
			_Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(b);
            Color = color;
        }
		/// <summary>
		/// Constructor for ImGearARTCurve
		/// </summary>
		/// <param name="points"> points of the curve</param>
		/// <param name="color">color of the curve</param>
		/// <param name="style">style of the curve</param>
		/// <param name="width">width of the curve</param>
		/// <param name="tension">tension of the curve</param>
		/// <param name="opacity">opacity of the curve</param>
		public ImGearARTCurve(ImGearPoint[] points, IImGearRGBQuad color,
								ImGearARTPenStyle style,int width,float tension,int opacity)
			: base(ImGearARTMarkType.CURVE)
		{
			_Data.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[points.Length];
			var b = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for (int i = 0; i < points.Length; ++i)
			{
				_Data.Points[i] = ArtXmlConverter.PointXmlFromPoint(points[i]);
				b.Join(points[i]);
			}
			_Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(b);
			Color = color;
			Style = style;
			Width = width;
			Tension = tension;
			Opacity = opacity;
		}
        internal ImageGear.ART.XML.ImGearARTCurveXML GetXml()
        {
            return _Data;
        }

        internal override object GetState()
        {
            return GetXml();
        }

        internal override void DrawMark(DrawContext view, Graphics g)
        {
            float width = view.Converter.ConvertMarkToDrawableValue(Width);

            if (Color != null)
            {
                // Opacity is passed as the alpha channel, so 255 draws solid.
                System.Drawing.Color color = view.GetDrawColor(Opacity, (int)Color.Red, (int)Color.Green, (int)Color.Blue);

                Pen pen = new Pen(color, width);
				ImGearARTBorder.ApplyPenStyle(pen,Style);

                Point[] pts = new Point[_Data.Points.Length];
                for (int i = 0; i < _Data.Points.Length; ++i)
                {
                    ImGearPoint point = ArtXmlConverter.CreatePoint(_Data.Points[i].X, _Data.Points[i].Y);
                    pts[i] = view.Converter.ConvertMarkToDrawablePoint(point);
                }

                // DrawCurve needs at least two points, and Tension controls how far the curve
                // bends, 0 giving straight segments.
                g.DrawCurve(pen, pts, _Data.Tension);
            }
        }

        internal override void ApplyMarkType(ImGearARTMarkType markType)
        {
            _Data.Mark.Type = (int)markType;
        }

		/// <summary>
		/// Move an <see cref="ImGearARTMark"/> by offsetX and offsetY.
		/// </summary>
		/// <param name="offsetX">The offset along the X axis. Negative values move to the left and positive values move to the right.</param>
		/// <param name="offsetY">The offset along the Y axis. Negative values move up and positive values move down.</param>
		public override void Move(int offsetX, int offsetY)
        {
			// Bounds and every point move together, so the stored bounds stay consistent with the
			// points.
			_Data.Bounds.X += offsetX;
			_Data.Bounds.Y += offsetY;

            foreach (ImageGear.ART.XML.ImGearARTXMLpoint p in _Data.Points)
            {
                p.X += offsetX;
                p.Y += offsetY;
            }
        }

        internal override void BeginUpdate()
        {
            if ((_Data != null) && (_Data.Mark != null))
            {
                _Data.Mark.UserData = UserDataToString();
            }
        }

        internal override void EndUpdate()
        {
            userDataValue = null;
            if ((_Data != null) && (_Data.Mark != null) && (_Data.Mark.UserData != null) && (_Data.Mark.UserData.Length > 0))
            {
                StringToUserData(_Data.Mark.UserData);
            }
        }
    }
} // namespace ImageGear.ART
