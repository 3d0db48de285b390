using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections.ObjectModel;

using ImageGear.Display;
using ImageGear.Core;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
	/// <summary>
	/// Represents mark in form of protractor.
	/// </summary>
	public class ImGearARTProtractor : ImGearARTMark, IImGearARTProtractor
	{
	//=======================================================================
	//					public constructor
	//=======================================================================

	#region _Public_Constructor_

		
		/// <summary>
		/// Protractor constructor with all needed attributes.
		/// </summary>
		/// <param name="startPoint">
		/// Start point with <see cref="ImageGear.Core.ImGearPoint"/> type.</param>
		/// <param name="headPoint">
		/// Head point with <see cref="ImageGear.Core.ImGearPoint"/> type.</param>
		/// <param name="endPoint">
		/// End point with <see cref="ImageGear.Core.ImGearPoint"/> type.</param>
		/// <param name="color">
		/// Mark&apos;s <see cref="ImageGear.Core.ImGearRGBQuad"/> color</param>
		/// <param name="style">
		/// Protractor mark <see cref="ImageGear.ART.ImGearARTPenStyle"/> line 
		/// style.</param>
		/// <param name="width">Integer protractor mark line width.</param>
		/// <param name="opacity">Interger mark opacity.</param>
		/// <param name="aspectNumeratorX">Numerator of the X aspect ratio.</param>
		/// <param name="aspectDenominatorX">Denominator of the X aspect ratio.</param>
		/// <param name="aspectNumeratorY">Numerator of the Y aspect ratio.</param>
		/// <param name="aspectDenominatorY">Denominator of the Y aspect ratio.</param>
		/// <param name="arcRadius">Protractor mark aiming arc integer</param>
		/// <param name="precision">Protractor mark label integer</param>
		/// <param name="fontName">Protractor mark label font name</param>
		/// <param name="fontSize">Protractor mark label font size</param>
		/// <param name="fontStyle">Protractor mark label 
		/// <see cref="ImageGear.ART.ImGearARTFontStyles"/>Attribute value.</param>
		public ImGearARTProtractor
			(
			ImGearPoint startPoint,
			ImGearPoint headPoint,
			ImGearPoint endPoint,
			IImGearRGBQuad color,
			ImGearARTPenStyle style,
			int width,
			int opacity,
			int aspectNumeratorX, int aspectDenominatorX,
			int aspectNumeratorY, int aspectDenominatorY,
			int arcRadius,
			int precision,
			string fontName,
			float fontSize,
			ImGearARTFontStyles fontStyle
			) : base(ImGearARTMarkType.PROTRACTOR)
		{
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			HeadPoint  = new ImGearPoint(headPoint);
			EndPoint   = new ImGearPoint(endPoint.X, endPoint.Y);

			this.Color			 = color;
			this.Width			 = width;
			this.Style			 = style;
			this.Opacity		 = opacity;
			this.AspectNumeratorX	 = aspectNumeratorX;
			this.AspectDenominatorX	= aspectDenominatorX;
			this.AspectNumeratorY	 = aspectNumeratorY;
			this.AspectDenominatorY	= aspectDenominatorY;
			this.ArcRadius		 = arcRadius;
			this.Precision		 = precision;
			this.FontName		 = fontName;
			this.FontSize		 = fontSize;
			this.FontStyleART		 = fontStyle;

			// Legacy mode forces round caps and joins, replacing whatever defaults P holds.
			if (IsLegacyAppearanceModeEnabled)
			{
				// Only use Round for styles, other values that are currently
				// not available via Properties give bad artistical results.
				this.CapStyle  = ImGearARTCapStyle.Round;
				this.JoinStyle = ImGearARTJoinStyle.Round;
			}

			// The stored bounds start as the box around all three points, which WriteTo later uses
			// as the origin for the saved points.
			ImGearRectangle rect = new ImGearRectangle(startPoint, endPoint);
			rect.Join(headPoint);
			P.Bounds = XmlConverter.ToXmlRectangle(rect);
		}
		/// <summary>
		/// Protractor buider
		/// </summary>
		/// <param name="startPoint">
		/// Start point with <see cref="ImageGear.Core.ImGearPoint"/> type.</param>
		/// <param name="headPoint">
		/// Head point with <see cref="ImageGear.Core.ImGearPoint"/> type.</param>
		/// <param name="endPoint">
		/// End point with <see cref="ImageGear.Core.ImGearPoint"/> type.</param>
		/// <param name="color">
		/// Mark&apos;s <see cref="ImageGear.Core.ImGearRGBQuad"/> color</param>
		public ImGearARTProtractor(ImGearPoint startPoint,
			ImGearPoint headPoint,
			ImGearPoint endPoint,
			IImGearRGBQuad	  color ) : base(ImGearARTMarkType.PROTRACTOR)
		{
			this.Color		  = color;
			StartPoint		  = new ImGearPoint(startPoint);
			HeadPoint		  = new ImGearPoint(headPoint);
			EndPoint			  = new ImGearPoint(endPoint);

			if (IsLegacyAppearanceModeEnabled)
			{
				// Only use Round for styles, other values that are currently
				// not available via Properties give bad artistical results.
				this.CapStyle  = ImGearARTCapStyle.Round;
				this.JoinStyle = ImGearARTJoinStyle.Round;
			}

			ImGearRectangle rect = new ImGearRectangle(startPoint, endPoint);
			rect.Join(headPoint);
			P.Bounds = XmlConverter.ToXmlRectangle(rect);

		}
		#endregion _Public_Constructor_

	//=======================================================================
	//					public properties
	//=======================================================================

	#region _Public_Properties_
		
		/// <summary>
		/// Returns or sets protractor visibility state. 
		/// If the value is true protractor display with page else protractor 
		/// won't be displsyed. Initial value is true.
		/// </summary>
		public override bool Visible
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Mark.Visible;
			}
			set 
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Mark.Visible != value)
				{
					P.Mark.Visible = value;
					OnPropertyChanged(StringTable.ReadString(144));
				}
			}
		}

		/// <summary>
		/// Returns mark type.
		/// </summary>
		public override ImGearARTMarkType  Type
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return (ImGearARTMarkType)P.Mark.Type;
			}
		}

		/// <summary>
		/// Returns the mark boundary rectangle.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				ImGearRectangle rect 
					= new ImGearRectangle(this.StartPoint, this.EndPoint);
				
				rect.Join(this.HeadPoint);
				return rect;
			}
		}
		
		/// <summary>
		/// Returns the selection type.
		/// </summary>
		public override ImGearARTSelectionType SelectionType 
		{
			get 
			{
				CheckRight(ImGearARTAccessRights.View);
				return ImGearARTSelectionType.PointList;
			}
		}

		/// <summary>
		/// Returns the selection point list.
		/// </summary>
		public override ReadOnlyCollection<ImGearPoint> SelectionPoints
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				List<ImGearPoint> points = new List<ImGearPoint>();
				points.Add(this.StartPoint);
				points.Add(this.HeadPoint);
				points.Add(this.EndPoint);

				return new ReadOnlyCollection<ImGearPoint>(points);
			}
		}

		/// <summary>
		/// Returns or sets starting <see cref="ImGearPoint"/> of protractor.
		/// </summary>
		public ImGearPoint StartPoint		
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return XmlConverter.FromXmlPoint(P.Points[0]);
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Resize);
				ImGearARTXMLpoint artPoint = XmlConverter.ToXmlPoint(value);
				
				if (P.Points[0] != artPoint)
				{
					P.Points[0] = artPoint;
					OnPropertyChanged(StringTable.ReadString(1836));
				}
			}
		}

		/// <summary>
		/// Returns or sets head <see cref="ImGearPoint"/> of protractor.
		/// </summary>
		public ImGearPoint HeadPoint		
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return XmlConverter.FromXmlPoint(P.Points[1]);
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Resize);
				ImGearARTXMLpoint artPoint = XmlConverter.ToXmlPoint(value);
				
				if (P.Points[1] != artPoint)
				{
					P.Points[1] = artPoint;
					OnPropertyChanged(StringTable.ReadString(3322));
				}
			}
		}

		/// <summary>
		/// Returns or sets ending <see cref="ImGearPoint"/> of protractor.
		/// </summary>
		public ImGearPoint EndPoint		
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return XmlConverter.FromXmlPoint(P.Points[2]);
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Resize);
				ImGearARTXMLpoint artPoint = XmlConverter.ToXmlPoint(value);
				
				if (P.Points[2] != artPoint)
				{
					P.Points[2] = artPoint;
					OnPropertyChanged(StringTable.ReadString(1857));
				}
			}
		}

		/// <summary>
		/// Returns or sets protractor mark color.
		/// </summary>
		public IImGearRGBQuad Color
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return XmlConverter.FromXmlColor(P.Line.Color);
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				ImGearARTXMLrgb artrgb = XmlConverter.ToXmlColor(value);

				if (P.Line.Color != artrgb)
				{
					P.Line.Color = artrgb;
					OnPropertyChanged(StringTable.ReadString(1874));
				}
			}
		}
		/// <summary>
		/// Returns or sets protractor mark width.
		/// </summary>
		public int Width
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Line.Width;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Line.Width != value)
				{
					P.Line.Width = value;
					OnPropertyChanged(StringTable.ReadString(120));
				}
			}
		}
		/// <summary>
		/// Returns or sets <see cref="ImGearARTPenStyle"/> of
		/// protractor mark.
		/// </summary>
		public ImGearARTPenStyle Style
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return (ImGearARTPenStyle)P.Line.Style;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Line.Style != (int)value)
				{
					P.Line.Style = (int)value;
					OnPropertyChanged(StringTable.ReadString(1885));
				}
			}
		}
		/// <summary>
		/// Returns or sets opacity.
		/// </summary>
		public int Opacity
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Opacity;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Opacity != value)
				{
					P.Opacity = value;
					OnPropertyChanged(StringTable.ReadString(388));
				}
			}
		}

		/// <summary>
		/// Returns or sets the numerator of aspect X of protractor mark.
		/// </summary>
		public int AspectNumeratorX
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.AspectNumeratorX;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.AspectNumeratorX != value)
				{
					P.AspectNumeratorX = value;
					OnPropertyChanged(StringTable.ReadString(1896));
				}
			}
		}

		/// <summary>
		/// Returns or sets the denominator of aspect X of protractor mark.
		/// </summary>
		public int AspectDenominatorX
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.AspectDenominatorX;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.AspectDenominatorX != value)
				{
					P.AspectDenominatorX = value;
					OnPropertyChanged(StringTable.ReadString(1929));
				}
			}
		}
		/// <summary>
		/// Returns or sets the numerator of aspect Y of protractor mark.
		/// </summary>
		public int AspectNumeratorY
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.AspectNumeratorY;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.AspectNumeratorY != value)
				{
					P.AspectNumeratorY = value;
					OnPropertyChanged(StringTable.ReadString(1966));
				}
			}
		}
		/// <summary>
		/// Returns or sets the denominator of aspect Y of protractor mark.
		/// </summary>
		public int AspectDenominatorY
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.AspectDenominatorY;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.AspectDenominatorY != value)
				{
					P.AspectDenominatorY = value;
					OnPropertyChanged(StringTable.ReadString(1999));
				}
			}
		}
		/// <summary>
		/// Returns or sets the protractor mark aiming arc integer
		/// </summary>
		public int ArcRadius
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.ArcRadisus;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.ArcRadisus != value)
				{
					P.ArcRadisus = value;
					OnPropertyChanged(StringTable.ReadString(5924));
				}
			}
		}
		/// <summary>
		/// Returns or sets the protractor mark label integer.
		/// </summary>
		public int Precision 			
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Precision;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Precision != value)
				{
					P.Precision = value;
					OnPropertyChanged(StringTable.ReadString(2094));
				}
			}
		}
		/// <summary>
		/// Returns or sets the protractor mark font name.
		/// </summary>
		public string FontName
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Font.Name;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Font.Name != value)
				{
					P.Font.Name = value;
					OnPropertyChanged(StringTable.ReadString(300));
				}
			}
		}
		/// <summary>
		/// Returns or sets the font size of protractor mark.
		/// </summary>
		public float FontSize
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Font.Size;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Font.Size != value)
				{
					P.Font.Size = value;
					OnPropertyChanged(StringTable.ReadString(317));
				}
			}
		}
  
		/// <summary>
		/// Returns or sets the protractor mark label font style.
		/// </summary>
		public ImGearARTFontStyles FontStyleART 
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return (ImGearARTFontStyles)P.Font.Style;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Font.Style != (int)value)
				{
					P.Font.Style  = (int) value;
					OnPropertyChanged(StringTable.ReadString(334));
				}
			}
		}
		/// <summary>
		/// Returns or sets a value that specifies whether to 
		/// render text quickly.
		/// </summary>
		public bool FontDisablePPM
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.Font.DisablePPM;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.Font.DisablePPM != value)
				{
					P.Font.DisablePPM  = value;
					OnPropertyChanged(StringTable.ReadString(359));
				}
			}
		}
		/// <summary>
		/// Returns or sets a value that specifies whether to show
		/// protractor mark label: true - show lable, false - hide label.
		/// </summary>
		public bool IsLabelVisible
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return P.IsLabelVisible;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				if (P.IsLabelVisible != value)
				{
					P.IsLabelVisible  = value;
					OnPropertyChanged(StringTable.ReadString(2124));
				}
			}
		}

		/// <summary>
		/// Returns or sets a value that specifies a cap style 
		/// of the ends of the lines.
		/// </summary>
		public ImGearARTCapStyle CapStyle 
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return (ImGearARTCapStyle)P.CapStyle;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				int capStyle = (int)value;
				if (P.CapStyle != capStyle)
				{
					P.CapStyle = capStyle;
					OnPropertyChanged(StringTable.ReadString(2153));
				}
			}
		}

		/// <summary>
		/// Returns or sets join style which determines the manner
		/// in which corners are joined as polygons are drawn.
		/// </summary>
		public ImGearARTJoinStyle JoinStyle 
		{
			get
			{
				CheckRight(ImGearARTAccessRights.View);
				return (ImGearARTJoinStyle)P.JoinStyle;
			}
			set
			{
				CheckRight(ImGearARTAccessRights.Edit);
				int joinStyle = (int)value;
				if (P.JoinStyle != joinStyle)
				{
					P.JoinStyle = joinStyle;
					OnPropertyChanged(StringTable.ReadString(3041));
				}
			}
		}
		#endregion _Public_Properties_

	//=======================================================================
	//					protected/internal method
	//=======================================================================

	#region _Protected_and_Internal_Methods_

		internal  override  void WriteTo (MarkRecord record)
		{
			// Points are saved relative to the bounds' top-left corner. The MarkRecord constructor
			// adds the bounds back when reading, so these two must stay in step.
			record.Bounds		= XmlConverter.ToXmlBounds(P.Bounds);
			record.RGBColor   = new ImGearRGBQuad(this.Color);
			record.PenWidth   = this.Width;
			record.PenStyle   = (int)this.Style;

			// The record keeps only whether opacity is present, not its value. Reading it back
			// sets MarkRecord.HighlightOpacity, so other values below 255 are not kept.
			if( this.Opacity < 255)
			{
				record.HasOpacity = 1;
			}

			ImGearARTSaveXMLShape vs = new ImGearARTSaveXMLShape();
			
			vs.Points[0] = this.StartPoint;
			vs.Points[1] = this.HeadPoint;
			vs.Points[2] = this.EndPoint;
			vs.Points[0].Offset(-P.Bounds.X, -P.Bounds.Y);
			vs.Points[1].Offset(-P.Bounds.X, -P.Bounds.Y);
			vs.Points[2].Offset(-P.Bounds.X, -P.Bounds.Y);

			vs.NumX = this.AspectNumeratorX;
			vs.DenX = this.AspectDenominatorX;
			vs.NumY = this.AspectNumeratorY;
			vs.DenY = this.AspectDenominatorY;
			vs.ArcRadus = this.ArcRadius;
			vs.Precision = this.Precision;
			
			record.SetAttributeShape(StringTable.ReadString(236), vs);

			XmlConverter.ApplyXmlFont(P.Font, record);
		}
		/// <summary>
		/// Returns the protractor mark XML object
		/// </summary>
		/// <returns>Function returns the 
		/// <see cref="ImGearARTProtractorXML"/> object.
		/// </returns>
		internal ImGearARTProtractorXML GetXml()
		{
			return P; 
		}
		/// <summary>
		/// Returns the protractor mark XML object
		/// </summary>
		/// <returns>Function returns the 
		/// <see cref="ImGearARTProtractorXML"/> object.
		/// </returns>
		internal override object GetXmlObject()
		{
			return GetXml();
		}
		/// <summary>
		/// Draws the protractor mark, applying its opacity unless the
		/// context draws directly onto the target surface.
		/// </summary>
		/// <param name="info">Rendering context of the mark.</param>
		/// <param name="graphics">Target <see cref="Graphics"/> surface.</param>
		internal  override void Draw(RenderContext info,
			Graphics graphics)
		{
			// In Absolute2 mode the mark is drawn straight onto the target with origin (0,0), and
			// no opacity bitmap is used.
			if (info.Type == RenderContext.DisplayBackgroundModes.Absolute2)
			{
				Draw(info, graphics, new Point(0, 0), graphics);
				return;
			}

			// The mark is first painted into a bitmap covering only its drawn area. That bitmap is
			// then blended onto the target with alpha Opacity/255; for example, an opacity of 128
			// gives about 0.5.
			Rectangle rect  = GetDrawBounds(info, graphics);
			Point location  = new Point(rect.Left, rect.Top);
			
			if (info.ClipRect != -1)
			{
				if (info.ClipBounds != null)
				{
					Rectangle drawingRect = new Rectangle(info.ClipBounds.Left, 
							info.ClipBounds.Top, info.ClipBounds.Width, info.ClipBounds.Height);


					// A mark entirely outside the clip region draws nothing. Otherwise the bitmap
					// is shrunk to the overlap, and the origin moves to match, so device points
					// land in the right place.
					if (!rect.IntersectsWith(drawingRect))
						return;

					rect.Intersect(drawingRect);

					location.X = rect.Left;
					location.Y = rect.Top;
				}
			}

			// A zero-width or zero-height rectangle would make the Bitmap constructor throw.
			// GetDrawBounds always adds 1 to width and height, but an intersection can still be
			// empty.
			using (Bitmap artImage = new Bitmap(rect.Width, rect.Height))
			{				
				using (Graphics artgraphics = Graphics.FromImage(artImage))
				{
					ColorMatrix clrMatrix    = new ColorMatrix();
					clrMatrix.Matrix33		 = (float)this.Opacity/255;
					ImageAttributes imgAttri = new ImageAttributes();	
					imgAttri.SetColorMatrix(clrMatrix,
						ColorMatrixFlag.Default,
						ColorAdjustType.Bitmap);

					// The target graphics is passed along so the label is measured at the display
					// resolution rather than the bitmap's.
					Draw(info, artgraphics, location, graphics);

					graphics.DrawImage(artImage, rect, 0, 0,
						rect.Width, rect.Height,
						GraphicsUnit.Pixel, imgAttri);
				}
			}
		}
		/// <summary>
		/// Draws the lines, the angle label and the arc of the protractor.
		/// </summary>
		/// <param name="info">Rendering context of the mark.</param>
		/// <param name="graphics">Surface to draw on.</param>
		/// <param name="topleft">Origin of the drawing surface in device coordinates.</param>
		/// <param name="drawOn">Main display surface used for text measurement.</param>
		private void Draw(RenderContext info,
			Graphics graphics, Point topleft, Graphics drawOn)
		{
			// All device points are shifted by topleft so they are relative to the bitmap origin.
			ImGearPoint startPoint	= this.StartPoint;
			ImGearPoint headPoint	  = this.HeadPoint;
			ImGearPoint endPoint	    = this.EndPoint;

			Point start = AdjustForTransform(info.TransformInfo, topleft,
				startPoint);

			Point head = AdjustForTransform(info.TransformInfo, topleft,
				headPoint);

			Point end = AdjustForTransform(info.TransformInfo, topleft,
				endPoint);

			float width = info.TransformInfo.ScaleLength(this.Width);
			Color  color = info.Color(255, this.Color.Red,
				this.Color.Green,
				this.Color.Blue);

			Pen pen = new Pen(color, width);

			ImGearARTBorder.ApplyDashStyle(pen, this.Style);

      switch(this.CapStyle)
      {
        case ImGearARTCapStyle.Flat:
          pen.StartCap = System.Drawing.Drawing2D.LineCap.Flat;
          pen.EndCap = System.Drawing.Drawing2D.LineCap.Flat;
          pen.DashCap = System.Drawing.Drawing2D.DashCap.Flat;
          break;

        case ImGearARTCapStyle.Round:
          pen.StartCap = System.Drawing.Drawing2D.LineCap.Round;
          pen.EndCap = System.Drawing.Drawing2D.LineCap.Round;
          pen.DashCap = System.Drawing.Drawing2D.DashCap.Round;
          break;
      }

      switch(this.JoinStyle)
      {
        case ImGearARTJoinStyle.Miter:
          pen.LineJoin = System.Drawing.Drawing2D.LineJoin.Miter;
          break;

        case ImGearARTJoinStyle.Round:
          pen.LineJoin = System.Drawing.Drawing2D.LineJoin.Round;
          break;
      }

      graphics.DrawLines(pen, new Point[]{start, head, end});

			ImGearPoint[] points = new ImGearPoint[2];
			points[0].X = headPoint.X;
			points[0].Y = headPoint.Y;
			points[1].X = startPoint.X;
			points[1].Y = startPoint.Y;
			
			double firstAngle  = ComputeAngle(this, points);
			points[0].X = headPoint.X;
			points[0].Y= headPoint.Y;
			points[1].X = endPoint.X;
			points[1].Y = endPoint.Y;

			double secondAngle = ComputeAngle(this, points);

			// The two ray angles are folded into the inner angle between the legs, in the range
			// [0, 180]. For example, 350 - 10 = 340, which becomes 20.
			double arcAngle = firstAngle - secondAngle;

			if(arcAngle < 0)
				arcAngle += 360.0D;
			if(arcAngle > 180)
				arcAngle = 360.0 - arcAngle;

			if (this.IsLabelVisible)
			{
				StringFormat strFormat = StringFormat.GenericDefault;
				strFormat.Alignment     = StringAlignment.Near;
				strFormat.LineAlignment = StringAlignment.Near;
				
				Font font          = info.TransformInfo.CreateFont(this.P.Font);
				SolidBrush brush  = new SolidBrush(color);

				string formatForPrecision  = StringTable.ReadString(2505);
				// Adds one decimal-place format piece per digit of Precision, capped at 10. A
				// negative Precision adds none, because the loop condition fails at once.
				for (int i = Math.Min(this.Precision, 10);
					i-- > 0;)
				{
					formatForPrecision += StringTable.ReadString(2510);
				}

				string displayAngle = 
					string.Format(StringTable.ReadString(5943), 
					arcAngle.ToString(formatForPrecision));

				SizeF strSize = drawOn.MeasureString(displayAngle,font);
				RectangleF fontrect = new RectangleF(0, 0, strSize.Width,
					strSize.Height);

				fontrect = ConvertFontRectToMarkPaintRect(fontrect,drawOn);
				
				// The label is rendered into its own bitmap so it can be rotated or flipped to
				// match the page orientation before it is placed at the head point.
				Bitmap artImage = new Bitmap((int)fontrect.Width,
					(int)fontrect.Height, drawOn);

				Graphics activeX = Graphics.FromImage(artImage);

				float width1 ;
				float height1;
				// Orientations that turn the page a quarter turn swap the label's width and height
				// after the rotation.
				if(ImGearPageDisplay.NeedToSwitchWidthAndHeight(info.TransformInfo.PageOrientation))
				{
					width1 = fontrect.Height;
					height1 = fontrect.Width;
				}
				else
				{
					width1 = fontrect.Width;
					height1 = fontrect.Height;
				}

				activeX.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
				activeX.DrawString(displayAngle, font, brush,0, 0, strFormat);
				
				System.Drawing.RotateFlipType rotationForText = 
					ImGearPageDisplay.GetRotateFlipType(info.TransformInfo.PageOrientation);
				artImage.RotateFlip(rotationForText);
				
				Rectangle paintPositionOfText = new Rectangle(head.X, head.Y,(int)width1,
					(int)height1);
                // This shifts the label so it sits beside the head point the same way for every
                // orientation, as if the page had a bottom-left origin.
                SizeF OffsetForInitialPosition = ConvertPositionRectWhoseOrientationIs1ptbBottomLeft
						(strSize,info.TransformInfo.PageOrientation);

				paintPositionOfText.X += (int)Math.Round(OffsetForInitialPosition.Width);
				paintPositionOfText.Y += (int)Math.Round(OffsetForInitialPosition.Height);
				graphics.DrawImage(artImage, paintPositionOfText, 0, 0, (int)(width1), 
					(int)(height1), GraphicsUnit.Pixel);
				activeX.Dispose();
				artImage.Dispose();
			}
			if (this.ArcRadius != 0)
			{
				ImGearPoint p = StartPoint; 
				

				// Leg lengths are in page units. The arc radius is capped by the shorter leg, so
				// the arc never reaches past either leg.
				double firstDistance =  Math.Sqrt(Math.Pow(p.X - HeadPoint.X, 2) + Math.Pow(StartPoint.Y - HeadPoint.Y, 2));
				double secondDistance = Math.Sqrt(Math.Pow(EndPoint.X - HeadPoint.X, 2) + Math.Pow(EndPoint.Y - HeadPoint.Y,2));
				
				double minDistance = Math.Min(Math.Min(firstDistance,secondDistance),ArcRadius);
				
				// An arc with a radius of half a unit or less is skipped, because it would round
				// to nothing.
				if (minDistance > 0.5)
				{
					ImGearPoint q = HeadPoint;
					ImGearPoint pointForXAxis = new ImGearPoint(q.X, HeadPoint.Y);
					Point start_Point = AdjustForTransform(info.TransformInfo, topleft,
						pointForXAxis);
					
					KeyValuePair<double,double> startAngleAndSweepAngle =  GetStartAngleAndSweepAngle(info.TransformInfo);

					// In legacy mode the diameter is ArcRadius scaled from screen DPI to the
					// surface DPI, without the leg cap. Otherwise it is twice the capped radius,
					// scaled to device units.
					int diameter = this.IsLegacyAppearanceModeEnabled
						? (int)(ArcRadius * Math.Max(graphics.DpiX, graphics.DpiY) / CoordinateMapper.ScreenDpi) 
						: info.TransformInfo.ScaleLength(2*(int)Math.Round(minDistance));

					// The arc is centered on the head point, and the angles are computed in device
					// space so they line up with the drawn legs.
					graphics.DrawArc(pen, start_Point.X
						- diameter/2, start_Point.Y - diameter/2, diameter, diameter
						,(float)startAngleAndSweepAngle.Key,(float)startAngleAndSweepAngle.Value);
				}

			}
		}
		/// <summary>
		/// Calculates the device rectangle covered by the protractor lines,
		/// its arc and its label.
		/// </summary>
		/// <param name="info">Current protractor mark rendering context.</param>
		/// <param name="graphics">Main display surface.</param>
		/// <returns>Return a protractor mark rectangle.</returns>
		private Rectangle GetDrawBounds(RenderContext info,
			Graphics graphics)
		{
			// The bounds come from the leg end points in device space. They are then padded by
			// twice the scaled width plus arc radius, so the pen thickness and the arc fit. Left
			// and top are clamped at 0.
			Point[] startLine = ImGearARTLine.ComputeHeadPoints(info.TransformInfo,
				this.StartPoint, this.HeadPoint, 0, 0, ImGearARTLineHeadType.NONE);
			Point[] headLine = ImGearARTLine.ComputeHeadPoints(info.TransformInfo,
				this.HeadPoint, this.StartPoint, 0, 0, ImGearARTLineHeadType.NONE);
			Point[] endLine = ImGearARTLine.ComputeHeadPoints(info.TransformInfo,
				this.EndPoint, this.HeadPoint, 0, 0, ImGearARTLineHeadType.NONE);

			Point[] allPoints = new Point[startLine.Length + headLine.Length + endLine.Length];
			int i = 0;
			for(int j = 0; j < startLine.Length; j++)
			{
				allPoints[i++] = startLine[j];
			}
			for(int j = 0; j < headLine.Length; j++)
			{
				allPoints[i++] = headLine[j];
			}
			for(int j = 0; j < endLine.Length; j++)
			{
				allPoints[i++] = endLine[j];
			}

			int left = allPoints[0].X;
			int top = allPoints[0].Y;
			int right = left, bottom = top;
			for(int k = 1; k < allPoints.Length; k++)
			{
				left = Math.Min(left, allPoints[k].X);
				top = Math.Min(top, allPoints[k].Y);
				right = Math.Max(right, allPoints[k].X);
				bottom = Math.Max(bottom, allPoints[k].Y);
                
			}
			
			int expand = info.TransformInfo.ScaleLength(this.Width+this.ArcRadius)*2;

			left = Math.Max(0, left - expand);
			top  = Math.Max(0, top - expand);
			right  = right + expand;
			bottom = bottom + expand;
            if (this.IsLabelVisible)
			{
                
				Font font = info.TransformInfo.CreateFont(this.P.Font);
				
				string formatForPrecision = StringTable.ReadString(5952);
				for (int n = Math.Max(0, Math.Min(this.Precision, 10));
					n-- > 0;)
				{
					formatForPrecision += StringTable.ReadString(2510);
				}
	
				string displayAngle = formatForPrecision;
				
				SizeF strSize = graphics.MeasureString(displayAngle,font);
				RectangleF fontrect = new RectangleF(0, 0, strSize.Width,
					strSize.Height);

				fontrect = ConvertFontRectToMarkPaintRect(fontrect,graphics);

				float textWidth;
				float textHeight;
				if(ImGearPageDisplay.NeedToSwitchWidthAndHeight(info.TransformInfo.PageOrientation))
				{
					textWidth = fontrect.Height;
					textHeight = fontrect.Width;
				}
				else
				{
					textWidth = fontrect.Width;
					textHeight = fontrect.Height;
				}
				
				Rectangle textRectangle = new Rectangle(0,0,
					(int)textWidth,(int)textHeight);
				
                SizeF OffsetForInitialPosition = ConvertPositionRectWhoseOrientationIs1ptbBottomLeft
						(strSize,info.TransformInfo.PageOrientation);

                int TheOffsetOfXAxis = (int)Math.Round(OffsetForInitialPosition.Width);
                int TheOffsetOfYAxis = (int)Math.Round(OffsetForInitialPosition.Height);
				
				// Padding by the label size on every side covers the label wherever the
				// orientation offset places it relative to the head.
				left = Math.Max(0, left - textRectangle.Width + TheOffsetOfXAxis);
				top = Math.Max(0, top - textRectangle.Height + TheOffsetOfYAxis);
				right = right + textRectangle.Width+TheOffsetOfXAxis;
				bottom = bottom + textRectangle.Height+TheOffsetOfYAxis;
			}
			// Adding 1 makes the right and bottom edges inclusive, so a single-point mark still
			// gets a 1x1 rectangle.
			return new Rectangle(left,top,right - left + 1,
				bottom - top + 1);
		}
		/// <summary>
		/// Transforms a page point to device coordinates relative to the
		/// given origin.
		/// </summary>
		/// <param name="transform">Coordinate converter.</param>
		/// <param name="origin">Origin of the drawing surface.</param>
		/// <param name="p">Point to transform.</param>
		/// <returns>Transformed point.</returns>
		private static Point AdjustForTransform(ConverterBase transform,
			Point origin, ImGearPoint p)
		{
			Point transformed = transform.PointTransform(p);

			transformed.X -= origin.X;
			transformed.Y -= origin.Y;
			return transformed;
		}

		/// <summary>
		/// Calculates the offset of the protractor mark label for the
		/// given page orientation.
		/// </summary>
		/// <param name="size">Size of the label text.</param>
		/// <param name="orientation">Page orientation.</param>
		/// <returns>Return mark label offset in form of sizef.</returns>
		private static SizeF ConvertPositionRectWhoseOrientationIs1ptbBottomLeft
			(SizeF size, ImageGear.Core.ImGearOrientationModes orientation)
		{
            switch (orientation)
            {
                case ImageGear.Core.ImGearOrientationModes.BOTTOM_LEFT:
                    return new SizeF(0, -size.Height);
                case ImageGear.Core.ImGearOrientationModes.BOTTOM_RIGHT:
                    return new SizeF(-size.Width, -size.Height);
                case ImageGear.Core.ImGearOrientationModes.LEFT_BOTTOM:
                    return new SizeF(0, -size.Width);
                case ImageGear.Core.ImGearOrientationModes.RIGHT_BOTTOM:
                    return new SizeF(-size.Height, -size.Width);
                case ImageGear.Core.ImGearOrientationModes.RIGHT_TOP:
                    return new SizeF(-size.Height, 0);
                case ImageGear.Core.ImGearOrientationModes.TOP_RIGHT:
                    return new SizeF(-size.Width, 0);
                case ImageGear.Core.ImGearOrientationModes.TOP_LEFT:
                default:
                    return new SizeF(0, 0);
            }
		}

		internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
		{
			if (visitor != null)
			{
				visitor.Visit(this, settings, mapper);
			}
		}

        /// <summary>
        /// Returns the GDI+ DrawArc start angle (Key) and sweep (Value) in degrees, measured in
        /// device coordinates where Y grows downward. The arc therefore runs clockwise from the
        /// smaller leg angle, or from the larger one when the gap exceeds 180.
        /// </summary>
        private KeyValuePair<double, double> GetStartAngleAndSweepAngle(ConverterBase transformInfo)
        {
			BinaryTransformer<double[], double[], double[]> subtract =
				delegate(double[] vectorA, double[] vectorb)
				{
					double[] resVector = new double[2];
					resVector[0] = vectorA[0] - vectorb[0];
					resVector[1] = vectorA[1] - vectorb[1];
					return resVector;
				};

			Transformer<double[], double> norm =
				delegate(double[] vector)
				{
					return (Math.Sqrt(vector[0] * vector[0] + vector[1] * vector[1]));
				};

			BinaryTransformer<double[], double[], double> dotProduct =
				delegate(double[] vectorA, double[] vectorb)
				{
					return (vectorA[0] * vectorb[0] + vectorA[1] * vectorb[1]);
				};

			BinaryTransformer<double[], double[], int> quadrant =
				delegate(double[] vectorA, double[] vectorB)
				{
					double[] vectorToCompare = subtract(vectorA, vectorB);
					
					// The boundaries overlap on the axes. A zero component matches the earliest
					// test, so the order of these checks decides which quadrant an axis-aligned
					// leg falls in.
					if (vectorToCompare[0] >= 0 && vectorToCompare[1] >= 0) return 1;
					if (vectorToCompare[0] >= 0 && vectorToCompare[1] <= 0) return 2;
					if (vectorToCompare[0] <= 0 && vectorToCompare[1] <= 0) return 3;
					else return 4;
				};

			Transformer<Point, double[]> convert =
				delegate(Point p)
				{
					double[] vector = new double[2];
					vector[0] = p.X;
					vector[1] = p.Y;
					return vector;
				};

			// A radius of zero or less draws no arc, so a zero start angle and zero sweep are
			// returned.
			if (this.ArcRadius <= 0)
			{
				return new KeyValuePair<double, double>(0, 0); //no radius <= no angle
			}

			Point start_Point = transformInfo.PointTransform(this.StartPoint);
			Point head_Point  = transformInfo.PointTransform(this.HeadPoint);
			Point end_Point   = transformInfo.PointTransform(this.EndPoint);

			double[] segmentA = subtract(convert(start_Point),convert(head_Point));
			double[] segmentB = subtract(convert(end_Point),convert(head_Point));

			double[] midVector = { 1.0, 0.0 };

			// The angle to the +X axis comes from acos of the dot product, which only yields 0 to
			// 180. A leg of zero length divides by zero and gives NaN.
			double mFirstAngle = Math.Acos(dotProduct(midVector, segmentA)/norm(segmentA));
			double mSecondAngle = Math.Acos(dotProduct(midVector, segmentB)/norm(segmentB));

			mFirstAngle  *= 180/Math.PI;
			mSecondAngle *= 180/Math.PI;

			int quadrantOfFirstVector  = quadrant(convert(start_Point),convert(head_Point));
			int quadrantOfSecondVector = quadrant(convert(end_Point),convert(head_Point));

			// Quadrants 2 and 3 have Y <= 0 in device space, meaning the leg points above the
			// head. Those angles are mirrored to 360 - a so that the result matches the clockwise
			// DrawArc convention.
			if (quadrantOfFirstVector == 2 || quadrantOfFirstVector == 3)
			{
				mFirstAngle = 360 - mFirstAngle;
			}
			if (quadrantOfSecondVector == 2 || quadrantOfSecondVector == 3)
			{
				mSecondAngle = 360 - mSecondAngle;
			}


			double arcAngle = Math.Abs(mFirstAngle - mSecondAngle);

			// If the gap exceeds 180, the arc starts at the larger angle and sweeps 360 - gap,
			// which wraps past 0. For example, legs at 10 and 350 give a start of 350 and a sweep
			// of 20.
			return new KeyValuePair<double, double>((arcAngle > 180) ? Math.Max(mFirstAngle, mSecondAngle) : Math.Min(mFirstAngle, mSecondAngle),
                (arcAngle > 180) ? (360 - arcAngle) : arcAngle);
        }

		/// <summary>
		/// Angle of the ray from points[0] to points[1] in degrees, with X and Y deltas scaled by
		/// the aspect ratios. Y is negated so a ray pointing up on the page gives 90. Results fall
		/// in [0, 360) for nonzero deltas; for example, a delta of (1, -1) on the page is (1, 1)
		/// after the flip and gives 45.
		/// </summary>
		internal static double ComputeAngle(IImGearARTProtractor protractor, ImGearPoint[] points)
		{
			ImGearPoint[] ratios = new ImGearPoint[2];
			ratios[0].X = protractor.AspectNumeratorX;
			ratios[0].Y= protractor.AspectDenominatorX;
			ratios[1].X = protractor.AspectNumeratorY;
			ratios[1].Y= protractor.AspectDenominatorY;

			// All four ratio parts zero means no aspect ratio was set, so a 1:1 ratio is used. A
			// zero denominator alongside a nonzero part is not replaced here.
			if (ratios[0].X == 0 && ratios[0].Y == 0 && ratios[1].X ==0 && ratios[1].Y == 0)
			{
				ratios[0].X= ratios[0].Y= ratios[1].X = ratios[1].Y=1;
			}

			double tangentTransformOfAngle;
			double x_delta = (points[1].X - points[0].X) * ratios[0].X / (double)ratios[0].Y;
			double y_delta = (points[0].Y - points[1].Y) * ratios[1].X / (double)ratios[1].Y;

			// When both points coincide there is no direction, so the angle is taken as +90 or -90
			// depending on their Y order.
			if ( x_delta == 0 && y_delta == 0 )
			{
				if (points[0].Y < points[1].Y)
					tangentTransformOfAngle = Math.PI / 2;
				else
					tangentTransformOfAngle = -Math.PI / 2;

			}
			else if (x_delta != 0)
			{
				double tangent = y_delta / x_delta;

				// Atan only covers (-90, 90), so the quadrant of the deltas picks the offset: add
				// 360 for the fourth quadrant and 180 for the left half. For example, deltas (-1,
				// 1) give Atan(-1) = -45, plus 180, which is 135.
				if (x_delta >= 0 && y_delta >= 0) 
					tangentTransformOfAngle = Math.Atan(tangent);
				else if (x_delta >= 0 && y_delta < 0) 
					tangentTransformOfAngle = Math.Atan(tangent) + 2 * Math.PI;
				else
					tangentTransformOfAngle = Math.Atan(tangent) + Math.PI;
			
			
			}
			else
			{
				// Reached only when x_delta is 0 and y_delta is not. Atan2 then returns +90 or -90
				// and the same quadrant offsets apply, so straight down becomes 270.
				if (x_delta >= 0 && y_delta >= 0) 
					tangentTransformOfAngle = Math.Atan2(y_delta, x_delta);
				else if (x_delta >= 0 && y_delta < 0) 
					tangentTransformOfAngle = Math.Atan2(y_delta, x_delta) + 2 * Math.PI;
				else
					tangentTransformOfAngle = Math.Atan2(y_delta, x_delta) + Math.PI;
			}

			tangentTransformOfAngle *= 57.29577951308232; //=180/PI
			return tangentTransformOfAngle;
		}

		internal override void SetMarkType(ImGearARTMarkType usageType)
		{
			P.Mark.Type = (int)usageType;
		}

		internal override ImGearARTMarkHitTest HitTest
			(ImageGear.Core.ImGearDoublePoint point,
			ViewSettings settings, CoordinateMapper mapper, bool allocEdges)
		{
			return (ImGearARTPage.defaultPageHolder != null) 
				? ImGearARTPage.defaultPageHolder.HitTestProtractorMark(this, point, settings, mapper, allocEdges) 
				: ImGearARTMarkHitTest.OUTSIDE;
		}

		/// <summary>
		/// Moves the protractor mark.
		/// </summary>
		/// <param name="offsetX">Integer offset of x axis.</param>
		/// <param name="offsetY">Integer offset of y axis.</param>
		public override void Move(int offsetX, int offsetY)
		{
			this.CheckRight(ImGearARTAccessRights.Move);
			// Bounds and all points move together, so the saved relative offsets stay valid
			// without calling SyncXml.
			P.Bounds.X += offsetX;
			P.Bounds.Y += offsetY;

			foreach (ImGearARTXMLpoint xmlPoint in P.Points)
			{
				xmlPoint.X += offsetX;
				xmlPoint.Y += offsetY;
			}
			
			// Change events fire only for a real move, even though the access check runs on every
			// call.
			if (offsetX != 0 || offsetY != 0)
			{
				this.OnPropertyChanged(StringTable.ReadString(1836));
				this.OnPropertyChanged(StringTable.ReadString(3322));
				this.OnPropertyChanged(StringTable.ReadString(1857));
			}
		}
		/// <summary>
		/// Rotates the protractor mark on base of its center point.
		/// </summary>
		/// <param name="center">Centerpoint of required to rotate object.
		/// </param>
		/// <param name="rotationAngle"><see cref="ImGearRotationValues"/>Type of rotation value.</param>
		public override void Rotate(ImGearPoint center, 
			ImGearRotationValues rotationAngle)
		{
			// Each point goes through its property setter, so Resize rights are checked and change
			// events fire per point. Bounds are not updated here; SyncXml refreshes them.
			this.StartPoint = RotatePoint(center, XmlConverter.FromXmlPoint(this.P.Points[0]), rotationAngle);
			this.HeadPoint = RotatePoint(center, XmlConverter.FromXmlPoint(this.P.Points[1]), rotationAngle);
			this.EndPoint=RotatePoint(center, XmlConverter.FromXmlPoint(this.P.Points[2]), rotationAngle);
		}
		/// <summary>
		/// Flip the protractor mark.
		/// </summary>
		/// <param name="center">Centerpoint of required to rotate object.</param>
		/// <param name="flipMode"><see cref="ImGearFlipModes"/>Flip mode applied on protractor mark.</param>
		public override void Flip(ImGearPoint center, 
			ImGearFlipModes flipMode)
		{
			this.StartPoint = FlipPoint(center,
				XmlConverter.FromXmlPoint(this.P.Points[0]), flipMode);
			this.HeadPoint = FlipPoint(center, XmlConverter.FromXmlPoint(this.P.Points[1]), flipMode);
			this.EndPoint  = FlipPoint(center, XmlConverter.FromXmlPoint(this.P.Points[2]), flipMode);
		}
		/// <summary>
		/// Returns the protractor mark bounding rectangle.
		/// </summary>
		/// <param name="pageDisplay"><see cref="IImGearPageDisplay"/>Reference
		/// to image to which mark is applied.</param>
		/// <returns><see cref="ImGearRectangle"/>
		/// Returned object contains rectangle.</returns>
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			MarkGeometry target = new MarkGeometry(pageDisplay);

			target.AddCapPoints(this.StartPoint, this.HeadPoint, this.Width, this.CapStyle);
			target.AddCapPoints(this.EndPoint, this.HeadPoint, this.Width, this.CapStyle);
			target.AddJoinPoints(this.HeadPoint, this.StartPoint, this.EndPoint, this.Width, this.JoinStyle);

			ImGearPoint[] points = new ImGearPoint[2];
			points[0] = this.HeadPoint;
			points[1] = this.StartPoint;
			
			double firstAngle = ComputeAngle(this, points);
			points = new ImGearPoint[2];
			points[0] = this.HeadPoint;
			points[1] = this.EndPoint;

			double secondAngle = ComputeAngle(this, points);

			double arcAngle = firstAngle - secondAngle;

			if(arcAngle < 0)
				arcAngle += 360.0D;
			if(arcAngle > 180)
				arcAngle = 360.0 - arcAngle;

			double firstDistance  = Math.Sqrt(Math.Pow(this.StartPoint.X - this.HeadPoint.X, 2) + Math.Pow(this.StartPoint.Y - this.HeadPoint.Y, 2));
			double secondDistance = Math.Sqrt(Math.Pow(this.EndPoint.X - this.HeadPoint.X, 2) + Math.Pow(this.EndPoint.Y - this.HeadPoint.Y,2));
			// The radius is capped by the shorter leg to match the drawn arc, then grown by the
			// pen width so the thick stroke is included.
			int radius            = (int)Math.Min(Math.Min(firstDistance, secondDistance), this.ArcRadius);
			
			radius += target.ScaleToDevice(this.Width);
			radius = target.ScaleToDevice(radius);
			// Add the end points of the arc
			target.AddPoint(new ImGearPoint(this.HeadPoint.X+(int)Math.Round(radius*Math.Cos(firstAngle*Math.PI/180)),this.HeadPoint.Y-(int)Math.Round(radius*Math.Sin(firstAngle*Math.PI/180))));
			target.AddPoint(new ImGearPoint(this.HeadPoint.X+(int)Math.Round(radius*Math.Cos(secondAngle*Math.PI/180)),this.HeadPoint.Y-(int)Math.Round(radius*Math.Sin(secondAngle*Math.PI/180))));

			// This keeps both angles in [0, 360) for the quadrant table below. ComputeAngle can
			// return -90 for coincident points.
			if (firstAngle<0)
				firstAngle+=360;
			if (secondAngle<0)
				secondAngle+=360;

			// When the arc crosses an axis, its extreme point lies on that axis rather than at an
			// end point. The offset picked here adds that extreme to the bounds.
			ImGearPoint rightPoint = new ImGearPoint(0, 0);

			// now we have 2 segments of 2*radius and we need to calculate the last vertex of the rectangle that overlaps the arc
			if ((firstAngle >= 0) && (firstAngle < 90))
			{
				if ((secondAngle >= 90) && (secondAngle < 180))
				{
					rightPoint.Y-=radius;
				}
				else if ((secondAngle >= 180) && (secondAngle < 270))
				{
					if (secondAngle > firstAngle + 180)
					{
						rightPoint.X += radius;
						rightPoint.Y += radius;
					}
					else
					{
						rightPoint.X-=radius;
						rightPoint.Y-=radius;
					}
				}
				else if ((secondAngle >= 270) && (secondAngle < 360))
				{
					rightPoint.X+=radius;
				}
			}
			else if ((firstAngle >= 90) && (firstAngle < 180))
			{
				if ((secondAngle >= 0) && (secondAngle < 90))
				{
					rightPoint.Y-=radius;
				}
				else if ((secondAngle >= 180) && (secondAngle < 270))
				{
					rightPoint.X-=radius;
				}
				else if ((secondAngle >= 270) && (secondAngle < 360))
				{
					if (secondAngle > firstAngle + 180)
					{
						rightPoint.X+=radius;
						rightPoint.Y-=radius;
					}
					else
					{
						rightPoint.X-=radius;
						rightPoint.Y+=radius;
					}
				}
			}
			else if ((firstAngle >=180) && (firstAngle < 270))
			{
				if ((secondAngle >= 0) && (secondAngle < 90))
				{
					if (firstAngle > secondAngle + 180)
					{
						rightPoint.X+=radius;
						rightPoint.Y+=radius;
					}
					else
					{
						rightPoint.X-=radius;
						rightPoint.Y-=radius;
					}
				}
				else if ((secondAngle >= 90) && (secondAngle < 180))
				{
					rightPoint.X-=radius;
				}
				else if ((secondAngle >= 270) && (secondAngle < 360))
				{
					rightPoint.Y+=radius;
				}
			}
			else if ((firstAngle >= 270) && (firstAngle < 360))
			{
				if ((secondAngle >= 0) && (secondAngle < 90))
				{
					rightPoint.X-=radius;
				}
				else if ((secondAngle >= 90) && (secondAngle < 180))
				{
					if (firstAngle > secondAngle + 180)
					{
						rightPoint.X+=radius;
						rightPoint.Y-=radius;
					}
					else
					{
						rightPoint.X-=radius;
						rightPoint.Y+=radius;
					}
				}
				else if ((secondAngle >= 180) && (secondAngle < 270))
				{
					rightPoint.Y+=radius;
				}
			}

			target.AddPoint(new ImGearPoint(this.HeadPoint.X+rightPoint.X, this.HeadPoint.Y+rightPoint.Y));
			
			// A sweep near 180 gives a half-circle whose end points and one extreme may all lie on
			// a line. The opposite extreme is added so the bounds still enclose the arc.
			if (Math.Abs(firstAngle-secondAngle) > 179)
			{
				if (Math.Abs(firstAngle-secondAngle) < 181)
				{
					// if the angle is 180 we will have two identical vertexes which won't generate the rectangle
					target.AddPoint(new ImGearPoint(this.HeadPoint.X-rightPoint.X, this.HeadPoint.Y-rightPoint.Y));
				}
			}

			if (this.IsLabelVisible)
			{
				ImGearPoint q = this.HeadPoint;
				ImGearPoint pointForXAxis = new ImGearPoint(q.X, this.HeadPoint.Y);

				target.AddTextPoints(pointForXAxis, arcAngle, this.P.Font, Precision,
					StringTable.ReadString(5961));
			}

			target.AddSelectionPoints(this.SelectionType,
				this.SelectionPoints,
				4,
				this.Bounds,
				4);
			
			return target.GetBounds();
			
		}

		internal override void SyncXml ()
		{
			// Bounds are recomputed only when all three points exist, because the Bounds property
			// reads every one of them.
			if (this.P != null)
			{
				//Synchronize P.Bounds with the points
				if (this.P.Points[0] != null &&
					this.P.Points[1] != null &&
					this.P.Points[2] != null)
				{
					P.Bounds = XmlConverter.ToXmlRectangle(this.Bounds);
				}
			}
			if (this.P != null && this.P.Mark != null)
			{
		 		this.P.Mark.UserData = SerializeCustomProperties();
				RemoveNamespaces(this.P.Mark);
			}
		}

		internal override void ReleaseData (LoadContext context)
		{
			this.m_userData=null;
			if(this.P != null && this.P.Mark != null && this.P.Mark.UserData != null)
			{
				// Custom properties are restored only from non-empty user data. m_userData is
				// cleared either way, so stale values never survive a reload.
				if(this.P.Mark.UserData.Length>0)
				{
					DeserializeCustomProperties(this.P.Mark.UserData);
					RestoreNamespaces(this.P.Mark);
				}
			}
		}
		#endregion _Protected_and_Internal_Methods_
	//=======================================================================
	//					Fields
	//=======================================================================

	#region _Fields_
		
		/// <summary>
		/// Protractor mark instance of XML class.
		/// </summary>
		ImGearARTProtractorXML P = XmlConverter.CreateProtractor();
			
		#endregion _Fields_
	//=======================================================================
	//					Class Instatnce Constructor
	//=======================================================================

	#region _Class_Instatnce_Constructor 
		/// <summary>
		/// Parse mark of given mark and initialize &quot;P&quot;.
		/// </summary>
		/// <param name="attrib"> Reference to <see cref="ImGearARTProtractorXML"/> </param>
		internal ImGearARTProtractor( ImGearARTProtractorXML attrib) 
			: base(ImGearARTMarkType.PROTRACTOR) {

			P = attrib;
		}

		/// <summary>
		/// Parse mark of given record and initialize &quot;P&quot;.
		/// </summary>
		/// <param name="record"> Reference to <see cref="MarkRecord"/> </param>
		internal ImGearARTProtractor( MarkRecord record  ) 
			: base(ImGearARTMarkType.PROTRACTOR) 
		{
			P.Bounds = XmlConverter.ToXmlRectangle(record.Bounds);
			this.Color		        = record.RGBColor;
			// All three points default to the bounds corner. A record with no shape entry then
			// gives a protractor whose points all coincide.
			this.StartPoint   = new ImGearPoint(P.Bounds.X, P.Bounds.Y);
			this.HeadPoint 		= this.StartPoint;
			this.EndPoint 		  = this.StartPoint;

			this.Width		 = record.PenWidth;
			this.Style		 = (ImGearARTPenStyle)record.PenStyle;
			if(record.HasOpacity != 0)
			{
				this.Opacity = MarkRecord.HighlightOpacity;
			}

			if(this.IsLegacyAppearanceModeEnabled)
			{
				// Only use Round for styles, other values that are currently
				// not available via Properties give bad artistical results.
				this.CapStyle  = ImGearARTCapStyle.Round;
				this.JoinStyle = ImGearARTJoinStyle.Round;
			}

			// Get shape member
			foreach (ShapeEntry pShape 
				in record.Shapes)
			{
				if(pShape.AttributeValue is ImGearARTSaveXMLShape )
				{
					ImGearARTSaveXMLShape vs= (ImGearARTSaveXMLShape) pShape.AttributeValue;
				
					// Saved points are relative to the bounds, so they are shifted back to page
					// coordinates here.
					ImGearPoint point = vs.Points[0];				
					point.Offset(P.Bounds.X, P.Bounds.Y);
					this.StartPoint 	=point;

					 point = vs.Points[1];	
					 point.Offset(P.Bounds.X, P.Bounds.Y);
					this.HeadPoint 	= point;

					point = vs.Points[2];				
					point.Offset(P.Bounds.X, P.Bounds.Y);
					this.EndPoint 		= point;

				
					this.AspectNumeratorX	 = vs.NumX;
					this.AspectDenominatorX	= vs.DenX;
					this.AspectNumeratorY	 = vs.NumY;
					this.AspectDenominatorY	= vs.DenY;
					this.ArcRadius		 = vs.ArcRadus;
					this.Precision		 = vs.Precision;
				}
			}

			// The font is read last from the record, replacing the default font of P.
			P.Font = XmlConverter.CreateXmlFont(record);
		}
		#endregion _Class_Instatnce_Constructor 
		private delegate TResult Producer<TResult>();
		private delegate TResult Transformer<TArg, TResult>(TArg arg);
		private delegate TResult BinaryTransformer<TArg1, TArg2, TResult>(TArg1 arg1, TArg2 arg2);
	}
}
