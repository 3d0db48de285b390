using System;
using System.Xml.Serialization;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;
using ImageGear.ART.XML;
using ArtRendering;


namespace ImageGear.ART
{
    /// <summary>
    /// The ImGearARTPolygon class allows you to add a polygon mark to an image. You can fill and outline the polygon mark, and set the opacity using this class. 
    /// <para><b>Formats:</b> CMW</para>
    /// </summary>
	public class ImGearARTPolygon : ImGearARTMark, IImGearARTPolygon
	{
		#region Public Properties

        public override bool Visible
        {
            get { return ez.Mark.Visible; }
            set { ez.Mark.Visible = value; }
        }

        public override ImGearARTMarkType Type
        {
            // The type is read from the XML mark, so ApplyMarkType can switch it.
            get { return (ImGearARTMarkType)ez.Mark.Type; }
        }

        /// <summary>
        /// Returns the bounding 
        /// <seealso cref="ImageGear.Core.ImGearRectangle"/> of the polygon based on 
        /// the maximum and minimum points.
        /// </summary>
        /// <seealso cref="ImageGear.Core.ImGearRectangle"/>
        public override ImGearRectangle Bounds
        {
            get{
                // Bounds are recomputed from the points each time, starting from a zero-size box
                // at point 0; an empty point list throws here.
                ImGearPoint point = GetPoint(0);
                ImGearRectangle rect = new ImGearRectangle(point.X, point.Y, 0, 0);
                for (int i = 1; i < NumberOfPoints; ++i)
                {
                    point = GetPoint(i);
                    // Each point widens the box, e.g. points (2,3), (10,1), (5,8) give X 2, Y 1,
                    // width 8, height 7, if Join grows to include each point.
                    rect.Join(point);
                }
                return rect;
            }
        }

        internal override ImGearARTSelectionType SelectionType
        {
            get { return ImGearARTSelectionType.POINTLIST; }
        }

        /// <summary>
        /// Selection data is a fresh copy of the points, so changes to it do not touch the mark.
        /// </summary>
        internal override Object SelectionData
        {
            get
            {
                return this.Points;
            }
        }

        /// <summary>
        /// Returns the specified point at the index.
        /// </summary>
        /// <param name="index">Zero based index to return the point at.</param>
        /// <returns>The point at the index.</returns>
        public ImGearPoint GetPoint(int index)
        {
            // The index is not checked; one outside the point list throws.
            return ArtXmlConverter.PointFromXml(ez.Points[index]);
        }

        /// <summary>
        /// Sets the point at the index.
        /// </summary>
        /// <param name="index">Zero based index to return the point at.</param>
        /// <param name="point"><seealso cref="ImageGear.Core.ImGearPoint"/></param>
        public void SetPoint(int index, ImGearPoint point)
        {
            // Only the one point is replaced; the stored XML bounds are refreshed later by
            // BeginUpdate, not here.
            ez.Points[index] = ArtXmlConverter.PointXmlFromPoint(point);
        }           

        /// <summary>
        /// Returns the points in an array of <seealso cref="ImGearPoint"/>.
        /// </summary>
        public ImGearPoint[] Points
        {
            get
            {
                ImGearPoint[] points = new ImGearPoint[NumberOfPoints];
                for (int i = 0; i < points.Length; ++i)
                {
                    points[i] = ArtXmlConverter.CreatePoint(ez.Points[i].X, ez.Points[i].Y);
                }

                return points;
            }
        }

        /// <summary>
        /// Returns the number of points.
        /// </summary>
        public int NumberOfPoints
        {
            // The count always follows the point array length; the setter ignores the value.
            get{ return this.ez.Points.Length; }
            set{ ; }
        }

        /// <summary>
		/// Specifies or returns the fill color of the ImGearARTPolygon object. 
		/// </summary>
		/// <value> A <seealso cref="ImageGear.Core.IImGearRGBQuad"/> Object. Set to NULL to specify a "hollow" or "outline" polygon.
		/// </value>
		public IImGearRGBQuad FillColor
		{
			get{return ArtXmlConverter.RgbFromXml(ez.FillColor);}
			// A null fill color makes the polygon hollow; DrawMark and WriteRecord both test for
			// it.
			set{ez.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);}
		}

