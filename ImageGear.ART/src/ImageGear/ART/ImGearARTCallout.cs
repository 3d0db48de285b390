using System;
using System.Windows.Forms;
using System.Drawing;
using ArtRendering;
using App.Metadata;
using ImageGear.Core;
using ImageGear.ART;
using ImageGear.ART.XML;

namespace ImageGear.ART
{
	/// <summary>
	/// Declares callout.
	/// </summary>
	public class ImGearARTCallout
	{
		internal ImGearARTXMLcallout XmlData;

		#region Properties
		/// <summary>
		/// Bookmark type. Refer to ImGearARTCalloutType for possible types. 
		/// </summary>
		public ImGearARTCalloutType Type
		{
			get { return (ImGearARTCalloutType)XmlData.Type; }
			set { XmlData.Type = (int)value; }
		}
		/// <summary>
		/// Left coordinate.
		/// </summary>
		public int X
		{
			get { return XmlData.X; }
			set { XmlData.X = value; }
		}

		/// <summary>
		/// Top coordinate.
		/// </summary>
		public int Y
		{
			get { return XmlData.Y; }
			set { XmlData.Y = value; }
		}

		/// <summary>
		/// Border.
		/// </summary>
		public ImGearARTBorder Line
		{
			get { return ArtXmlConverter.BorderFromXml(XmlData.Line); }
			set { XmlData.Line = ArtXmlConverter.LineXmlFromBorder(value); }
		}
		#endregion //Properties

		/// <summary>
		/// Wraps existing XML data without copying, so changes through this callout go straight
		/// into that node.
		/// </summary>
		internal ImGearARTCallout(ImGearARTXMLcallout xmlData)
		{
			this.XmlData = xmlData;
		}

