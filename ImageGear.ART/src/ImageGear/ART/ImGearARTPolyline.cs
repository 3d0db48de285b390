using System;
using System.Drawing;
using ArtRendering;
using ImageGear.Core;
using ImageGear.ART.XML;

namespace ImageGear.ART
{
	#region public class ImGearARTPolyline
	/// <summary>
	///   <para>The ImGearARTPolyline class represents an ART polyline mark.</para>
	/// </summary>
	/// <remarks>
	///   <para>An ART polyline mark is a group of line segments.</para>
	/// </remarks>
	public class ImGearARTPolyline : ImGearARTMark, IImGearARTPolyline
	{
		#region public properties
		/// <summary>
		///   <para>Gets or sets if the mark is visible or not.</para>
		/// </summary>
		public override bool Visible
		{
			get {
				return _ART.Mark.Visible;
			}
			set {
				_ART.Mark.Visible = value;
			}
		}
		/// <summary>
		///   <para>Gets the mark type.</para>
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get {
				return (ImGearARTMarkType) _ART.Mark.Type;
			}
		}
		/// <summary>
		///   <para>Gets the bounds of the mark in image coordinates.</para>
		/// </summary>
		public override ImageGear.Core.ImGearRectangle Bounds
		{
			get {
				ImGearPoint first = GetPoint(0);
				ImGearRectangle bounds = new ImGearRectangle(first.X, first.Y, 0, 0);
				for(int i=1; i<NumberOfPoints; i++) 
				{
					bounds.Join(GetPoint(i));
				}
				return bounds;
			}
		}

		#region internal
		internal
#if !FAKE_INTERNAL
 override 
#endif
 ImGearARTSelectionType SelectionType
		{
			get
			{
				return ImGearARTSelectionType.POINTLIST;
			}
		}
		internal
#if !FAKE_INTERNAL
 override 
#endif
	 object SelectionData
		{
			get
			{
				return this.Points;
			}
		}

		#endregion

		#endregion 

		#region public methods
		/// <summary>
		///   <para>Returns the coordinates of the point at the given index of the polyline.</para>
		/// </summary>
		/// <param name="index">
		///   <para>The index of the point to return.</para>
		/// </param>
		/// <returns>
		///   <para>Returns a <see cref="ImageGear.Core.ImGearPoint">ImGearPoint</see> class.</para>
		/// </returns>
		public ImGearPoint GetPoint(int index)
		{
			return ArtXmlConverter.PointFromXml(_ART.Points[index]);
		}
		/// <summary>
		///   <para>Sets the point for the given index of the polyline.</para>
		/// </summary>
		/// <param name="index">
		///   <para>The index of the point to set.</para>
		/// </param>
		/// <param name="point">
		///   <para>An <see cref="ImageGear.Core.ImGearPoint">ImGearPoint</see> to place in the polyline's list of points.</para>
		/// </param>
		public void SetPoint(int index, ImGearPoint point)
		{
			_ART.Points[index] = ArtXmlConverter.PointXmlFromPoint(point);
		}
		#endregion