        /// <summary>
        /// Specifies or returns the border.
        /// </summary>
        /// <value><seealso cref="ImGearARTBorder"/>
        /// </value>
        public ImGearARTBorder Border
        {
            get
            {
                return ArtXmlConverter.BorderFromXml(this.ez.Border);
            }
            set
            {
                // A null border clears the outline, and DrawMark then draws no lines.
                if (value != null)
                {
                    // The border's own XML line object is stored, not a copy, so later changes
                    // through that border object show up here.
                    this.ez.Border = value.xmlLine;
                }
                else
                {
                    this.ez.Border = null;
                }
            }
        }

        /// <summary>
        /// Opacity in the range 0 to 255 is applied to both fill and outline when drawing.
        /// </summary>
        public int Opacity
        {
            get { return this.ez.Opacity; }
            set { this.ez.Opacity = value; }
        }

		#endregion
        /// <summary>
        /// Default XML object so members have a target before a constructor replaces or fills it.
        /// </summary>
        private ImageGear.ART.XML.ImGearARTPolygonXML ez = ArtXmlConverter.CreatePolygonXml();

		#region Local Methods
        internal ImGearARTPolygon(ImageGear.ART.XML.ImGearARTPolygonXML mmPolygon)
            : base(ImGearARTMarkType.POLYGON)
        {
            this.ez = mmPolygon;
        }

        internal override void WriteRecord(MarkRecord mmText)
        {
            // The record uses the stored XML bounds, which BeginUpdate refreshes from the points.
            mmText.Bounds = ArtXmlConverter.RectangleFromXml(this.ez.Bounds);
            if (this.Border != null)
            {
                mmText.color1 = new ImGearRGBQuad(this.Border.Color);
                mmText.BorderWidth = this.Border.Width;
                mmText.BorderStyle = (int)this.Border.Style;
            }

            // The record has one color slot, so a fill color overwrites a border color written
            // just above.
            if (this.FillColor != null)
            {
                mmText.color1 = new ImGearRGBQuad(this.FillColor);
            }

            // Any opacity below 255 becomes a shading flag; loading turns that flag back into 127,
            // so exact values are lost.
            if (this.Opacity < 255)
            {
                mmText.EnableShading = 1;
            }

            CalloutPayload polygonData = new CalloutPayload( this.ez.Points.Length );
            // Bounds are cached once, since each read walks every point.
            ImGearRectangle bounds = this.Bounds; // cache bounds for computation in the loop
            for (int i = 0; i < this.NumberOfPoints; ++i)
            {
                polygonData.Points[i] = this.GetPoint( i );
                // Points are saved relative to the top left of the bounds, e.g. (12,20) with
                // bounds at (10,15) is saved as (2,5).
                polygonData.Points[i].Offset(-bounds.Left, -bounds.Top);
            }

            mmText.AddExtension( "OiAnoDat", polygonData );
        }

        internal ImGearARTPolygon(MarkRecord mmText)
            : base(ImGearARTMarkType.POLYGON)
        {
            // Set the bounding rectangle for the polygon
            this.ez.Bounds = ArtXmlConverter.RectXmlFromRectangle(mmText.Bounds);
            // Initialize the arrays in the XML tree.
            this.ez.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[2];
            // Two default points are set so a record with no point payload still yields a usable
            // polygon.
            this.ez.Points[0] = ArtXmlConverter.CreatePointXml();
            this.ez.Points[1] = ArtXmlConverter.CreatePointXml();
            // Only the filled and hollow record types carry style; any other type leaves fill and
            // border unset.
            switch ((ImGearARTMarkType)mmText.MarkType)
            {
                case (ImGearARTMarkType.FILLED_POLYGON):
                    // A filled polygon only has a fill color property.
                    this.FillColor = (IImGearRGBQuad)mmText.color1;
                    break;
                case (ImGearARTMarkType.HOLLOW_POLYGON):
                    // A hollow polygon only has a border/outline property.
                    this.ez.Border = ArtXmlConverter.LineXmlFromStyle(mmText.BorderWidth, mmText.BorderStyle, (IImGearRGBQuad)mmText.color1);
                    break;
            }

            // Legacy records store only on or off for shading, so any shaded record is read back
            // at opacity 127.
            if (mmText.EnableShading != 0)
            {
                this.Opacity = 127;
            }

            // Go thru all of the points we have in the image
            foreach (DataItem extension in mmText.Extensions)
            {
                if (extension.Data is CalloutPayload)
                {
                    CalloutPayload data = (CalloutPayload)extension.Data;
                    // Re-create the array as large as we need it.
                    this.ez.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[data.NumberOfPoints];
                    ImGearRectangle bounds = mmText.Bounds;
                    for (int i = 0; i < data.NumberOfPoints; ++i)
                    {
                        ImGearPoint point = data.Points[i];
                        // Points are stored relative to the record bounds; adding the top left
                        // turns them back into page points, e.g. (2,5) with bounds at (10,15)
                        // becomes (12,20).
                        point.Offset(bounds.Left, bounds.Top);
                        this.SetPoint(i, point);
                    }
                }
            }
        }
		#endregion

