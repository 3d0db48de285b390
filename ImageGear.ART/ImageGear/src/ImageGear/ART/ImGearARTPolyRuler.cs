using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.Collections.ObjectModel;
using System.Collections.Generic;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
	/// <summary>
	/// Contains information on a polyruler markup.
	/// </summary>
	/// <remarks>
	/// A poly-ruler is a multi-segment line with ruler caps and a measurement label overlaid on top.
	/// </remarks>
	public class ImGearARTPolyRuler : ImGearARTMark, IImGearARTPolyRuler
	{
		XML.ImGearARTPolyRulerXML m_xml = XmlConverter.CreatePolyRulerXml();
		private bool m_UseLegacyRulerMarkAppearance = ImGearART.IsLegacyRulerAppearanceModeEnabled;

		#region IM PolyRuler Markup - Instantiating
		/// <summary>
		/// Initializes a new instance of the <b>ImGearARTPolyRuler</b> class using the given parameters.
		/// </summary>
		/// <param name="points">An array of ImGearPoint structures representing the shape of the poly-ruler
		/// markup.</param>
		/// <param name="color">An <see cref="ImGearRGBQuad"/> structure representing the color of the Polyruler line.
		/// </param>
		public ImGearARTPolyRuler(ImGearPoint[] points, IImGearRGBQuad color) : base(ImGearARTMarkType.POLYRULER)
		{
			m_xml.Points = new ImGearARTXMLpoint[points.Length];
			// The bounds start as a zero-size rectangle at the first point, so an empty points
			// array throws here before anything is stored.
			ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for (int i = 0; i < points.Length; i++)
			{
				m_xml.Points[i] = XmlConverter.ToXmlPoint(points[i]);
				bounds.Join(points[i]);
			}
			m_xml.Bounds = XmlConverter.ToXmlRectangle(bounds);

			this.Color = color;
			this.Label = StringTable.ReadString(2544);
		}

		/// <summary>
		/// Initializes a new instance of the <b>ImGearARTPolyRuler</b> class using the given parameters.
		/// </summary>
		/// <param name="points">An array of ImGearPoint structures representing the shape of the poly-ruler
		/// markup.</param>
		/// <param name="color">An <see cref="ImGearRGBQuad"/> structure representing the color of the Polyruler line.
		/// </param>
		/// <param name="resolution">An <see cref="IImGearResolution"/> structure representing the resolution associated
		/// with the given image data that determines the units that poly-ruler markup measurement information will
		/// be displayed in.</param>
		public ImGearARTPolyRuler(ImGearPoint[] points, IImGearRGBQuad color,
			IImGearResolution resolution) : base(ImGearARTMarkType.POLYRULER)
		{
			m_xml.Points = new ImGearARTXMLpoint[points.Length];
			ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for (int i = 0; i < points.Length; i++)
			{
				m_xml.Points[i] = XmlConverter.ToXmlPoint(points[i]);
				bounds.Join(points[i]);
			}
			m_xml.Bounds = XmlConverter.ToXmlRectangle(bounds);

			this.Color = color;
			this.Label = StringTable.ReadString(2544);
			// The resolution object passed in is converted to inches in place, so the caller's
			// instance is changed by this constructor.
			resolution.ConvertUnits(ImGearResolutionUnits.Inch);
			const int numerator = 1000;
			const int denominator = 1;

			this.AspectNumeratorX = this.AspectNumeratorY = numerator;
			// With numerator 1000 and the rounded dots per inch as denominator, a 300 dpi image
			// gives an aspect of 1000/300 on each axis.
			this.AspectDenominatorX = denominator * (int)Math.Round((double)resolution.XNumerator/(double)resolution.XDenominator);
			this.AspectDenominatorY = denominator * (int)Math.Round((double)resolution.YNumerator/(double)resolution.YDenominator);
		}

		/// <summary>
		/// Initializes a new instance of the <b>ImGearARTPolyRuler</b> class using the given parameters.
		/// </summary>
		/// <param name="points">An array of ImGearPoint structures representing the shape of the poly-ruler
		/// markup.</param>
		/// <param name="color">An <see cref="ImGearRGBQuad"/> structure representing the color of the Polyruler line.
		/// </param>
		/// <param name="style">Specifies the line style to be used for this markup.</param>
		/// <param name="width">The width to be used to draw this markup, in pixels.</param>
		/// <param name="opacity">The opacity to be used for this markup.</param>
		/// <param name="aspectNumeratorX">The horizontal numerator of this markup's conversion factor.</param>
		/// <param name="aspectDenominatorX">The horizontal denominator of this markup's conversion factor.</param>
		/// <param name="aspectNumeratorY">The vertical numerator of this markup's conversion factor.</param>
		/// <param name="aspectDenominatorY">The vertical denominator of this markup's conversion factor.</param>
		/// <param name="startLineLength">The length of the cap drawn at the start of the poly-ruler line.</param>
		/// <param name="endLineLength">The length of the cap drawn at the end of the poly-ruler line.</param>
		/// <param name="precision">How many decimal places to show in the measurement string.</param>
		/// <param name="label">The label shown after the measurement.</param>
		/// <param name="fontName">The name of the font used to draw the label.</param>
		/// <param name="fontSize">The size of the font used to draw the label.</param>
		/// <param name="fontStyle">The style of the font used to draw the label.</param>
		public ImGearARTPolyRuler(ImGearPoint[] points, IImGearRGBQuad color, ImGearARTPenStyle style, int width,
			int opacity, int aspectNumeratorX, int aspectDenominatorX, int aspectNumeratorY, int aspectDenominatorY,
			int startLineLength, int endLineLength, int precision, string label, string fontName, float fontSize,
			ImGearARTFontStyles fontStyle) : base(ImGearARTMarkType.POLYRULER)
		{
			m_xml.Points = new ImGearARTXMLpoint[points.Length];
			ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
			for (int i = 0; i < points.Length; i++)
			{
				m_xml.Points[i] = XmlConverter.ToXmlPoint(points[i]);
				bounds.Join(points[i]);
			}
			m_xml.Bounds = XmlConverter.ToXmlRectangle(bounds);

			this.Color = color;
			this.Width = width;
			this.Style = style;
			this.Opacity = opacity;
			this.AspectNumeratorX = aspectNumeratorX;
			this.AspectDenominatorX = aspectDenominatorX;
			this.AspectNumeratorY = aspectNumeratorY;
			this.AspectDenominatorY = aspectDenominatorY;
			this.StartLineLength = startLineLength;
			this.EndLineLength = endLineLength;
			this.Precision = precision;
			this.Label = label;
			this.FontName = fontName;
			this.FontSize = fontSize;
			this.FontStyleART = fontStyle;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="xml">Xml equivalent for this mark.</param>
		internal ImGearARTPolyRuler(ImGearARTPolyRulerXML xml) : base(ImGearARTMarkType.POLYRULER)
		{
			m_xml = xml;
		}
		#endregion

		#region IM PolyRuler Markup - Events
		/// <summary>
		/// Occurs when a <see cref="ImageGear.Core.ImGearPoint">ImGearPoint</see> has been added.
		/// </summary>
		public event ImGearARTMarkPointEventHandler PointAdded;

		/// <summary>
		/// Raises the <see cref="PointAdded">PointAdded</see> event.
		/// </summary>
		/// <param name="e"><see cref="ImGearARTMarkPointEventArgs"></see> object that contains the event
		/// data.</param>
		protected void OnPointAdded(ImGearARTMarkPointEventArgs e)
		{
			if (this.PointAdded != null)
			{
				PointAdded(this, e);
			}
		}

		/// <summary>
		/// Occurs when a <see cref="ImageGear.Core.ImGearPoint">ImGearPoint</see> has been changed.
		/// </summary>
		public event ImGearARTMarkPointEventHandler PointChanged;

		/// <summary>
		/// Raises the <see cref="PointChanged">PointChanged</see> event.
		/// </summary>
		/// <param name="e"><see cref="ImGearARTMarkPointEventArgs"></see> object that contains the event
		/// data.</param>
		protected void OnPointChanged(ImGearARTMarkPointEventArgs e)
		{
			if (this.PointChanged != null)
			{
				PointChanged(this, e);
			}
		}

		/// <summary>
		/// Occurs when <see cref="ImageGear.Core.ImGearPoint">ImGearPoints</see> have been removed.
		/// </summary>
		public event ImGearARTMarkEventHandler PointsRemoved;

		/// <summary>
		/// Raises the <see cref="PointsRemoved">PointsRemoved</see> event.
		/// </summary>
		/// <param name="e"><see cref="ImGearARTMarkEventArgs"></see> object that contains the event
		/// data.</param>
		protected void OnPointsRemoved(ImGearARTMarkEventArgs e)
		{
			if (this.PointsRemoved != null)
			{
				PointsRemoved(this, e);
			}
		}
		#endregion
		
		#region IIM Polyruler Markup - Public Properties
		/// <summary>
		/// Gets or sets a Boolean value that indicates whether the markup is visible.
		/// </summary>
		/// <value><b>True</b> if the markup is visible.</value>
		public override bool Visible
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Mark.Visible;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);
				if (m_xml.Mark.Visible != value)
				{
					m_xml.Mark.Visible = value;
					OnPropertyChanged(StringTable.ReadString(144));
				}
			}
		}

		/// <summary>
		/// Gets a value indicating what type of markup this ImGearARTMark object represents.
		/// </summary>
		/// <value>One of the <see cref="ImGearARTMarkType">ImGearARTMarkType</see> enumeration values</value>
		public override ImGearARTMarkType Type
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return (ImGearARTMarkType)m_xml.Mark.Type;
			}
		}

		/// <summary>
		/// Gets the boundary box of the markup.
		/// </summary>
		/// <value>An <see cref="ImGearRectangle">ImGearRectangle</see> value representing the boundary box
		/// of the markup.</value>
		public override ImGearRectangle Bounds
		{
			get
			{				
				this.DemandAccess(ImGearARTAccessRights.View);

				ImGearPoint firstPoint = this.GetPoint(0);

				ImGearRectangle rect = 
					new ImGearRectangle(firstPoint.X, firstPoint.Y, 0, 0);

				for (int i = 1; i < NumberOfPoints; i++)
				{
					rect.Join(GetPoint(i));
				}
				
				return rect;
			}
		}

		/// <summary>
		/// Gets an array holding the points of the poly-ruler markup.
		/// </summary>
		/// <value>An array of <see cref="ImGearPoint">ImGearPoint</see> structures representing the shape of
		/// the poly-ruler markup.</value>
		[Obsolete("This property is deprecated and will be removed from the public API in a future release. "
			+ "Please use the ImGearARTPolyRuler.SelectionPoints property instead.")]
		public ImGearPoint[] Points
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				ImGearPoint[] points = new ImGearPoint[NumberOfPoints];
				for (int i = 0; i < points.GetLength(0); i ++)
				{
					points[i] = XmlConverter.FromXmlPoint(m_xml.Points[i].X, m_xml.Points[i].Y);
				}

				return points;
			}
		}
	
		/// <summary>
		/// Adds a point to the poly-ruler markup's shape.
		/// </summary>
		/// <param name="point">An <see cref="ImGearPoint">ImGearPoint</see> structure representing the point to
		/// add.</param>
		public void AddPoint(ImGearPoint point)
		{
			this.DemandAccess(ImGearARTAccessRights.Edit);

			// The array grows by one first, so NumberOfPoints already counts the new slot and
			// NumberOfPoints - 1 is its index.
			Array.Resize<ImGearARTXMLpoint>(ref m_xml.Points, this.NumberOfPoints + 1);
			m_xml.Points[NumberOfPoints - 1] = XmlConverter.ToXmlPoint(point);

			this.OnPointAdded(new ImGearARTMarkPointEventArgs(point, this));
		}

		/// <summary>
		/// Removes one or more points from the markup.
		/// </summary>
		/// <param name="index">Specifies the zero-based index of the first point to remove.</param>
		/// <param name="count">Specifies the number of points to remove.</param>
		public void RemovePoints(int index, int count)
		{
			this.DemandAccess(ImGearARTAccessRights.Edit);
			// Only the upper end of the range is checked; the caller must pass a non-negative
			// index and count.
			if (index + count > NumberOfPoints)
			{
				ImGearException.ThrowError(ImGearErrorCodes.ERR_INVALID_PARAM,
					StringTable.ReadString(2887));
			}

			// Create a source array to contain the new points
			int newSourceArraySize = (this.NumberOfPoints) - count;
			ImGearARTXMLpoint[] newPoints = new ImGearARTXMLpoint[newSourceArraySize];

			// Add all the points before the index to a new array
			for (int i = 0; i < index; i++)
			{
				newPoints[i] = this.m_xml.Points[i];
			}

			// Add all the points after the removed range to a new array
			for (int i = index + count; i < newSourceArraySize + count; i++)
			{
				newPoints[i - count] = this.m_xml.Points[i];
			}
			this.m_xml.Points = newPoints;

			this.OnPointsRemoved(new ImGearARTMarkEventArgs(this));
		}

		/// <summary>
		/// Gets the total number of points the markup has.
		/// </summary>
		/// <value>An integer value representing the total number of points the markup.</value>
		[Obsolete("This property is deprecated and will be removed from the public API in a future release. "
			+ "Please use the ImGearARTPolyRuler.SelectionPoints.Count property instead.")]
		public int NumberOfPoints
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Points.GetLength(0);
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);
			}
		}

		/// <summary>
		/// Gets or sets the color of the polyruler line.
		/// </summary>
		/// <value>An <see cref="IImGearRGBQuad"/> value representing the color used to draw the
		/// polyruler.</value>
		public IImGearRGBQuad Color
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return XmlConverter.FromXmlColor(m_xml.Line.Color);
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);
				m_xml.Line.Color = XmlConverter.ToXmlColor(value);

				ImGearARTXMLrgb newXmlRgb = XmlConverter.ToXmlColor(value);

				// The comparison is between object references, so the change event is raised
				// whenever the converter returns a new instance, even for an equal color.
				if (((object)m_xml.Line.Color) != newXmlRgb)
				{
					m_xml.Line.Color = newXmlRgb;
					OnPropertyChanged(StringTable.ReadString(1874));
				}
			}
		}

		/// <summary>
		/// Gets or sets the width (in pixels) used to draw the border of markup.
		/// </summary>
		/// <value>A integer value representing the width of the border.</value>
		public int Width
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Line.Width;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Line.Width != value)
				{
					m_xml.Line.Width = value;
					OnPropertyChanged(StringTable.ReadString(120));
				}
			}
		}

		/// <summary>
		/// Gets or sets the style of the border used to draw the polyruler.
		/// </summary>
		/// <value>One of the <see cref="ImGearARTPenStyle">ImGearARTPenStyle</see> enumeration values.</value>
		public ImGearARTPenStyle Style
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return (ImGearARTPenStyle)m_xml.Line.Style;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Line.Style != (int)value)
				{
					m_xml.Line.Style = (int)value;
					OnPropertyChanged(StringTable.ReadString(1885));
				}
			}
		}

		/// <summary>
		/// Gets or sets the opacity of the markup.
		/// </summary>
		/// <value>An integer value representing the opacity of the markup.</value>
		public int Opacity
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Opacity;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Opacity != value)
				{
					m_xml.Opacity = value;
					OnPropertyChanged(StringTable.ReadString(388));
				}
			}
		}

		/// <summary>
		/// Gets or sets the horizontal numerator of this poly-ruler markup's conversion factor.
		/// </summary>
		public int AspectNumeratorX
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.AspectNumeratorX;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.AspectNumeratorX != value)
				{
					m_xml.AspectNumeratorX = value;
					OnPropertyChanged(StringTable.ReadString(1896));
				}
			}
		}

		/// <summary>
		/// Gets or sets the horizontal denominator of this poly-ruler markup's conversion factor.
		/// </summary>
		public int AspectDenominatorX
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.AspectDenominatorX;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.AspectDenominatorX != value)
				{
					m_xml.AspectDenominatorX = value;
					OnPropertyChanged(StringTable.ReadString(1929));
				}
			}
		}

		/// <summary>
		/// Gets or sets the vertical numerator of this poly-ruler markup's conversion factor.
		/// </summary>
		public int AspectNumeratorY
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.AspectNumeratorY;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.AspectNumeratorY != value)
				{
					m_xml.AspectNumeratorY = value;
					OnPropertyChanged(StringTable.ReadString(1966));
				}
			}
		}

		/// <summary>
		/// Gets or sets the vertical denominator of this poly-ruler markup's conversion factor.
		/// </summary>
		public int AspectDenominatorY
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.AspectDenominatorY;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.AspectDenominatorY != value)
				{
					m_xml.AspectDenominatorY = value;
					OnPropertyChanged(StringTable.ReadString(1999));
				}
			}
		}

		/// <summary>
		/// Gets or sets the start line length of poly-ruler markup.
		/// </summary>
		public int StartLineLength
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.StartLineLength;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.StartLineLength != value)
				{
					m_xml.StartLineLength = value;
					OnPropertyChanged(StringTable.ReadString(2036));
				}
			}
		}

		/// <summary>
		/// Gets or sets the end line length of poly-ruler markup.
		/// </summary>
		public int EndLineLength
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.EndLineLength;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.EndLineLength != value)
				{
					m_xml.EndLineLength = value;
					OnPropertyChanged(StringTable.ReadString(2067));
				}
			}
		}

		/// <summary>
		/// Gets or sets the precision of poly-ruler markup.
		/// </summary>
		public int Precision
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Precision;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Precision != value)
				{
					m_xml.Precision = value;
					OnPropertyChanged(StringTable.ReadString(2094));
				}
			}
		}

		/// <summary>
		/// Gets or sets the title of the poly-ruler markup.
		/// </summary>
		public string Label
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Label;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Label != value)
				{
					m_xml.Label = value;
					OnPropertyChanged(StringTable.ReadString(2113));
				}
			}
		}

		/// <summary>
		/// Gets or sets the name of the font used for the text of this markup notation.
		/// </summary>
		public string FontName
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Font.Name;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Font.Name != value)
				{
					m_xml.Font.Name = value;
					OnPropertyChanged(StringTable.ReadString(300));
				}
			}
		}

		/// <summary>
		/// Gets or sets the size of the font used for the text of this markup notation.
		/// </summary>
		public float FontSize
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Font.Size;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Font.Size != value)
				{
					m_xml.Font.Size = value;
					OnPropertyChanged(StringTable.ReadString(317));
				}
			}
		}

		/// <summary>
		/// Gets or sets the style of the font used for the text of this markup notation.
		/// </summary>		
		/// <value>One of the <see cref="ImGearARTFontStyles">ImGearARTFontStyles</see> enumeration values.</value>
		public ImGearARTFontStyles FontStyleART
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return (ImGearARTFontStyles)m_xml.Font.Style;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Font.Style != (int)value)
				{
					m_xml.Font.Style = (int)value;
					OnPropertyChanged(StringTable.ReadString(334));
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the font scaling should ignore the resolution of
		/// the image data on which the text is rendered.
		/// </summary>
		public bool FontDisablePPM
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.Font.DisablePPM;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.Font.DisablePPM != value)
				{
					m_xml.Font.DisablePPM = value;
					OnPropertyChanged(StringTable.ReadString(359));
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether or not to show the polyruler markup measurement.
		/// </summary>
		/// <value>True if the markup measurement is to be shown.</value>
		public bool IsLabelVisible
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return m_xml.IsLabelVisible;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				if (m_xml.IsLabelVisible != value)
				{
					m_xml.IsLabelVisible = value;
					OnPropertyChanged(StringTable.ReadString(2124));
				}
			}
		}

		/// <summary>
		/// Returns the selection type as a <see cref="ImGearARTSelectionType">ImGearARTSelectionType</see>
		/// enumeration value.
		/// </summary>
		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return ImGearARTSelectionType.PointList;
			}
		}

		/// <summary>
		/// Returns the points in the markup used to define the selection location for the markup object.
		/// </summary>
		public override ReadOnlyCollection<ImGearPoint> SelectionPoints
		{
			get
			{
				this.DemandAccess (ImGearARTAccessRights.View);

				List<ImGearPoint> pointsList = new List<ImGearPoint>(this.Points);

				return new ReadOnlyCollection<ImGearPoint>(pointsList);
			}
		}

		/// <summary>
		/// Gets or sets the cap style used to draw the markup.
		/// </summary>
		/// <value>One of the <see cref="ImGearARTCapStyle">ImGearARTCapStyle</see> enumeration values.</value>
		public ImGearARTCapStyle CapStyle
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return (ImGearARTCapStyle) m_xml.CapStyle;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				int newCapStyle = ((int) value);
				if (m_xml.CapStyle != newCapStyle)
				{
					m_xml.CapStyle = newCapStyle;
					this.OnPropertyChanged(StringTable.ReadString(2153));
				}
			}
		}
		
		/// <summary>
		/// Gets or sets the join style used to draw the markup.
		/// </summary>
		/// <value>One of the <see cref="ImGearARTJoinStyle">ImGearARTJoinStyle</see> enumeration values.</value>
		public ImGearARTJoinStyle JoinStyle
		{
			get
			{
				this.DemandAccess(ImGearARTAccessRights.View);

				return (ImGearARTJoinStyle)m_xml.JoinStyle;
			}
			set
			{
				this.DemandAccess(ImGearARTAccessRights.Edit);

				int newJoinStyle = ((int)value);
				if (m_xml.JoinStyle != newJoinStyle)
				{
					m_xml.JoinStyle = newJoinStyle;
					this.OnPropertyChanged(StringTable.ReadString(3041));
				}
			}
		}
		#endregion

		#region IIM Polyruler Markup - Public Methods

		/// <summary>
		/// Gets the length of a poly-ruler markup based only off its own points.
		/// </summary>
		/// <value>The distance of the poly-ruler markup in measurement units.</value>
		public double Length
		{
			get
			{
				if (this.ParentGroup == null || this.ParentGroup.ParentPage == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.ERR_ART_INTERNAL_OBJECT_REF, 
						StringTable.ReadString(3060));
				}
				IImGearResolution res = null;

				if (this.ParentGroup.ParentPage.AspectKind == ImGearARTAspectKind.Absolute)
				{
					res = this.ParentGroup.ParentPage.Resolution;
					if (res == null)
					{
						ImGearException.ThrowError(ImGearErrorCodes.ERR_ART_PAGE_HAS_NO_RESOLUTION, 
							StringTable.ReadString(2257));
					}
				}
				return this.CalculateLength(res);
			}
		}

		/// <summary>
		/// Measurement unit used for poly-ruler markup measurement.
		/// </summary>
		public ImGearARTMeasurementUnit MeasurementUnit
		{
			get
			{
				if (this.ParentGroup == null || this.ParentGroup.ParentPage == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.ERR_ART_INTERNAL_OBJECT_REF, 
						StringTable.ReadString(3060));
				}
				// When the two axes use different aspects no standard unit fits, so a custom unit
				// is built from the larger numerator and larger denominator.
				if (this.AspectNumeratorX != this.AspectNumeratorY ||
					this.AspectDenominatorX != this.AspectDenominatorY)
				{
					return (
						new ImGearARTMeasurementUnit(
							StringTable.ReadString(2374),
							string.Empty,
							Math.Max(this.AspectNumeratorX, this.AspectNumeratorY),
							Math.Max(this.AspectDenominatorX, this.AspectDenominatorY)));
				}
				else
				{
					int aspectDenominator = this.AspectDenominatorX;
					if (this.ParentGroup.ParentPage.AspectKind == ImGearARTAspectKind.Absolute)
					{
						IImGearResolution res = this.ParentGroup.ParentPage.Resolution;
						if (res == null)
						{
							ImGearException.ThrowError(ImGearErrorCodes.ERR_ART_PAGE_HAS_NO_RESOLUTION,
								StringTable.ReadString(2257));
						}
						ScaleCalculator scale = new ScaleCalculator();
						scale.Resolution = res;
						int resolution =
							(int)Math.Round((double)scale.Resolution.XNumerator / (double)scale.Resolution.XDenominator);
						// The rounded resolution can be zero for resolutions under half a unit,
						// and the division is skipped then to avoid a divide-by-zero; the division
						// is integral, so remainders are dropped before the unit lookup.
						if (resolution != 0)
						{
							aspectDenominator /= resolution;
						}
					}

					return ImGearARTMeasurementUnit.Find(this.AspectNumeratorX, aspectDenominator);
				}
			}
			set
			{
				if (this.ParentGroup == null || this.ParentGroup.ParentPage == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.ERR_ART_INTERNAL_OBJECT_REF, 
						StringTable.ReadString(3157));
				}
				this.ApplyMeasurementUnit(value, this.ParentGroup.ParentPage.AspectKind);

				OnPropertyChanged(StringTable.ReadString(2474));
			}
		}

		/// <summary>
		/// Gets an <b>ImGearPoint</b> structure that represents the point stored at the index specified.
		/// </summary>
		/// <param name="index">An integer value specifying the index of the point that will be retrieved.</param>
		/// <returns>An <b>ImGearPoint</b> structure that represents the point stored at the index specified.
		/// </returns>
		public ImGearPoint GetPoint(int index)
		{
			this.DemandAccess(ImGearARTAccessRights.View);

			return XmlConverter.FromXmlPoint(m_xml.Points[index]);
		}

		/// <summary>
		/// Sets the point at the index specified to the ImGearPoint object passed as <i>point</i>.
		/// </summary>
		/// <param name="index">An integer value specifying the index of the point that will be changed.</param>
		/// <param name="point">An <b>ImGearPoint</b> structure holding the new point value.</param>
		public void SetPoint(int index, ImGearPoint point)
		{			
			this.DemandAccess(ImGearARTAccessRights.Resize);
			
			m_xml.Points[index] = XmlConverter.ToXmlPoint(point);

			this.OnPointChanged(new ImGearARTMarkPointEventArgs(point, this));
		}

		/// <summary>
		/// Moves the markup by the specified values.
		/// </summary>
		/// <param name="offsetX">An integer value specifying the number of pixels to offset markup
		/// horizontally.</param>
		/// <param name="offsetY">An integer value specifying the number of pixels to offset markup vertically.
		/// </param>
		public override void Move(int offsetX, int offsetY)
		{
			this.DemandAccess(ImGearARTAccessRights.Move);

			// Only the stored bounds move; Bounds itself is always recomputed from the points.
			m_xml.Bounds.X += offsetX;
			m_xml.Bounds.Y += offsetY;
			foreach (ImGearARTXMLpoint xml_point in this.m_xml.Points)
			{
				xml_point.X += offsetX;
				xml_point.Y += offsetY;
			}

			this.OnPropertyChanged(StringTable.ReadString(3252));
		}

		/// <summary>
		/// Rotates the markup by the specified rotation angle about the center.
		/// </summary>
		/// <param name="center">An <b>ImGearPoint</b> structure specifying the center of the image.</param>
		/// <param name="rotationAngle">An <b>ImGearRotationValues</b> value representing how to rotate.</param>
		public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
		{
			for (int i = 0; i < this.m_xml.Points.Length; i++)
			{
				ImGearPoint point = RotatePoint(center, XmlConverter.FromXmlPoint(this.m_xml.Points[i]), rotationAngle);
				this.m_xml.Points[i] = XmlConverter.ToXmlPoint(point);
			}
		
			this.OnPropertyChanged(StringTable.ReadString(3252));
		}

		/// <summary>
		/// Flips the markup by the specified flip mode.
		/// </summary>
		/// <param name="center">An <b>ImGearPoint</b> structure specifying the center of the image.</param>
		/// <param name="flipMode">An <see cref="ImGearFlipModes">ImGearFlipModes</see> value specifying the flip
		/// of the image.</param>
		public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
		{
			for (int i = 0; i < this.m_xml.Points.Length; i++)
			{
				ImGearPoint point = FlipPoint(center, XmlConverter.FromXmlPoint(this.m_xml.Points[i]), flipMode);
				this.m_xml.Points[i] = XmlConverter.ToXmlPoint(point);
			}
		
			this.OnPropertyChanged(StringTable.ReadString(3252));
		}

		/// <summary>
		/// Gets the bounds of the area covered when the markup is rendered.
		/// </summary>
		/// <param name="pageDisplay">The page display the markup is rendered on.</param>
		/// <returns>The rectangle covered by the rendered markup.</returns>
		public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
		{
			MarkGeometry pointSet = new MarkGeometry(pageDisplay);
			// Render bounds read Points[1] and Points[highestPoint - 1], so at least two points
			// are required.
			int highestPoint = this.Points.Length - 1;
			ImGearPoint startPoint = this.Points[0];
			ImGearPoint endPoint = this.Points[highestPoint];

			// Set the bounding points for the poly-ruler line
			for (int i = 0; i <= highestPoint; i++)
			{
				if (i == 0)
				{
					pointSet.AddCapPoints(this.Points[i], this.Points[i + 1], 
						this.Width, this.CapStyle);
				}
				else if (i == highestPoint)
				{
					pointSet.AddCapPoints(this.Points[i], this.Points[i - 1], 
						this.Width, this.CapStyle);
				}
				else
				{
					pointSet.AddJoinPoints(this.Points[i], this.Points[i - 1],
						this.Points[i + 1], this.Width, this.JoinStyle);
				}
			}
			
			// Set the bounding points for the ruler caps
			pointSet.AddLineHeadPoints(this.Points[0], this.Points[1], ImGearARTLineHeadType.SLASH,
				this.StartLineLength, 90, this.Width, this.CapStyle, this.JoinStyle);
			pointSet.AddLineHeadPoints(this.Points[highestPoint], this.Points[highestPoint - 1], 
				ImGearARTLineHeadType.SLASH, this.EndLineLength, 90, this.Width, 
				this.CapStyle, this.JoinStyle);
		
			if (this.IsLabelVisible)
			{
				// Set up a base point for the text
				ImGearPoint labelPoint = new ImGearPoint(5, 5);
				// The label anchor is 5 pixels right of and below whichever end point is lower on
				// the image, and it is measured with the same label rewriting as Render so the
				// bounds match the drawn text.
				if (startPoint.Y > endPoint.Y)
				{
					labelPoint.X += startPoint.X;
					labelPoint.Y += startPoint.Y;
				}
				else
				{
					labelPoint.X += endPoint.X;
					labelPoint.Y += endPoint.Y;
				}
				
				// Set up the units
				IImGearResolution res = null;
				if (pageDisplay != null)
				{
					ImGearARTPage page = pageDisplay.ARTPage as ImGearARTPage;
					if (page != null && 
						page.AspectKind == ImGearARTAspectKind.Absolute)
					{
						if (pageDisplay.Page != null)
						{
							res = pageDisplay.Page.DIB.ImageResolution;
						}
					}                        
				}
				double length = this.CalculateLength(res);
				pointSet.AddTextPoints(labelPoint, length, m_xml.Font, this.Precision,
					StringTable.ReadString(2523) + this.Label.Replace(StringTable.ReadString(2513), "")
						.Replace(StringTable.ReadString(2518), StringTable.ReadString(2523)));
			}

			// Selection handles are included so the repainted area also covers the grips drawn
			// around each point.
			pointSet.AddSelectionPoints(this.SelectionType, this.SelectionPoints, 4, this.Bounds, 4);

			return pointSet.GetBounds();
		}
		#endregion

		#region IIM Polyruler Markup - Static Methods
		/// <summary>
		/// Draws a poly-ruler cap using the given GDI+ <b>Graphics</b> element, <b>Pen</b> instance, line width,
		/// an array of 2 points representing the polyruler branch where this cap is, and the length of the cap.
		/// </summary>
		/// <param name="graphics">A <b>System.Drawing.Graphics</b> surface for drawing a poly-ruler
		/// cap.</param>
		/// <param name="pen"> A System.Drawing.Pen instance that draws lines.</param>
		/// <param name="width"> The line width to account for.</param>
		/// <param name="points">An array of 2 points representing the polyruler branch where
		/// this cap is.</param>
		/// <param name="length"> Length of the cap.</param>
		internal static void DrawLineHead(Graphics graphics, Pen pen, int width, ImGearPoint[] points, int length)
		{
			// The line is first offset by the pen width at both ends, and the tick is then built
			// perpendicular to it, half its length on each side of the first offset point.
			ImGearPoint[] rotPoints = ImGearARTLine.ComputeOffsetPoints(points, 0d, 0, width);
			Point[] p = new Point[2];
			p[0].X = rotPoints[0].X;
			p[0].Y = rotPoints[0].Y;
			rotPoints = ImGearARTLine.ComputeOffsetPoints(points, 0d, 1, width);
			p[1].X = rotPoints[1].X;
			p[1].Y = rotPoints[1].Y;

			rotPoints[0].X = p[0].X;
			rotPoints[0].Y = p[0].Y;
			rotPoints[1].X = p[1].X;
			rotPoints[1].Y = p[1].Y;
			ImGearPoint[] capEnds;
			// Offsetting at plus and minus a right angle from the same point gives the two tick
			// ends, so p forms a single tick centered on the line end.
			capEnds = ImGearARTLine.ComputeOffsetPoints(rotPoints, Math.PI / 2.0, 0,
				length / 2);
			p[1].X = capEnds[0].X;
			p[1].Y = capEnds[0].Y;
			capEnds = ImGearARTLine.ComputeOffsetPoints(rotPoints, -(Math.PI / 2.0), 0,
				length / 2);
			p[0].X = capEnds[0].X;
			p[0].Y = capEnds[0].Y;
			
			graphics.DrawLines(pen, p);
		}
		#endregion

		#region IPrivateARTMark

		/// <summary>
		/// Returns the XML equivalent of this mark.
		/// </summary>
		/// <returns>XML equivalent of this ART mark instance.</returns>
		internal ImGearARTPolyRulerXML GetXmlMark()
		{
			return m_xml;
		}

		internal override object GetMarkData()
		{
			return GetXmlMark();
		}
		#endregion

		#region Private Methods

		/// <summary>
		/// Renders the markup on the given graphics surface.
		/// </summary>
		internal override void Draw(RenderContext context, Graphics graphics)
		{
			// In this background mode the mark is drawn straight onto the target without the
			// opacity bitmap.
			if (context.BackgroundMode == RenderContext.DisplayBackgroundModes.Absolute2)
			{
				this.Render(context, graphics, new Point(0, 0), graphics);
				return;
			}

			Rectangle drawingRect = GetPolygonRect(context, graphics);
			Point renderPoint = new Point(drawingRect.Left, drawingRect.Top);
			if (context.ParentIndex != -1 && context.ParentBounds != null)
			{
				Rectangle parentBounds = new Rectangle(context.ParentBounds.Left, context.ParentBounds.Top,
					context.ParentBounds.Width, context.ParentBounds.Height);
				// Marks inside a parent are clipped to the parent's bounds, and nothing is drawn
				// when the two do not overlap.
				if (!drawingRect.IntersectsWith(parentBounds))
					return;

				drawingRect.Intersect(parentBounds);
				renderPoint.X = drawingRect.Left;
				renderPoint.Y = drawingRect.Top;
			}

			using (Bitmap displayBitmap = new Bitmap(drawingRect.Width,drawingRect.Height))
			{
				using (Graphics displayGraphics = Graphics.FromImage(displayBitmap))
				{
					ColorMatrix matrix = new ColorMatrix();
					// Opacity in the range 0 to 255 becomes the alpha scale of the color matrix,
					// so 128 draws the layer at about half strength.
					matrix.Matrix33 = this.Opacity / 255f;
					ImageAttributes attributes = new ImageAttributes();
					attributes.SetColorMatrix(matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
					
					// Render draws on the offscreen bitmap with renderPoint subtracted from every
					// point, so its origin lines up with drawingRect.
					this.Render(context, displayGraphics, renderPoint, graphics);

					graphics.DrawImage(displayBitmap, drawingRect, 0, 0,
						drawingRect.Width, drawingRect.Height, GraphicsUnit.Pixel, attributes);
				}
			}
		}

		private void Render(RenderContext context, Graphics displayGraphics, Point renderPoint, Graphics initialGraphics)
		{
			ImGearPoint point1 = this.Points[0];
			ImGearPoint point2 = this.Points[this.Points.Length - 1];
			// Transform all points to zoom and position
			Point [] points = new Point[this.m_xml.Points.Length];

			// Each pass writes points i and i+1, so every point is transformed and later passes
			// rewrite shared points with the same value.
			for (int i=0; i < this.m_xml.Points.Length-1; i++)
			{
				ImGearPoint p1 = XmlConverter.FromXmlPoint(this.m_xml.Points[i].X, this.m_xml.Points[i].Y);
				ImGearPoint p2 = XmlConverter.FromXmlPoint(this.m_xml.Points[i+1].X, this.m_xml.Points[i+1].Y);
				points[i] = TransformPoint(context.Converter, renderPoint, p1);
				points[i+1] = TransformPoint(context.Converter, renderPoint, p2);
			}
			
			float borderWidth = context.Converter.ScaleLength(this.Width);
			// The width passed to the tick drawing is about half the scaled border, and never
			// under one pixel; a scaled width of 5 gives 3.
			int finalBorderWidth = (int)Math.Max(1f, (borderWidth + 1f) / 2f);
			Color color = context.CreateColor(255, this.Color.Red, this.Color.Green, this.Color.Blue);

			Pen pen = new Pen(color, borderWidth);
			ImGearARTBorder.ApplyDashStyle(pen, this.Style);
			
			switch (this.CapStyle)
			{
				case ImGearARTCapStyle.Flat:
					pen.StartCap = LineCap.Flat;
					pen.EndCap = LineCap.Flat;
					pen.DashCap = DashCap.Flat;
					break;
				case ImGearARTCapStyle.Round:
					pen.StartCap = LineCap.Round;
					pen.EndCap = LineCap.Round;
					pen.DashCap = DashCap.Round;
					break;
			}

			switch (this.JoinStyle)
			{
				case ImGearARTJoinStyle.Miter:
					pen.LineJoin = LineJoin.Miter;
					break;
				case ImGearARTJoinStyle.Round:
					pen.LineJoin = LineJoin.Round;
					break;
			}
			
			// Draw the main body of the line
			displayGraphics.DrawLines(pen, points);
			
			// Draw the caps. First, on line 1-2
			ImGearPoint[] subArr = new ImGearPoint[2];
			subArr[0].X = points[0].X;
			subArr[0].Y = points[0].Y;
			subArr[1].X = points[1].X;
			subArr[1].Y = points[1].Y;
			// In legacy appearance the tick length stays in screen pixels; otherwise it scales
			// with the zoom like the line.
			DrawLineHead(displayGraphics, pen, finalBorderWidth, subArr,
				(this.m_UseLegacyRulerMarkAppearance ? this.StartLineLength : context.Converter.ScaleLength(this.StartLineLength)));
			// Second, on line l-2
			subArr[0].X = points[points.Length - 1].X;
			subArr[0].Y = points[points.Length - 1].Y;
			subArr[1].X = points[points.Length - 2].X;
			subArr[1].Y = points[points.Length - 2].Y;
			DrawLineHead(displayGraphics, pen, finalBorderWidth, subArr,
				(this.m_UseLegacyRulerMarkAppearance ? this.EndLineLength : context.Converter.ScaleLength(this.EndLineLength)));

			// Write in the text area
			if (this.IsLabelVisible)
			{
				// Get a base point to use for determining the referential point at which to draw the text
				ImGearPoint basePoint;
				basePoint = new ImGearPoint();
				// The base point lies at the lower end of the line's end points, shifted toward
				// the smaller X when that end point is to the left.
				basePoint.X = Math.Max(point1.X, point2.X);
				if (point1.X > point2.X)
				{
					if (point1.Y > point2.Y)
					{
						basePoint.Y = Math.Max(point1.Y, point2.Y);
					}
					else
					{
						basePoint.Y = Math.Max(point1.Y, point2.Y);
						basePoint.X = Math.Min(point1.X, point2.X);
					}
				}
				else
				{
					if (point1.Y > point2.Y)
					{
						basePoint.Y = Math.Max(point1.Y, point2.Y);
						if (point1.X < point2.X)
						{
							basePoint.X = Math.Min(point1.X, point2.X);
						}
					}
					else
					{
						basePoint.Y = Math.Max(point1.Y, point2.Y);
					}
				}
				basePoint.Y = basePoint.Y + 5;
				basePoint.X += 5;
				Point offsetPoint = TransformPoint(context.Converter, renderPoint, basePoint);

				// Write in the text
				IImGearResolution res= null;
				// Only absolute aspect pages pass a resolution, so relative pages measure in
				// aspect-scaled pixels.
				if (context != null && context.AspectKind == ImGearARTAspectKind.Absolute)
				{
					res = context.Resolution;
				}
				double length = this.CalculateLength(res);

				StringFormat stringFormat = StringFormat.GenericDefault;
				stringFormat.Alignment = StringAlignment.Near;
				stringFormat.LineAlignment = StringAlignment.Near;
				Font fontToUse = context.Converter.CreateFont(m_xml.Font);
				SolidBrush brush = new SolidBrush(color);

				string lengthFormat = StringTable.ReadString(2505);
				// Precision is clamped to 0 through 10 digits, one format digit appended per
				// decimal place.
				int precision = Math.Min(this.Precision, 10);
				if (precision < 0)
				{
					precision = 0;
				}
				while (precision-- > 0)
				{
					lengthFormat += StringTable.ReadString(2510);
				}
				string lengthStr = length.ToString(lengthFormat,
					System.Globalization.CultureInfo.CurrentCulture);
				string label = this.Label;
				label = label.Replace(StringTable.ReadString(2513), string.Empty);
				label = label.Replace(StringTable.ReadString(2518), StringTable.ReadString(2523));
				string txt = string.Format(System.Globalization.CultureInfo.CurrentCulture, StringTable.ReadString(2526),
					lengthStr, label);
				// Text is measured on the original graphics so the size matches the target device
				// rather than the offscreen bitmap.
				SizeF textSize = initialGraphics.MeasureString(txt, fontToUse);
				SizeF offsets = GetOffsetsForOrientation(textSize, context.Converter.PageOrientation);
				offsetPoint.X = offsetPoint.X + (int)Math.Round(offsets.Width);
				offsetPoint.Y = offsetPoint.Y + (int)Math.Round(offsets.Height);
				
				RectangleF rect = new RectangleF(0, 0, textSize.Width, textSize.Height);
				rect = ImGearARTMark.NeutralizeOrientation(rect, initialGraphics);

				// The label is drawn upright on its own bitmap and then rotated or flipped to the
				// display orientation, so the text turns with the page.
				using (Bitmap tempImage = new Bitmap((int)rect.Width, (int)rect.Height, initialGraphics))
				{
					using (Graphics tempGraphics = Graphics.FromImage(tempImage))
					{
						float width;
						float height;
						// For vertically aligned orientations the bitmap is rotated a quarter
						// turn, so its width and height swap.
						if (ImGearPageDisplay.IsOrientationVerticallyAligned(context.Converter.PageOrientation))
						{
							width = rect.Height;
							height = rect.Width;
						}
						else
						{
							width = rect.Width;
							height = rect.Height;
						}
						tempGraphics.TextRenderingHint = TextRenderingHint.AntiAlias;
						tempGraphics.DrawString(txt, fontToUse, brush, 0, 0, stringFormat);
						RotateFlipType rotateFlipType = ImGearPageDisplay.GetRotateFlipType(context.Converter.PageOrientation);
						tempImage.RotateFlip(rotateFlipType);

						Rectangle actualRect = new Rectangle(offsetPoint.X, offsetPoint.Y, (int)width, (int)height);
						displayGraphics.DrawImage(tempImage, actualRect, 0, 0, (int)width, (int)height,
							GraphicsUnit.Pixel);
					}
				}
			}
		}

		/// <summary>
		/// The rectangle covers the mapped points, twice the scaled border width on each side, and
		/// room for the label on every side, clamped at zero on the left and top.
		/// </summary>
		private Rectangle GetPolygonRect(RenderContext context, Graphics graphics)
		{
			int maxX=Int32.MinValue;
			int maxY=Int32.MinValue;
			int minX=Int32.MaxValue;
			int minY=Int32.MaxValue;
		
			foreach (ImGearPoint p in this.Points)
			{
				if (p.X < minX) minX = p.X;
				if (p.X > maxX) maxX = p.X;
				if (p.Y < minY) minY = p.Y;
				if (p.Y > maxY) maxY = p.Y;
			}
			
			Point p1 = context.Converter.MapPoint(new ImGearPoint(minX, minY));
			minX = p1.X;
			minY = p1.Y;
			
			Point p2 = context.Converter.MapPoint(new ImGearPoint(maxX, maxY));
			maxX = p2.X;
			maxY = p2.Y;

			// Mapping through the converter can mirror the coordinates, so the corners are
			// reordered after mapping.
			if (minX>maxX)
			{
				int temp = maxX;
				maxX = minX;
				minX = temp;
			}
			if (minY>maxY)
			{
				int temp = maxY;
				maxY = minY;
				minY = temp;
			}

			int borderWidth = context.Converter.ScaleLength(this.Width) * 2;
			minX = Math.Max(0, minX - borderWidth);
			minY = Math.Max(0, minY - borderWidth);
			maxX = maxX + borderWidth;
			maxY = maxY + borderWidth;

			if (this.IsLabelVisible)
			{
				Font font = context.Converter.CreateFont(m_xml.Font);
				// The label is sized with the widest integer value so the rectangle covers any
				// measured length without remeasuring.
				string str = int.MaxValue.ToString(System.Globalization.CultureInfo.InvariantCulture) + StringTable.ReadString(2541);
				int precision = Math.Max(0, Math.Min(this.Precision, 10));
				while (precision-- > 0)
				{
					str = str + StringTable.ReadString(2510);
				}
				string text = this.Label;
				text = text.Replace(StringTable.ReadString(2513), "");
				text = text.Replace(StringTable.ReadString(2518), StringTable.ReadString(2523));
				str = string.Format(StringTable.ReadString(2526), str, text);
				SizeF strSize = graphics.MeasureString(str, font);

				RectangleF rect = new RectangleF(0,0,strSize.Width, strSize.Height);
				rect = ImGearARTMark.NeutralizeOrientation(rect, graphics);

				float tempWidth;
				float tempHeight;
				if (ImGearPageDisplay.IsOrientationVerticallyAligned(context.Converter.PageOrientation))
				{
					tempWidth = rect.Height;
					tempHeight = rect.Width;
				}
				else
				{
					tempWidth = rect.Width;
					tempHeight = rect.Height;
				}
				
				Rectangle rectangle = new Rectangle(0,0,(int)tempWidth, (int)tempHeight);
				SizeF offset = GetOffsetsForOrientation(strSize, context.Converter.PageOrientation);
				int xOffset = (int)Math.Round(offset.Width);
				int yOffset = (int)Math.Round(offset.Height);

				minX = Math.Max(0, minX-rectangle.Width+xOffset);
				minY = Math.Max(0, minY-rectangle.Height + yOffset);
				maxX = maxX + rectangle.Width + xOffset;
				maxY = maxY + rectangle.Height + yOffset;
				
				if (minX > maxX) 
				{
					xOffset = maxX;
					maxX = minX;
					minX = xOffset;
				}
				if (minY > maxY) 
				{
					xOffset = maxY;
					maxY = minY;
					minY = xOffset;
				}
			}
			// The plus one makes the width and height include both edge pixels.
			return new Rectangle(minX, minY, maxX - minX + 1, maxY - minY + 1);
		}

		private static Point TransformPoint(ConverterBase converter, Point renderPoint, ImGearPoint point)
		{
			Point newPoint = converter.MapPoint(point);

			newPoint.X = newPoint.X - renderPoint.X;
			newPoint.Y = newPoint.Y - renderPoint.Y;
			return newPoint;
		}

		// Take into account rotate to get right point
		private static SizeF GetOffsetsForOrientation(SizeF strSize, ImGearOrientationModes displayOrientation)
		{
			ImGearOrientationModes orientation;
			orientation = displayOrientation;
			switch (orientation)
			{			
				case ImGearOrientationModes.BOTTOM_LEFT:
					return new SizeF(0, -strSize.Height);
				case ImGearOrientationModes.BOTTOM_RIGHT:
					return new SizeF(-strSize.Width, -strSize.Height);
				case ImGearOrientationModes.LEFT_BOTTOM:
					return new SizeF(0, -strSize.Width);
				case ImGearOrientationModes.RIGHT_BOTTOM:
					return new SizeF(-strSize.Height, -strSize.Width);
				case ImGearOrientationModes.RIGHT_TOP:
					return new SizeF(-strSize.Height, 0);
				case ImGearOrientationModes.TOP_RIGHT:
					return new SizeF(-strSize.Width, 0);
				case ImGearOrientationModes.TOP_LEFT:
				default:
					return new SizeF(0, 0);
			}
		}

		// Calculate the length of a polyruler
		private double CalculateLength(IImGearResolution resolution)
		{
			double tempLength = 0;
			for (int i = 0; i < this.Points.Length - 1; i++)
			{
				double length1;
				double length2;
				if (this.AspectNumeratorX == 0 && this.AspectDenominatorX == 0 &&
					this.AspectNumeratorY == 0 && this.AspectDenominatorY == 0)
				{
					// With all four aspect values zero the length stays in raw pixel units and the
					// resolution is ignored, so a zero-aspect ruler reports the same number on
					// every page.
					length1 = (double) Math.Abs(this.Points[i].X - this.Points[i + 1].X);
					length2 = (double) Math.Abs(this.Points[i].Y - this.Points[i + 1].Y);
				}
				else
				{
					// Each axis delta is scaled by its own numerator and denominator before the
					// hypotenuse, so non-square pixels are measured correctly; a zero denominator
					// with a nonzero numerator yields infinity or NaN here.
					length1 = (double) Math.Abs(this.Points[i].X - this.Points[i + 1].X) * (double) this.AspectNumeratorX / 
						this.AspectDenominatorX;
					length2 = (double) Math.Abs(this.Points[i].Y - this.Points[i + 1].Y) * (double) this.AspectNumeratorY / 
						this.AspectDenominatorY;
					if (resolution != null)
					{
						ImGearResolution normalizedRes = ResolveResolution(resolution);
						// Dividing by the dots-per-unit resolution turns scaled pixels into
						// resolution units, and the division by 39.37 then follows; for example
						// 600 pixels at aspect 1000/300 and 300 dpi give 600*1000/300/300/39.37,
						// about 0.169.
						length1 *= (double)normalizedRes.XDenominator/normalizedRes.XNumerator;
						length2 *= (double)normalizedRes.YDenominator/normalizedRes.YNumerator;
						length1 /= 39.37;
						length2 /= 39.37;
					}
				}
				// Segment lengths are summed as straight-line distances, so a ruler with fewer
				// than two points returns zero.
				double measurement = Math.Sqrt(length1 * length1 + length2 * length2);
				tempLength += measurement;
			}
			return tempLength;
		}

		#endregion

		#region Internal Methods

		internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
		{
			if (visitor != null)
			{
				visitor.Visit(this, settings, mapper);
			}
		}

		internal override void SetMarkType(ImGearARTMarkType newType)
		{
			this.m_xml.Mark.Type = (int)newType;
		}

		/// <summary>
		/// Sets the units of measurement for the ImGearARTPolyRuler given an ImGearARTMeasurementUnit
		/// and aspect kind.
		/// </summary>
		/// <param name="measurementUnit">An ImGearARTMeasurementUnit object for this method to base its 
		/// calculations on.</param>
		/// <param name="aspectKind">The aspect kind to consider.</param>
		internal void ApplyMeasurementUnit(ImGearARTMeasurementUnit measurementUnit, 
			ImGearARTAspectKind aspectKind)
		{
			// In absolute mode the unit's aspect is stored as is, because the page resolution is
			// applied later, when the length is calculated.
			if (aspectKind == ImGearARTAspectKind.Absolute)
			{
				this.AspectNumeratorX = measurementUnit.AspectNumerator;
				this.AspectDenominatorX = measurementUnit.AspectDenominator;
				this.AspectNumeratorY = measurementUnit.AspectNumerator;
				this.AspectDenominatorY = measurementUnit.AspectDenominator;
				this.Label = measurementUnit.Abbreviation;
			}
			else
			{
				// In the non-absolute case the aspect is derived from the page resolution, so a
				// page without resolution throws rather than storing a meaningless scale.
				IImGearResolution res = this.ParentGroup.ParentPage.Resolution;
				if (res == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.ERR_ART_PAGE_HAS_NO_RESOLUTION, 
						StringTable.ReadString(2257));
				}

				ScaleCalculator scale = new ScaleCalculator();
				scale.Resolution = res;
				scale.MeasurementUnit = measurementUnit;
				scale.UpdateScale();
				
				this.AspectNumeratorX = scale.PixelAspectX;
				this.AspectDenominatorX = scale.ScaledWidth;
				this.AspectNumeratorY = scale.PixelAspectY;
				this.AspectDenominatorY = scale.ScaledHeight;
				this.Label = measurementUnit.Abbreviation;
			}
		}

		internal override ImGearARTMarkHitTest HitTest(ImGearDoublePoint point, 
			ViewSettings settings, CoordinateMapper mapper, bool clickOnly)
		{
			// With no default page holder every hit test reports the point as outside.
			if (ImGearARTPage.defaultPageHolder != null)
				return ImGearARTPage.defaultPageHolder.GetPolyRulerHitTest(this, point, settings,
					mapper, clickOnly); 
			else
				return ImGearARTMarkHitTest.OUTSIDE;
		}

		internal override void SyncBoundsToXml()
		{
			if (m_xml != null)
			{
				// The stored bounds are recomputed from the current points, because edits to
				// points do not update them.
				m_xml.Bounds = XmlConverter.ToXmlRectangle(this.Bounds);
			}
			if (m_xml != null && m_xml.Mark != null)
			{
				m_xml.Mark.UserData = SaveUserData();
				ExtractStreamMarkNotation(m_xml.Mark);
			}
		}

		internal override void ReleaseRenderState(LoadContext loadContext)
		{
			m_virtDesktopArea = null;
			if (m_xml != null)
			{
				// User data and notation are reloaded only when stored user data is present.
				if (m_xml.Mark != null && m_xml.Mark.UserData != null && m_xml.Mark.UserData.Length > 0)
				{
					LoadUserData(m_xml.Mark.UserData);
					LoadStreamMarkNotation(m_xml.Mark);
				}
			}
		}

		internal static ImGearResolution ResolveResolution(IImGearResolution resolution)
		{
			ImGearResolution normalizedResolution = new ImGearResolution(resolution);
			
			// The default applies only when both numerators are zero; a single zero numerator
			// passes through unchanged.
			if (normalizedResolution.XNumerator == 0 && normalizedResolution.YNumerator == 0)
			{
				// An image without resolution data is treated as 300 dots per inch so the length
				// stays finite instead of dividing by zero.
				normalizedResolution.XNumerator = 300;
				normalizedResolution.YNumerator = 300;
				normalizedResolution.XDenominator = normalizedResolution.YDenominator = 1;
				normalizedResolution.Units = ImGearResolutionUnits.DotsPerInch;
			}

			return normalizedResolution;
		}
		#endregion
	}
}
