/*
 * Represents a straight line annotation, optionally with arrow heads, whose settings live in one
 * XML-backed object that the properties read and write directly. Public constructors build it from
 * two points; an internal constructor imports it from a MarkRecord and WriteRecord exports it
 * back, converting points between page coordinates and offsets from Bounds. DrawMark converts mark
 * coordinates to drawable ones, draws any heads with DrawArrowHead, then draws the shaft,
 * shortened to the head base for filled or open heads. BeginUpdate and EndUpdate carry the bounds
 * and user data between the live properties and the XML object.
 */
namespace ImageGear.ART
{
	using System;
	using ImageGear.Core;
	using ImageGear.Formats;
	using ImageGear.ART.XML;
	using ArtRendering;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Drawing.Imaging;
	using System.Windows.Forms;
	using System.Runtime.Serialization.Formatters.Soap;

	
	/// <include file='articxmldoc.xml' path='doc/classes/class[@name="ImGearARTLine"]/*' />
	public class ImGearARTLine : ImGearARTMark, IImGearARTLine
	{
		/// <summary>
		/// Holds all state of the mark; the internal XML constructor replaces it, while every other
		/// constructor fills this default instance through the property setters.
		/// </summary>
		private ImGearARTLineXML		artLineXML	= ArtXmlConverter.CreateLineMarkXml();

		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Visible"]/*' />
		public override bool Visible
		{	
			get
			{
				return artLineXML.Mark.Visible;
			}
			set
			{
				artLineXML.Mark.Visible = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Type"]/*' />
		public override ImGearARTMarkType Type
		{
			get
			{
				return (ImGearARTMarkType) artLineXML.Mark.Type;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Bounds"]/*' />
		public override ImGearRectangle Bounds
		{
			get
			{
				// Computed from the two points on every read rather than from the stored XML
				// bounds, so it changes as soon as either point is set.
				return new ImGearRectangle(StartPoint, EndPoint);
			}
		}

		internal override ImGearARTSelectionType SelectionType
		{
			get
			{
				return ImGearARTSelectionType.POINTLIST;
			}
		}

		internal override object SelectionData
		{
			get
			{
				// Gives the selection layer both end points, start first, matching the POINTLIST
				// selection type above.
				return new ImGearPoint[] {StartPoint, EndPoint};
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_StartPoint"]/*' />
		public ImGearPoint StartPoint
		{
			get
			{
				// Points[0] is the start and Points[1] the end, so the XML point list needs at
				// least two entries before either property is used.
				return ArtXmlConverter.PointFromXml(artLineXML.Points[0]);
			}
			set
			{
				artLineXML.Points[0] = ArtXmlConverter.PointXmlFromPoint(value);
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_EndPoint"]/*' />
		public ImGearPoint EndPoint
		{
			get
			{
				return ArtXmlConverter.PointFromXml(artLineXML.Points[1]);
			}
			set
			{
				artLineXML.Points[1] = ArtXmlConverter.PointXmlFromPoint(value);
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Color"]/*' />
		public IImGearRGBQuad Color
		{
			get
			{
				return ArtXmlConverter.RgbFromXml(artLineXML.Line.Color);
			}
			set
			{
				artLineXML.Line.Color = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Width"]/*' />
		public int Width
		{
			get
			{
				return artLineXML.Line.Width;
			}
			set
			{
				artLineXML.Line.Width = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Style"]/*' />
		public ImGearARTPenStyle Style
		{
			get
			{
				return (ImGearARTPenStyle) artLineXML.Line.Style;
			}
			set
			{
				artLineXML.Line.Style = (int)value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_HeadFillColor"]/*' />
		public IImGearRGBQuad HeadFillColor
		{
			get
			{
				return ArtXmlConverter.RgbFromXml(artLineXML.FillColor);
			}
			set
			{
				artLineXML.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Opacity"]/*' />
		public int Opacity
		{
			get
			{
				return artLineXML.Opacity;
			}
			set
			{
				artLineXML.Opacity = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_StartHeadType"]/*' />
		public ImGearARTLineHeadType StartHeadType
		{
			get
			{
				return (ImGearARTLineHeadType) artLineXML.StartHead.Type;
			}
			set
			{
				// The head type is stored as a byte, so an enum value is kept only as its low
				// eight bits.
				artLineXML.StartHead.Type = (byte) value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_StartHeadAngle"]/*' />
		public int StartHeadAngle
		{
			get
			{
				return artLineXML.StartHead.Angle;
			}
			set
			{
				artLineXML.StartHead.Angle = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_StartHeadLength"]/*' />
		public int StartHeadLength
		{
			get
			{
				return artLineXML.StartHead.Length;
			}
			set
			{
				artLineXML.StartHead.Length = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_EndHeadType"]/*' />
		public ImGearARTLineHeadType EndHeadType
		{
			get
			{
				return (ImGearARTLineHeadType) artLineXML.EndHead.Type;
			}
			set
			{
				artLineXML.EndHead.Type = (byte) value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_EndHeadAngle"]/*' />
		public int EndHeadAngle
		{
			get
			{
				return artLineXML.EndHead.Angle;
			}
			set
			{
				artLineXML.EndHead.Angle = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_EndHeadLength"]/*' />
		public int EndHeadLength
		{
			get
			{
				return artLineXML.EndHead.Length;
			}
			set
			{
				artLineXML.EndHead.Length = value;
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTLine"]/constructor[@name="CLASS_ImGearARTLine"]/*' />
		internal ImGearARTLine(ImGearARTLineXML artLineXML) : base(ImGearARTMarkType.LINE)
		{
			// The given XML object is kept by reference, so changes made through this mark's
			// properties show up in it.
			this.artLineXML = artLineXML;
		}

		internal ImGearARTLine(MarkRecord artLineData) : base(ImGearARTMarkType.LINE)
		{
			// Imports a record: the XML bounds come from the record and both points start at the
			// bounds' X and Y, so a record with no point payload yields a zero-length line there.
			artLineXML.Bounds = ArtXmlConverter.RectXmlFromRectangle(artLineData.Bounds);
			// The record carries a single color, so the line and the head fill share it.
			Color = HeadFillColor = artLineData.color1;
			StartPoint = new ImGearPoint(artLineXML.Bounds.X, artLineXML.Bounds.Y);
			EndPoint = StartPoint;

			Width = artLineData.n;
			Style = (ImGearARTPenStyle)artLineData.o;

			// The record only flags transparency: any nonzero flag maps to opacity 127, otherwise
			// the XML object's existing opacity is kept.
			if(artLineData.l != 0)
				Opacity = 127;

			// Only the two payload kinds that WriteRecord emits are read; items of any other kind
			// are ignored.
			foreach(DataItem ole in artLineData.ib)
			{
				if(ole.ThisO is ArrowRecord)
				{
					ArrowRecord artArrowData = (ArrowRecord)ole.ThisO;
					ImGearPoint tempPoint;

					// Record points are offsets; adding Bounds.Left and Bounds.Top turns them into
					// page coordinates, and Bounds is read afresh for each point from the points
					// currently set.
					tempPoint = artArrowData.gp.gm[0];
					tempPoint.Offset(
						Bounds.Left, Bounds.Top);
					StartPoint = tempPoint;

					tempPoint = artArrowData.gp.gm[1];
					tempPoint.Offset(
						Bounds.Left, Bounds.Top);
					EndPoint = tempPoint;

					// The arrow payload carries only start-head settings; the end-head settings
					// keep whatever the XML object already held.
					StartHeadType = (ImGearARTLineHeadType) artArrowData.d;
					StartHeadAngle = artArrowData.e;
					StartHeadLength = artArrowData.f;
				}
				else if(ole.ThisO is CalloutPayload)
				{
					CalloutPayload artLineData2 = (CalloutPayload)ole.ThisO;
					ImGearPoint tempPoint;

					tempPoint = artLineData2.gm[0];
					tempPoint.Offset(
						Bounds.Left, Bounds.Top);
					StartPoint = tempPoint;

					tempPoint = artLineData2.gm[1];
					tempPoint.Offset(
						Bounds.Left, Bounds.Top);
					EndPoint = tempPoint;
				}
			}
		}

		internal override void WriteRecord(MarkRecord ARTMarkData)
		{
			// Uses the stored XML bounds, which setting a point does not refresh; BeginUpdate
			// copies the point-derived Bounds into them.
			ARTMarkData.Bounds= ArtXmlConverter.RectangleFromXml(artLineXML.Bounds);
			ARTMarkData.color1 =(IImGearRGBQuad) new ImGearRGBQuad(Color);
			ARTMarkData.n = Width;
			ARTMarkData.o = (int)Style;
			// Opacity is reduced to a flag: any value below 255 sets it to 1, and nothing here
			// clears it. For example, opacity 200 writes 1, and the record constructor reads that
			// back as 127.
			if(Opacity < 255)
			{
				ARTMarkData.l = 1;
			}

			// The payload depends on the current Type, which ApplyMarkType can change: ARROW also
			// stores the start-head settings, LINE stores only the two points, and any other type
			// writes no point payload.
			switch(Type)
			{
				case ImGearARTMarkType.ARROW :
					ArrowRecord artArrowData = new ArrowRecord();

					artArrowData.gp.gm[0] = StartPoint;
					artArrowData.gp.gm[1] = EndPoint;
					// Points are written as offsets from the top-left of Bounds, the inverse of
					// the shift the record constructor applies when reading.
					artArrowData.gp.gm[0].Offset(-Bounds.Left, -Bounds.Top);
					artArrowData.gp.gm[1].Offset(-Bounds.Left, -Bounds.Top);

					artArrowData.d = (int)StartHeadType;
					artArrowData.e = StartHeadAngle;
					artArrowData.f = StartHeadLength;

					ARTMarkData.a("OiAnoDat",(RecordBase)artArrowData);
					break;

				case ImGearARTMarkType.LINE :
					CalloutPayload artLineData = new CalloutPayload(2);

					artLineData.gm[0] = StartPoint;
					artLineData.gm[1] = EndPoint;
					artLineData.gm[0].Offset(-Bounds.Left, -Bounds.Top);
					artLineData.gm[1].Offset(-Bounds.Left, -Bounds.Top);

					ARTMarkData.a("OiAnoDat",(RecordBase)artLineData);
					break;
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTLine"]/constructor[@name="CLASS_ImGearARTLine_Create_1"]/*' />
		public ImGearARTLine(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color) : base(ImGearARTMarkType.LINE)
		{
			// XML bounds are set from the two points first, because the point setters do not touch
			// them; with no separate head fill color, the head is filled with the line color.
			artLineXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = HeadFillColor = color;
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTLine"]/constructor[@name="CLASS_ImGearARTLine_Create_2"]/*' />
		public ImGearARTLine(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color,
			ImGearARTPenStyle style, int width, int opacity) : base(ImGearARTMarkType.LINE)
		{
			artLineXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = HeadFillColor = color;
			Width = width;
			Style = style;
			Opacity = opacity;
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTLine"]/constructor[@name="CLASS_ImGearARTLine_Create_3"]/*' />
		public ImGearARTLine(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, ImGearARTPenStyle style,
			int width, int opacity, IImGearRGBQuad headFillColor,
			ImGearARTLineHeadType startHeadType, int startHeadAngle, int startHeadLength,
			ImGearARTLineHeadType endHeadType, int endHeadAngle, int endHeadLength) : base(ImGearARTMarkType.LINE)
		{
			// Every head setting is given explicitly here, including a head fill color independent
			// of the line color.
			artLineXML.Bounds = ArtXmlConverter.RectXmlFromPoints(startPoint, endPoint);
			StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
			EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
			Color = color;
			Style = style;
			Width = width;
			Opacity = opacity;
			HeadFillColor = headFillColor;
			StartHeadType = startHeadType;
			StartHeadAngle = startHeadAngle;
			StartHeadLength = startHeadLength;
			EndHeadType = endHeadType;
			EndHeadAngle = endHeadAngle;
			EndHeadLength = endHeadLength;
		}

		internal ImGearARTLineXML GetXmlLine()
		{
			// Returns the live XML object rather than a copy, so changes made through it appear in
			// this mark's properties.
			return artLineXML;
		}

		// returns a XML element that represents the ART mark
		internal override object GetState()
		{
			return GetXmlLine();
		}

		internal override void DrawMark(DrawContext temp, Graphics aGraphics)
		{
			// Local copies, because DrawArrowHead may move them to the base of a head while the
			// stored points stay unchanged.
			ImGearPoint startPoint = StartPoint;
			ImGearPoint endPoint = EndPoint;
			float drawableWidth = temp.Converter.ConvertMarkToDrawableValue(Width);
			Color markColorStroke = temp.GetDrawColor(Opacity, Color.Red, Color.Green, Color.Blue);
			Pen stroke = new Pen(markColorStroke, drawableWidth);
			ImGearARTBorder.ApplyPenStyle(stroke, Style);
			Color markColorFill = System.Drawing.Color.Black;
			Brush fill = null;
			// Without a head fill color the brush stays null, and filled head types are then only
			// outlined.
			if(HeadFillColor != null)
			{
				markColorFill = temp.GetDrawColor(Opacity, HeadFillColor.Red, HeadFillColor.Green, HeadFillColor.Blue);
				fill = new SolidBrush(markColorFill);
			}

			// first draw the end-points
			if(artLineXML.StartHead != null)
			{
				// Heads are drawn before the shaft because a SOLID, OPEN or POINTER_SOLID head
				// pulls startPoint back to the head base, so the shaft stops there; the null check
				// above matters because the head properties read StartHead directly.
				DrawArrowHead(ref startPoint, endPoint, StartHeadAngle, StartHeadLength, StartHeadType, aGraphics, stroke, markColorStroke, fill, temp);
			}
			if(artLineXML.EndHead != null)
			{
				// Receives startPoint already shortened by the start head; it lies on the same
				// line, so this head's direction is unchanged apart from rounding.
				DrawArrowHead(ref endPoint, startPoint, EndHeadAngle, EndHeadLength, EndHeadType, aGraphics, stroke, markColorStroke, fill, temp);
			}

			// and then draw the line
			Point pt1 = temp.Converter.ConvertMarkToDrawablePoint(startPoint);
			Point pt2 = temp.Converter.ConvertMarkToDrawablePoint(endPoint);
			aGraphics.DrawLine(stroke, pt1.X, pt1.Y, pt2.X, pt2.Y);
		}


		/// <summary>
		/// Draws one head with its tip at p1, pointing away from p2, and leaves in p1 the point
		/// where the shaft should end. The angle is in degrees and the length in mark units; any
		/// head type not handled below draws nothing and leaves p1 unchanged.
		/// </summary>
		internal static void DrawArrowHead(ref ImGearPoint p1, ImGearPoint p2, int angle, int length, ImGearARTLineHeadType type, Graphics aGraphics, Pen stroke, Color markColorStroke, Brush fill, DrawContext temp)
		{
			ImGearPoint[] pts = new ImGearPoint[2];
			pts[0] = p1;
			pts[1] = p2;

			// Index 0 centers the wings on p1: each wing lies length units from the tip, turned by
			// plus or minus the angle from the direction toward p2.
			ImGearPoint[] mp1 = ComputeHeadPoints(pts, angle*Math.PI/180, 0, length);
			ImGearPoint[] mp2 = ComputeHeadPoints(pts, -angle*Math.PI/180, 0, length);
			Point[] polyPts = new Point[3];

			switch(type)
			{
				// POINTER is an open V, two strokes meeting at the tip, and it leaves p1 at the
				// tip so the shaft runs all the way.
				case ImGearARTLineHeadType.POINTER:
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(mp1[0]);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					polyPts[2] = temp.Converter.ConvertMarkToDrawablePoint(mp2[0]);
					
					aGraphics.DrawLines(stroke , polyPts);
					break;

				// SOLID fills and outlines the triangle wing, tip, wing, and moves p1 to the point
				// length units along the shaft.
				case ImGearARTLineHeadType.SOLID:
					ImGearPoint[] distancePoint = ComputeHeadPoints(pts, 0, 0, length);
					
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(distancePoint[0]);
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(mp1[0]);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					polyPts[2] = temp.Converter.ConvertMarkToDrawablePoint(mp2[0]);
					p1 = distancePoint[0];

					if (fill != null)
					{
						aGraphics.FillPolygon(fill , polyPts);
					}
					if (stroke != null)
					{
						aGraphics.DrawPolygon(stroke , polyPts);
					}
					break;
				
				// OPEN outlines the same triangle without filling it; DrawPolygon closes the
				// figure across the wings.
				case ImGearARTLineHeadType.OPEN:
					ImGearPoint[] distancePoint2 = ComputeHeadPoints(pts, 0, 0, length);
					
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(distancePoint2[0]);
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(mp1[0]);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(mp2[0]);
					polyPts[2] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					p1 = distancePoint2[0];

					if (stroke != null)
					{
						aGraphics.DrawPolygon(stroke , polyPts);
					}
					break;

				// POINTER_SOLID draws a notched four-sided head whose inner vertex sits half the
				// head length along the shaft, and p1 moves there. Example: tip (0,0) toward
				// (100,0) with length 20 puts the inner vertex at (10,0).
				case ImGearARTLineHeadType.POINTER_SOLID:
					ImGearPoint[] distancePoint3 = ComputeHeadPoints(pts, 0, 0, length/2);
					
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(distancePoint3[0]);

					polyPts = new Point[4];
					polyPts[0] = temp.Converter.ConvertMarkToDrawablePoint(mp1[0]);
					polyPts[1] = temp.Converter.ConvertMarkToDrawablePoint(distancePoint3[0]);
					polyPts[2] = temp.Converter.ConvertMarkToDrawablePoint(mp2[0]);
					polyPts[3] = temp.Converter.ConvertMarkToDrawablePoint(p1);
					p1 = distancePoint3[0];
					
					if (fill != null)
					{
						aGraphics.FillPolygon(fill , polyPts);
					}
					if (stroke != null)
					{
						aGraphics.DrawPolygon(stroke , polyPts);
					}
					break;
				}
		}

		internal override void PaintSelectionLayer(IMarkRenderer ARTRenderer, MarkBase ARTViewportData, CoordinateMapper offscreen)
		{
			// Selection drawing is handed to the renderer; without one, nothing is painted.
			if(ARTRenderer != null)
				ARTRenderer.Draw(this, ARTViewportData, offscreen);
		}

		/// <summary>
		/// Returns two points length units from points[index], on opposite sides, along the
		/// direction from points[0] to points[1] turned by Angle radians; the callers shown use
		/// only the first. Coordinates round by adding 0.5 and truncating. Example: (0,0) to
		/// (10,0), Angle pi/6, length 10: cos about 0.866 and sin 0.5 give (9,5) and (-9,-5).
		/// </summary>
		internal static ImGearPoint[] ComputeHeadPoints(ImGearPoint[] points, double Angle, int index, int length)
		{   
			ImGearPoint[] myPoints = new ImGearPoint[2];
            ImGearPoint[] p2regiom = points;

			double angle;
			double arctg;
			double ydif;
			double xdif;
			double cosangle;
			double sinangle;

			xdif = p2regiom[1].X - p2regiom[0].X;
			ydif = p2regiom[1].Y - p2regiom[0].Y;
			int cx = p2regiom[index].X;
			int cy = p2regiom[index].Y;
			// Coincident points give no direction, so both results collapse onto the center and
			// any head drawn there is degenerate.
			if(xdif==0 && ydif==0)
			{
				myPoints[0].X = myPoints[1].X = cx;
				myPoints[0].Y = myPoints[1].Y = cy;
			}
			else
			{
				arctg = Math.Atan2(ydif , xdif);
    
				angle = arctg+Angle;
    
				cosangle = Math.Cos(angle);
				sinangle = Math.Sin(angle);
    
				myPoints[0].X = cx+(int)((length*cosangle)+0.5);
				myPoints[0].Y = cy+(int)((length*sinangle)+0.5);

				myPoints[1].X = cx-(int)((length*cosangle)+0.5);
				myPoints[1].Y = cy-(int)((length*sinangle)+0.5);
			}					
			return(myPoints);
		}

        internal override void ApplyMarkType(ImGearARTMarkType type)
		{
			// Changing the stored type changes what Type reports, and so which payload WriteRecord
			// emits.
			artLineXML.Mark.Type = (int) type;
		}

		internal override ImGearARTMarkHitTest HitTestDevicePoint(ImGearDoublePoint hitPoint, MarkBase viewportData, CoordinateMapper filter)
		{
			if(ImGearARTPage.m_markRenderer != null)
			{
				// Hit testing uses the page-wide static renderer; with none set, every point
				// counts as OUTSIDE.
				return ImGearARTPage.m_markRenderer.HitTest(this,hitPoint,viewportData,filter);
			}
			else
			{
				return ImGearARTMarkHitTest.OUTSIDE;
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTLine"]/method[@name="METHOD_Move"]/*' />
		public override void Move(int offsetX, int offsetY)
		{
			// Shifts the stored XML bounds and each stored point by the same offsets; Bounds
			// follows on its own, since it is computed from the points.
			artLineXML.Bounds.X += offsetX;
			artLineXML.Bounds.Y += offsetY;

			foreach(ImGearARTXMLpoint point in artLineXML.Points)
			{
				point.X += offsetX;
				point.Y += offsetY;
			}
		}

		internal override void BeginUpdate()
		{
			// Copies the point-derived Bounds into the XML bounds so the stored rectangle matches
			// the current points, then stores the user data as a string on the XML mark.
			if(artLineXML != null)
				artLineXML.Bounds = ArtXmlConverter.RectXmlFromRectangle(Bounds);

			if(artLineXML != null && artLineXML.Mark != null)
				artLineXML.Mark.UserData = UserDataToString();
		}

		internal override void EndUpdate()
		{
			// The current user data is cleared first, so a missing or empty stored string leaves
			// the mark with no user data; otherwise the data is rebuilt from that string.
			userDataValue = null;
			if(artLineXML != null && artLineXML.Mark != null && artLineXML.Mark.UserData != null && artLineXML.Mark.UserData.Length > 0)
			{
				StringToUserData(artLineXML.Mark.UserData);
			}
		}

	}
}