		#region public properies
		/// <summary>
		///   <para>Gets the array of points for this polyline.</para>
		/// </summary>
		public ImGearPoint[] Points
		{
			get {
				ImGearPoint[] points = new ImGearPoint[NumberOfPoints];
				for(int i=0; i<points.GetLength(0); i++) 
				{
					points[i] = ArtXmlConverter.CreatePoint(_ART.Points[i].X,
						_ART.Points[i].Y);
				}
				return points;
			}
		}
		/// <summary>
		///   <para>Gets or sets the number of points for the polyline.</para>
		/// </summary>
		public int NumberOfPoints
		{
			get {
				return _ART.Points.GetLength(0);
			}
			set { }
		}
		/// <summary>
		///   <para>Gets or sets the color of the pline.</para>
		/// </summary>
		public ImageGear.Core.IImGearRGBQuad Color
		{
			get {
				return ArtXmlConverter.RgbFromXml(_ART.Line.Color);
			}
			set {
				_ART.Line.Color = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}
		/// <summary>
		///   <para>Gets or sets the line width of the polyline.</para>
		/// </summary>
		public int Width
		{
			get {
				return _ART.Line.Width;
			}
			set {
				_ART.Line.Width = value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the pen style to draw the lines of the polyline.</para>
		/// </summary>
		public ImGearARTPenStyle Style
		{
			get {
				return (ImGearARTPenStyle)_ART.Line.Style;
			}
			set {
				_ART.Line.Style = (int)value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the head fill color of the pline.</para>
		/// </summary>
		public ImageGear.Core.IImGearRGBQuad HeadFillColor
		{
			get {
				return ArtXmlConverter.RgbFromXml(_ART.FillColor);
			}
			set {
				_ART.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}
		/// <summary>
		///   <para>Gets or sets the opacity, 0 (transparent) through 255 (opaque), of the pline.</para>
		/// </summary>
		public int Opacity
		{
			get {
				return _ART.Opacity;
			}
			set {
				_ART.Opacity = value;
			}
		}
		/// <summary>
		///   <para>Gets or sets if the line is closed.</para>
		/// </summary>
		public bool IsClosed
		{
			get {
				return _ART.Closed;
			}
			set {
				_ART.Closed = value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the start head type of the pline.</para>
		/// </summary>
		public ImGearARTLineHeadType StartHeadType
		{
			get {
				return (ImGearARTLineHeadType) _ART.StartHead.Type;
			}
			set {
				_ART.StartHead.Type = (byte) value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the start head angle of the pline.</para>
		/// </summary>
		public int StartHeadAngle
		{
			get {
				return _ART.StartHead.Angle;
			}
			set {
				_ART.StartHead.Angle = value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the start head length of the pline.</para>
		/// </summary>
		public int StartHeadLength
		{
			get {
				return _ART.StartHead.Length;
			}
			set {
				_ART.StartHead.Length= value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the end head type of the pline.</para>
		/// </summary>
		public ImGearARTLineHeadType EndHeadType
		{
			get {
				return (ImGearARTLineHeadType)_ART.EndHead.Type;
			}
			set {
				_ART.EndHead.Type = (byte) value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the end head angle of the pline.</para>
		/// </summary>
		public int EndHeadAngle
		{
			get {
				return _ART.EndHead.Angle;
			}
			set {
				_ART.EndHead.Angle = value;
			}
		}
		/// <summary>
		///   <para>Gets or sets the end head length of the pline.</para>
		/// </summary>
		public int EndHeadLength
		{
			get {
				return _ART.EndHead.Length;
			}
			set {
				_ART.EndHead.Length = value;
			}
		}
		#endregion 
		
		#region internal methods and properties
		private ImGearARTPolylineXML _ART = ArtXmlConverter.CreatePolylineXml();

		internal ImGearARTPolyline(ImGearARTPolylineXML artPline) : 
			base(ImGearARTMarkType.POLYLINE)
		{
			if (artPline.StartHead == null) { 
				artPline.StartHead = _ART.StartHead;
			}
			if (artPline.EndHead == null) {
				artPline.EndHead = _ART.EndHead;
			}
			_ART = artPline;
		}

		internal
#if !FAKE_INTERNAL
 override 
#endif
	 void WriteRecord(MarkRecord ig5mark)
		{
			ig5mark.Bounds = Bounds;
			ig5mark.color1 = new ImGearRGBQuad(this.Color);
			ig5mark.Width = Width;
			ig5mark.Style = (int) Style;
			if (Opacity < 255) { ig5mark.Transparent = 1; }

			CalloutPayload points = new CalloutPayload(_ART.Points.Length);
			ImGearRectangle r = Bounds;
			for (int i=0; i < this.NumberOfPoints; i++)
			{
				points.Points[i] = this.GetPoint(i);
				points.Points[i].Offset(-r.Left, -r.Top);
			}
			ig5mark.SetUserData("OiAnoDat", points);
		}

		internal ImGearARTPolyline(MarkRecord ig5mark) : 
			base(ImGearARTMarkType.POLYLINE)
		{
			_ART.Bounds = ArtXmlConverter.RectXmlFromRectangle(ig5mark.Bounds);
			_ART.Points = new ImGearARTXMLpoint[2];
			_ART.Points[0] = ArtXmlConverter.CreatePointXml();
			_ART.Points[1] = ArtXmlConverter.CreatePointXml();

			Color	= HeadFillColor	= ig5mark.color1;
			Width	= ig5mark.Width;
			Style	= (ImGearARTPenStyle) ig5mark.Style;
			if (ig5mark.Transparent != 0) {
				Opacity = 127; // transparent == 50% Opacity
			}
			ImGearRectangle ig5Bounds = ig5mark.Bounds;
			foreach (DataItem i in ig5mark.UserData)
			{
				if (i.Data is CalloutPayload)
				{
					CalloutPayload points = (CalloutPayload) i.Data;
					_ART.Points = new ImGearARTXMLpoint[points.NrPoints];
					for (int j=0; j<points.NrPoints; j++) 
					{
						ImGearPoint p = points.Points[j];
						p.Offset(ig5Bounds.Left, ig5Bounds.Top);
						this.SetPoint(j, p);
					}
				}
			}
		}

		/// <summary>
		///   <para>Constructor for ImGearARTPolyline.</para>
		/// </summary>
		/// <param name="points">Array of points.</param>
		/// <param name="color">The color to draw the polyline.</param>
		public ImGearARTPolyline(ImGearPoint[] points, IImGearRGBQuad color) : 
			base(ImGearARTMarkType.POLYLINE) 
		{
			_ART.Points = new ImGearARTXMLpoint[points.Length];
			ImGearRectangle r = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for(int i=0; i<points.Length; i++) 
			{
				_ART.Points[i] = ArtXmlConverter.PointXmlFromPoint(points[i]);
				r.Join(points[i]);
			}
			_ART.Bounds = ArtXmlConverter.RectXmlFromRectangle(r);
			Color = HeadFillColor = color;
		}

		/// <summary>
		///   <para>Constructor for ImGearARTPolyline with Outline Style.</para>
		/// </summary>
		/// <param name="points">Array of points.</param>
		/// <param name="color">The color of the polyline.</param>
		/// <param name="style">The pen style for the polyline.</param>
		/// <param name="width">The width of the polyline.</param>
		/// <param name="opacity">The opacity level of the polyline.</param>
		/// <param name="isClosed">Determines if the polyline is closed.</param>
		public ImGearARTPolyline(ImGearPoint[] points, 
			IImGearRGBQuad color, 
			ImGearARTPenStyle style,
			int width,
			int opacity,
			bool isClosed) : 
			base(ImGearARTMarkType.POLYLINE)
		{
			_ART.Points = new ImGearARTXMLpoint[points.Length];
			ImGearRectangle r = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for(int i=0; i<points.Length; i++) 
			{
				_ART.Points[i] = ArtXmlConverter.PointXmlFromPoint(points[i]);
				r.Join(points[i]);
			}
			_ART.Bounds = ArtXmlConverter.RectXmlFromRectangle(r);

			Color = HeadFillColor = color;
			Style = style;
			Width = width;
			Opacity = opacity;
			IsClosed = isClosed;
		}


		/// <summary>
		///   <para>Constructor for ImGearARTPline.</para>
		/// </summary>
		public ImGearARTPolyline(ImGearPoint[] points, 
			IImGearRGBQuad color, 
			ImGearARTPenStyle style,
			int width,
			int opacity,
			bool isClosed,
			IImGearRGBQuad headFillColor,
			ImGearARTLineHeadType startHeadType,
			int startHeadAngle,
			int startHeadLength,
			ImGearARTLineHeadType endHeadType,
			int endHeadAngle,
			int endHeadLength) : 
			base(ImGearARTMarkType.POLYLINE) 
		{
			_ART.Points = new ImGearARTXMLpoint[points.Length];
			ImGearRectangle r = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for(int i=0; i<points.Length; i++) 
			{
				_ART.Points[i] = ArtXmlConverter.PointXmlFromPoint(points[i]);
				r.Join(points[i]);
			}
			_ART.Bounds = ArtXmlConverter.RectXmlFromRectangle(r);

			Color        = color;
			Style        = style;
			Width        = width;
			Opacity      = opacity;
			IsClosed     = isClosed;
			HeadFillColor= headFillColor;
			StartHeadType   = startHeadType;
			StartHeadAngle  = startHeadAngle;
			StartHeadLength = startHeadLength;
			EndHeadType   = endHeadType;
			EndHeadAngle  = endHeadAngle;
			EndHeadLength = endHeadLength;
		}

		internal ImGearARTPolylineXML GetXml()
		{
			return _ART;
		}
		internal
#if !FAKE_INTERNAL
 override 
#endif
	 object GetState()
		{
			return GetXml();
		}

		internal
#if !FAKE_INTERNAL
 override 
#endif
 void DrawMark(DrawContext pageParams, System.Drawing.Graphics hdc)
		{
			float width = (float) pageParams.Converter.ConvertMarkToDrawableValue((int)Width);

			Pen hPen = null;
			System.Drawing.Color Color1 = System.Drawing.Color.Black;
			System.Drawing.Color Color2 = System.Drawing.Color.Black;
			Brush hBrush = null;

			if (Color != null) 
			{
				Color1 = pageParams.GetDrawColor(this.Opacity, 
					(int)this.Color.Red, 
					(int)this.Color.Green, 
					(int)this.Color.Blue);
				hPen = new Pen(Color1, width);
				ImGearARTBorder.ApplyPenStyle(hPen, this.Style);
			}
			if (this.HeadFillColor != null) 
			{
				Color2 = pageParams.GetDrawColor(
					this.Opacity, 
					(int)this.HeadFillColor.Red,
					(int)this.HeadFillColor.Green,
					(int)this.HeadFillColor.Blue);
				hBrush = new SolidBrush(Color2);
			}
			Point[] points = new Point[_ART.Points.Length];
			for (int i = 0; i < (_ART.Points.Length-1); i++) 
			{ 
				ImGearPoint Pt1 = ArtXmlConverter.CreatePoint(_ART.Points[i].X, _ART.Points[i].Y);
				ImGearPoint Pt2 = ArtXmlConverter.CreatePoint(_ART.Points[i+1].X, _ART.Points[i+1].Y);
				points[i] = pageParams.Converter.ConvertMarkToDrawablePoint(Pt1);
				points[i+1] = pageParams.Converter.ConvertMarkToDrawablePoint(Pt2);
			}

			if (!IsClosed) {
				if (NumberOfPoints >= 2)
				{
					ImGearPoint p = GetPoint(0);
					ImGearPoint np = GetPoint(1);
					if (Color != null) {
						ImGearARTLine.DrawArrowHead(ref p, np, StartHeadAngle, StartHeadLength, StartHeadType, 
							hdc, hPen, Color1, hBrush, pageParams);
						points[0] = pageParams.Converter.ConvertMarkToDrawablePoint(p);
					}
					p = GetPoint(NumberOfPoints-1);
					np = GetPoint(NumberOfPoints-2);
					if (Color != null) {
						ImGearARTLine.DrawArrowHead(ref p, np, EndHeadAngle, EndHeadLength, EndHeadType, 
							hdc, hPen, Color1, hBrush, pageParams);
						points[NumberOfPoints-1] = pageParams.Converter.ConvertMarkToDrawablePoint(p);
					}
				}
			}
			if (hPen != null)
				if (this.IsClosed)
					hdc.DrawPolygon(hPen, points);
				else
					hdc.DrawLines(hPen, points);
		}

		internal
#if !FAKE_INTERNAL
 override 
#endif
 void PaintSelectionLayer(IMarkRenderer ard, MarkBase prms, CoordinateMapper converter)
		{
			if (ard != null) {
				ard.Draw(this, prms, converter);
			}
		}
		internal
#if !FAKE_INTERNAL
 override 
#endif
 ImGearARTMarkHitTest HitTestDevicePoint(ImageGear.Core.ImGearDoublePoint dPoint, MarkBase prms, CoordinateMapper converter)
		{
			ImGearARTMarkHitTest hittest = ImGearARTMarkHitTest.OUTSIDE;
			if (ImGearARTPage.m_markRenderer != null)
				hittest = ImGearARTPage.m_markRenderer.HitTest(this, dPoint, prms, converter);
			return hittest;
		}
		internal
#if !FAKE_INTERNAL
 override 
#endif
 void ApplyMarkType(ImGearARTMarkType type)
		{
			_ART.Mark.Type = (int) type;
		}

		#region public methods
		/// <summary>
		///   Move mark by the specified deltas 
		/// </summary>
		/// <param name="offsetX">An delta to move in x</param>
		/// <param name="offsetY">An delta to move in y</param>
		public override void Move(int offsetX, int offsetY)
		{
			_ART.Bounds.X += offsetX;
			_ART.Bounds.Y += offsetY;
			foreach (ImGearARTXMLpoint p in _ART.Points)
			{
				p.X += offsetX;
				p.Y += offsetY;
			}
		}
		#endregion

		internal
#if !FAKE_INTERNAL
 override 
#endif
 void BeginUpdate()
		{
			if (_ART != null) 
			{
				_ART.Bounds = ArtXmlConverter.RectXmlFromRectangle(Bounds);
			}
			if ((_ART != null) && (_ART.Mark != null)) 
			{
				_ART.Mark.UserData = UserDataToString();
			}
		}

		internal
#if !FAKE_INTERNAL
 override 
#endif
 void EndUpdate()
		{
			userDataValue = null;
			if ((_ART != null) && 
				(_ART.Mark != null) &&
				(_ART.Mark.UserData != null) &&
				(_ART.Mark.UserData.Length > 0))
			{
				StringToUserData(_ART.Mark.UserData);
			}
		}
		#endregion 

	}
	#endregion 

}
