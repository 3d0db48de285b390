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
    /// The ImGearARTEllipse class allows you to add ellipse mark to an image. You can fill and outline the ellipses using this class and specify the opacity.
    /// <para><b>Formats:</b> CMW</para>
    /// </summary>
	public class ImGearARTEllipse : ImGearARTMark, IImGearARTEllipse
	{
		#region Public Properties
        /// <summary>
        /// Specifies or returns the upper-left x-coordinate of the ellipse.
        /// </summary>
        public int X
        {
            // Position and size live in the XML bounds, which WriteRecord and GetState save
            // directly.
            get { return this.fa.Bounds.X; }
            set { this.fa.Bounds.X = value; }
        }

        /// <summary>
        /// Specifies or returns the upper-left y-coordinate of the ellipse.
        /// </summary>
        public int Y
        {
            get { return this.fa.Bounds.Y; }
            set { this.fa.Bounds.Y = value; }
        }

        /// <summary>
        /// Specifies or returns the width of the ellipse.
        /// </summary>
        public int Width
        {
            get { return this.fa.Bounds.Width; }
            set { this.fa.Bounds.Width = value; }
        }

        /// <summary>
        /// Specifies or returns the height of the ellipse.
        /// </summary>
        public int Height
        {
            get { return this.fa.Bounds.Height; }
            set { this.fa.Bounds.Height = value; }
        }

        public override bool Visible
        {
            get { return fa.Mark.Visible; }
            set { fa.Mark.Visible = value; }
        }

        public override ImGearARTMarkType Type
        {
            get { return (ImGearARTMarkType)fa.Mark.Type; }
        }

        /// <summary>
        /// Returns a <seealso cref="ImageGear.Core.ImGearRectangle"/>
        /// </summary>
        /// <seealso cref="ImageGear.Core.ImGearRectangle"/>
        public override ImGearRectangle Bounds
        {
            // A new rectangle is built on each call, so changing the returned value does not move
            // the ellipse.
            get{ return new ImGearRectangle( X, Y, Width, Height) ; }
        }

        internal override ImGearARTSelectionType SelectionType
        {
            get { return ImGearARTSelectionType.RECTANGLE; }
        }

        internal override Object SelectionData
        {
            get{ return Bounds; }
        }

        /// <summary>
		/// Specifies or returns the fill color of the ImGearARTEllipse object. 
		/// </summary>
		/// <value> A IImGearRGBQuad Object. Set to NULL to specify a "hollow" or "outline" ellipse. (Default)
		/// </value>
		public IImGearRGBQuad FillColor
		{
			get{return ArtXmlConverter.RgbFromXml(fa.FillColor);}
			// A null fill makes the ellipse hollow; DrawMark and WriteRecord test for it.
			set{fa.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);}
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
                return ArtXmlConverter.BorderFromXml(this.fa.Border);
            }
            set
            {
                if (value != null)
                {
                    // The border's own XML line object is stored, so later changes through that
                    // border object show up here.
                    this.fa.Border = value.xmlLine;
                }
                else
                {
                    this.fa.Border = null;
                }
            }
        }

        /// <summary>
        /// Specifies or returns the opacity level used to shade an ellipse mark via the FillColor property. 0 = transparent;  255 = opaque. 
        /// </summary>
        public int Opacity
        {
            get { return this.fa.Opacity; }
            set { this.fa.Opacity = value; }
        }

		#endregion
        /// <summary>
        /// Default XML object so members have a target before a constructor replaces or fills it.
        /// </summary>
        private ImageGear.ART.XML.ImGearARTEllipseXML fa = ArtXmlConverter.CreateEllipseXml();

        #region Local Methods
        internal ImGearARTEllipse(ImageGear.ART.XML.ImGearARTEllipseXML mmEllipse)
            : base(ImGearARTMarkType.ELLIPSE)
        {
            this.fa = mmEllipse;
        }

        internal override void WriteRecord(MarkRecord mmText)
        {
            mmText.Bounds = ArtXmlConverter.RectangleFromXml(this.fa.Bounds);
            if( this.Border != null )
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

            // Any opacity below 255 becomes a shading flag; loading turns it back into 127, so
            // exact values are lost.
            if (this.Opacity < 255)
            {
                mmText.EnableShading = 1;
            }
        }

        internal ImGearARTEllipse(MarkRecord mmText)
            : base(ImGearARTMarkType.ELLIPSE)
        {
            this.fa.Bounds = ArtXmlConverter.RectXmlFromRectangle(mmText.Bounds);
            // Only the filled and hollow record types carry style; any other type leaves fill and
            // border unset.
            switch ((ImGearARTMarkType)mmText.MarkType)
            {
                case (ImGearARTMarkType.FILLED_ELLIPSE):
                    // A filled ellipse only has a fill color property.
                    this.FillColor = (IImGearRGBQuad)mmText.color1;
                    break;
                case (ImGearARTMarkType.HOLLOW_ELLIPSE):
                    // A hollow ellipse only has a border/outline property.
                    this.fa.Border = ArtXmlConverter.LineXmlFromStyle(mmText.BorderWidth, mmText.BorderStyle, (IImGearRGBQuad)mmText.color1);
                    break;
            }

            // Legacy records store only on or off for shading, so any shaded record is read back
            // at opacity 127.
            if (mmText.EnableShading != 0)
            {
                this.Opacity = 127;
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTEllipse class, specifying the bounding rectangle and the fill color of the ellipse. 
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="fillColor">The fill color of the mark. Specify NULL for the border color of the mark.</param>
        public ImGearARTEllipse(IImGearRectangle rect, IImGearRGBQuad fillColor)
            : base(ImGearARTMarkType.ELLIPSE)
        {
            this.fa.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            // Only a fill is set; the ellipse has no border, and a null fill leaves nothing to
            // draw.
            this.fa.FillColor = ArtXmlConverter.RgbXmlFromQuad(fillColor);
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTEllipse class, specifying the bounding rectangle and the border color, border style, and border style of the mark. 
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="borderColor">The border color of the mark. Specify NULL for the fill color of the mark.</param>
        /// <param name="borderStyle">The border style of the mark.</param>
        /// <param name="borderWidth">The border width of the mark.</param>
        public ImGearARTEllipse(IImGearRectangle rect, IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth)
            : base(ImGearARTMarkType.ELLIPSE)
        {
           this.fa.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
           // Only a border is set, so the ellipse is hollow.
           this.fa.Border = ArtXmlConverter.LineXmlFromStyle(borderWidth, (int)borderStyle, borderColor);
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTEllipse class, specifying the bounding rectangle, the fill color, border color, border style, border width, and opacity level. 
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="fillColor">The fill color of the mark.</param>
        /// <param name="borderColor">The border color of the mark.</param>
        /// <param name="borderStyle">The border style of the mark.</param>
        /// <param name="borderWidth">The border width of the mark.</param>
        /// <param name="opacity">The opacity of the fill, the range of [0, 255], 0 is transparent and 255 is fully opaque.</param>
        public ImGearARTEllipse(IImGearRectangle rect, IImGearRGBQuad fillColor,
                      IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth, int opacity)
            : base(ImGearARTMarkType.ELLIPSE)
        {
           this.fa.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
           this.fa.FillColor = ArtXmlConverter.RgbXmlFromQuad(fillColor);
           this.fa.Border = ArtXmlConverter.LineXmlFromStyle(borderWidth, (int)borderStyle, borderColor);
           // Opacity covers both fill and outline when drawing.
           this.fa.Opacity = opacity;
        }

        internal ImageGear.ART.XML.ImGearARTEllipseXML GetXml()
        {
            return this.fa;
        }

        internal override object GetState()
        {
            return GetXml();
        }

        internal override void DrawMark(DrawContext ac, System.Drawing.Graphics g)
        {
            // convert the boundary rectangle to a graphics rectangle
            ImGearRectangle pageRect = new ImGearRectangle((IImGearRectangle)this.Bounds);
            // The bounds go from mark space to device space so the ellipse follows zoom and
            // scroll.
            System.Drawing.Rectangle rect = ac.Converter.ConvertMarkToDrawableRect(pageRect); 

            // fill the ellipse, if applicable.
            if (this.FillColor != null)
            {
                System.Drawing.Color fillCol = ac.GetDrawColor(this.fa.Opacity, (int)this.FillColor.Red, (int)this.FillColor.Green, (int)this.FillColor.Blue);
                System.Drawing.SolidBrush fillBrush = new System.Drawing.SolidBrush(fillCol);
                // The fill is drawn before the outline so the border stays on top.
                g.FillEllipse(fillBrush, rect);
            }

            // draw the outline
            if (this.Border != null && this.Border.Color  != null)
            {
                // The width is scaled to device units so the outline grows with zoom.
                float width = ac.Converter.ConvertMarkToDrawableValue( this.Border.Width );
                System.Drawing.Color borderCol = ac.GetDrawColor(this.fa.Opacity, (int)this.Border.Color.Red, (int)this.Border.Color.Green, (int)this.Border.Color.Blue);
                System.Drawing.Pen borderPen = new System.Drawing.Pen(borderCol, width);
                ImGearARTBorder.ApplyPenStyle(borderPen, this.Border.Style);
                g.DrawEllipse(borderPen, rect);
            }
        }

        internal override void PaintSelectionLayer(IMarkRenderer leadDlg, MarkBase markBase, CoordinateMapper mapper)
        {
            // Selection handles are drawn only when a renderer is given.
            if (leadDlg != null)
                leadDlg.Draw(this, markBase, mapper);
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
            // Without the dialog service the ellipse can never be hit, and the test always reports
            // OUTSIDE.
            if (ImGearARTPage.m_markRenderer != null)
                return ImGearARTPage.m_markRenderer.HitTest(this, pt, markBase, mapper);
            else
                return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void ApplyMarkType(ImGearARTMarkType newType)
        {
            fa.Mark.Type = (int)newType;
        }

        /// <summary>
        /// Moves an Ellipse mark on a vertical or horizontal line by some offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset in pixels.</param> 
        /// <param name="offsetY">Vertical offset in pixels.</param> 
        public override void Move(int offsetX, int offsetY)
        {
            // Moving shifts the bounds only; width and height stay as they are.
            X += offsetX;
            Y += offsetY;
        }

        internal override void BeginUpdate()
        {
            // User data is packed into the XML mark before saving; the null checks allow a mark
            // loaded without a mark node.
            if( this.fa != null && this.fa.Mark != null )
            {
                this.fa.Mark.UserData = this.UserDataToString();
            }
        }

        internal override void EndUpdate()
        {
            // Cached user data is cleared first so stale values do not remain when the XML holds
            // none.
            userDataValue = null;
            if (this.fa != null && this.fa.Mark != null && 
                this.fa.Mark.UserData != null && this.fa.Mark.UserData.Length > 0) 
            {
                this.StringToUserData( this.fa.Mark.UserData );
            }
        }
		#endregion
	}
}