		#region Public Methods
        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTPolygon class, specifying the points that make up the polygon, and the fill color.
        /// </summary>
        /// <param name="points">An ImGearPoint array containing points.</param>
        /// <param name="fillColor">The fill color of the mark. Specifying the fill color creates a filled polygon, 
        /// leaving the fill color property to the default of NULL, creates a hollow polygon.</param>
        public ImGearARTPolygon(ImGearPoint[] points, IImGearRGBQuad fillColor)
            : base(ImGearARTMarkType.POLYGON)
        {
            // The points array must have at least one element, since point 0 seeds the bounds.
            this.ez.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[points.Length];

            // Starting from point 0 with zero size keeps the bounds at the points, not at the
            // origin.
            ImGearRectangle bounds = new ImGearRectangle(points[0].X,points[0].Y,0,0);
            for (int i = 0; i < points.Length; ++i)
            {
                this.ez.Points[i] = ArtXmlConverter.PointXmlFromPoint( points[i]);
                bounds.Join (points[i]);
            }
            this.ez.Bounds = ArtXmlConverter.RectXmlFromRectangle(bounds);
                                  
            //fill color
            FillColor = fillColor;
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTPolygon class, specifying the points that make up the polygon, the border color, border style, and border width.
        /// </summary>
        /// <param name="points">An ImGearPoint array containing points.</param>
        /// <param name="borderColor">The border color to use, if displaying the border.</param>
        /// <param name="borderStyle">The border style to use, if displaying the border.</param>
        /// <param name="borderWidth">The border width to use, if displaying the border.</param>
        public ImGearARTPolygon(ImGearPoint[] points,  IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth)
            : base(ImGearARTMarkType.POLYGON)
        {
            this.ez.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[points.Length];

            ImGearRectangle bounds = new ImGearRectangle(points[0].X,points[0].Y,0,0);
            for (int i = 0; i < points.Length; ++i)
            {
                this.ez.Points[i] = ArtXmlConverter.PointXmlFromPoint( points[i]);
                bounds.Join (points[i]);
            }
            this.ez.Bounds = ArtXmlConverter.RectXmlFromRectangle(bounds);

            // This overload sets only a border, so the polygon is hollow.
            this.ez.Border = ArtXmlConverter.LineXmlFromStyle(borderWidth, (int)borderStyle, borderColor); 
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTPolygon class, specifying the points that make up the polygon, the fill color, the border color, border style, border width, and the opacity level.
        /// </summary>
        /// <param name="points">An ImGearPoint array containing points.</param>
        /// <param name="fillColor">The fill color of the mark. Specifying the fill color creates a filled polygon.</param>
        /// <param name="borderColor">The border color to use, if displaying the border.</param>
        /// <param name="borderStyle">The border style to use, if displaying the border.</param>
        /// <param name="borderWidth">The border width to use, if displaying the border.</param>
        /// <param name="opacity">The opacity of the fill. In the range of [0, 255] where 0 is transparent and 255 is fully opaque.</param>
        public ImGearARTPolygon(ImGearPoint[] points, IImGearRGBQuad fillColor,
                      IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth, int opacity)
            : base(ImGearARTMarkType.POLYGON)
        {
            this.ez.Points = new ImageGear.ART.XML.ImGearARTXMLpoint[points.Length];

            ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
            for (int i = 0; i < points.Length; ++i)
            {
                this.ez.Points[i] = ArtXmlConverter.PointXmlFromPoint(points[i]);
                bounds.Join(points[i]);
            }
            this.ez.Bounds = ArtXmlConverter.RectXmlFromRectangle(bounds);

            //fill color
            FillColor = fillColor;

            this.ez.Border = ArtXmlConverter.LineXmlFromStyle(borderWidth, (int)borderStyle, borderColor); 

            // Opacity here covers both fill and outline when drawing.
            Opacity = opacity;
        }

        internal ImageGear.ART.XML.ImGearARTPolygonXML GetXml()
        {
            return this.ez;
        }

        internal override object GetState()
        {
            return GetXml();
        }

        internal override void DrawMark(DrawContext ac, System.Drawing.Graphics g)
        {
            // convert the points to graphics points
            System.Drawing.Point[] points = new System.Drawing.Point[this.ez.Points.Length+1];

            for (int i = 0; i < this.ez.Points.Length; i++)
            {
                ImGearPoint pt = ArtXmlConverter.CreatePoint(this.ez.Points[i].X, this.ez.Points[i].Y);
                // Each point goes from mark space to device space so the shape follows zoom and
                // scroll.
                points[i] = ac.Converter.ConvertMarkToDrawablePoint(pt );
            }

            // complete the polygon -> next point = the first one.
            points[this.ez.Points.Length] = points[0];

            // fill the poly, if applicable.
            if (this.FillColor != null)
            {
                System.Drawing.Color fillCol = ac.GetDrawColor(this.ez.Opacity, (int)this.FillColor.Red, (int)this.FillColor.Green, (int)this.FillColor.Blue);
                System.Drawing.SolidBrush fillBrush = new System.Drawing.SolidBrush(fillCol);
                // The fill is drawn before the outline so the border stays on top.
                g.FillPolygon(fillBrush, points);
            }

            // draw the outline
            if (this.Border != null && this.Border.Color != null)
            {
                // The width is scaled to device units so the outline grows with zoom.
                float width = ac.Converter.ConvertMarkToDrawableValue( this.Border.Width );
                System.Drawing.Color borderCol = ac.GetDrawColor(this.ez.Opacity, (int)this.Border.Color.Red, (int)this.Border.Color.Green, (int)this.Border.Color.Blue);
                System.Drawing.Pen borderPen = new System.Drawing.Pen(borderCol, width);
                ImGearARTBorder.ApplyPenStyle(borderPen, this.Border.Style);
                g.DrawLines(borderPen, points);
            }
        }

        internal override void PaintSelectionLayer(IMarkRenderer leadDlg, MarkBase markBase, CoordinateMapper mapper)
        {
            // Selection handles are drawn only when a renderer is given; otherwise nothing is
            // drawn.
            if (leadDlg != null)
                leadDlg.Draw(this, markBase, mapper);
        }

        internal override void ApplyMarkType(ImGearARTMarkType newType)
        {
            ez.Mark.Type = (int)newType;
        }

        internal override void BeginUpdate()
        {
            // Bounds are refreshed from the points before saving, since SetPoint does not keep
            // them in step.
            if( this.ez != null )
                this.ez.Bounds = ArtXmlConverter.RectXmlFromRectangle(this.Bounds);
            if( this.ez != null && this.ez.Mark != null )
            {
                this.ez.Mark.UserData = this.UserDataToString();
            }
        }

        internal override void EndUpdate()
        {
            // Cached user data is cleared first so stale values do not remain when the XML holds
            // none.
            userDataValue = null;
            if (this.ez != null && this.ez.Mark != null && 
                this.ez.Mark.UserData != null && this.ez.Mark.UserData.Length > 0) 
            {
                this.StringToUserData( this.ez.Mark.UserData );
            }
        }
		
        /// <OVERLOADS>
        /// <summary>
        /// Used by the components library to hit test this ART mark.
        /// You should not need to call this method because the dialogs
        /// library performs this call internally.
        ///</summary>
        /// <param name="pt">ImGearDoublePoint</param>
        /// <param name="markBase">The mark base used for the test.</param>
        /// <param name="mapper">The coordinate mapper used for the test.</param>
        /// <returns></returns>
        /// <seealso cref="ImGearARTMarkHitTest"/>
        /// <seealso cref="ImageGear.Core.ImGearDoublePoint"/>
        /// </OVERLOADS>
        internal override ImGearARTMarkHitTest HitTestDevicePoint(
            ImGearDoublePoint pt,
            MarkBase markBase,
            CoordinateMapper mapper)
        {
            // Without the dialog service the polygon can never be hit, and the test always reports
            // OUTSIDE.
            if (ImGearARTPage.m_markRenderer != null)
                return ImGearARTPage.m_markRenderer.HitTest(this, pt, markBase, mapper);
            else
                return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <summary>
        /// Moves a polygon mark on a vertical or horizontal line by some offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset in pixels.</param> 
        /// <param name="offsetY">Vertical offset in pixels.</param> 
        public override void Move(int offsetX, int offsetY)
        {
            // Update bounds
            this.ez.Bounds.X += offsetX;
            this.ez.Bounds.Y += offsetY;

            foreach (ImGearARTXMLpoint point in this.ez.Points)
            {
                point.X += offsetX;
                point.Y += offsetY;
            }
        }
		#endregion
	}
}