		/// <summary>
		/// Constructor for all types except ART_CALLOUT_TYPE_ARBITRARY.
		/// </summary>
		/// <param name="type">Callout type.</param>
		/// <param name="pointX">X coordinate of point on image pointed by callout.</param>
		/// <param name="pointY">Y coordinate of point on image pointed by callout.</param>
		public ImGearARTCallout(ImGearARTCalloutType type, int pointX, int pointY)
		{
			XmlData = ArtXmlConverter.CalloutXmlFromType((int)type, pointX, pointY);			
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="type">Callout type.</param>
		/// <param name="pointX">X coordinate of point on image pointed by callout.</param>
		/// <param name="pointY">Y coordinate of point on image pointed by callout.</param>
		/// <param name="line">Border.</param>
		public ImGearARTCallout(ImGearARTCalloutType type, 
			int pointX, 
			int pointY,
			ImGearARTBorder line)
		{
			XmlData = ArtXmlConverter.CalloutXmlWithLine((int)type, pointX, pointY, line);	
		}

		/// <summary>
		/// Draws callout and returns its border.
		/// </summary>
		/// <param name="graphics">Handle of graphics tool for drawing.</param>
		/// <param name="pen">Handle of pen for drawing.</param>
		/// <param name="brush">Handle of brush for drawing.</param>
		/// <param name="bounds">Bounds of this mark by viewer coordinates.</param>
		/// <param name="target">Point in image or what is being annotated.</param>
		internal Object DrawCallout(Graphics graphics, Pen pen, Brush brush, Rectangle bounds, Point target)
		{
			// calculate anchor point which constrained to mark border
			Point anchor;

			int halfBaseX = 0;
			int halfBaseY = 0;
			// Target relative to the top-left corner; the sign of x - y*W/H tells which side of
			// the top-left to bottom-right diagonal it lies on. Zero Height would divide by zero.
			anchor = new Point(target.X - bounds.Left,
				target.Y - bounds.Top);
			// determine sector
			if (anchor.X - (anchor.Y * bounds.Width / bounds.Height) > 0)
			{
				// Target relative to the top-right corner; the sign of x + y*W/H tells which side
				// of the other diagonal it lies on. Together the two tests pick one of four
				// sectors: right, top, bottom or left.
				anchor = new Point(target.X - bounds.Right,
					target.Y - bounds.Top);
				if (anchor.X + (anchor.Y * bounds.Width / bounds.Height) > 0)
				{
					// The anchor sits at a quarter or three quarters of the side, whichever half
					// faces the target. The triangle base is a quarter of that side long, so on a
					// 40-high right side it spans 10 pixels.
					halfBaseY = bounds.Height / 8;
					if (target.Y < bounds.Top + (bounds.Height / 2))
					{
						anchor = new Point(bounds.Right,
							bounds.Top + (bounds.Height / 4));
					}
					else
					{
						anchor = new Point(bounds.Right,
							bounds.Top + (bounds.Height * 3 / 4));
					}
				}
				else
				{
					halfBaseX = bounds.Width / 8;
					if (target.X < bounds.Left + (bounds.Width / 2))
					{
						anchor = new Point(bounds.Left + (bounds.Width / 4),
							bounds.Top);
					}
					else
					{
						anchor = new Point(bounds.Left + (bounds.Width * 3 / 4),
							bounds.Top);
					}
				}
			}
			else
			{
				anchor = new Point(target.X - bounds.Right,
					target.Y - bounds.Top);
				if (anchor.X + (anchor.Y * bounds.Width / bounds.Height) > 0)
				{
					halfBaseX = bounds.Width / 8;
					if (target.X < bounds.Left + (bounds.Width / 2))
					{
						anchor = new Point(bounds.Left + (bounds.Width / 4),
							bounds.Bottom);
					}
					else
					{
						anchor = new Point(bounds.Left + (bounds.Width * 3 / 4),
							bounds.Bottom);
					}
				}
				else
				{
					halfBaseY = bounds.Height / 8;
					if (target.Y < bounds.Top + (bounds.Height / 2))
					{
						anchor = new Point(bounds.Left,
							bounds.Top + (bounds.Height / 4));
					}
					else
					{
						anchor = new Point(bounds.Left,
							bounds.Top + (bounds.Height * 3 / 4));
					}
				}
			}

			// draw callout
			switch (Type)
			{
				case ImGearARTCalloutType.LINE:
					// A LINE callout adds no shape, so the plain bounds are returned as its
					// border.
					if (pen != null) graphics.DrawLine(pen, anchor, target);
					return bounds;
					
				case ImGearARTCalloutType.TRIANGLE:
					Point[] triangle = new Point[3];
					// The base is spread along the side that holds the anchor, since only one of
					// halfBaseX and halfBaseY is nonzero.
					triangle[0].X = anchor.X - halfBaseX;
					triangle[0].Y = anchor.Y - halfBaseY;
					triangle[1].X = anchor.X + halfBaseX;
					triangle[1].Y = anchor.Y + halfBaseY;
					triangle[2].X = target.X;
					triangle[2].Y = target.Y;
							
					// fill whole callout with fill color
					if (brush != null) graphics.FillPolygon(brush, triangle);
					// draw callout lines
					if (pen != null)
					{
						graphics.DrawLine(pen, target, triangle[0]);
						graphics.DrawLine(pen, target, triangle[1]);
					}

					// 6 points: 4 rectangle corners + outer triangle vertexes
					Point[] outline = new Point[6];
					// The outline runs from one base vertex, around the four corners starting next
					// to the anchor side, and back to the other base vertex.
					outline[0] = triangle[0];
					outline[5] = triangle[1];
					// calculate rectangle
					if (anchor.X == bounds.Left)
					{
						outline[1] = new Point(bounds.Left, bounds.Top);
						outline[2] = new Point(bounds.Right, bounds.Top);
						outline[3] = new Point(bounds.Right, bounds.Bottom);
						outline[4] = new Point(bounds.Left, bounds.Bottom);
					}
					else
					{
						if (anchor.X == bounds.Right)
						{
							outline[1] = new Point(bounds.Right, bounds.Top);
							outline[2] = new Point(bounds.Left, bounds.Top);
							outline[3] = new Point(bounds.Left, bounds.Bottom);
							outline[4] = new Point(bounds.Right, bounds.Bottom);
						}
						else
						{
							if (anchor.Y == bounds.Top)
							{
								outline[1] = new Point(bounds.Left, bounds.Top);
								outline[2] = new Point(bounds.Left, bounds.Bottom);
								outline[3] = new Point(bounds.Right, bounds.Bottom);
								outline[4] = new Point(bounds.Right, bounds.Top);
							}
							else
							{
								if (anchor.Y == bounds.Bottom)
								{
									outline[1] = new Point(bounds.Left, bounds.Bottom);
									outline[2] = new Point(bounds.Left, bounds.Top);
									outline[3] = new Point(bounds.Right, bounds.Top);
									outline[4] = new Point(bounds.Right, bounds.Bottom);
								}
							}
						}
					}
					return outline;

				default:
					// Other callout types draw nothing here and return null.
					return null;
			}
		}
	}
}
