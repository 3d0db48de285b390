/// <summary>
/// Defines the .NET programming interfaces for the ImageGear product.
/// </summary>
namespace ImageGear.ART
{
    using System;

    using System.Drawing;
    using System.Drawing.Imaging;
    using System.Drawing.Design;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;
    using System.ComponentModel;

    using ArtRendering;
    using ImageGear.Core;
    using ImageGear.Display;
    using ImageGear.Formats;
    using ImageGear.ART.XML;

    /// <summary>
    /// An ART mark representing a point.
    /// </summary>
    public class ImGearARTPoint : ImGearARTMark, IImGearARTPoint
    {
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
                // Selection is a one-element point list holding the mark's position.
                ImGearPoint[] data = new ImGearPoint[1];
                data[0].X = X;
                data[0].Y = Y;
		        return data;
            }
        }

		/// <summary>
		/// Gets the X coordinate of the mark.
		/// </summary>
		[Browsable(false)]
        public int X
        {
            get 
            { 
                return pointData.Point.X; 
            }
            set 
            {
                pointData.Point.X = value;
            }
        }

		/// <summary>
		/// Gets the Y coordinate of the mark.
		/// </summary>
		[Browsable(false)]
        public int Y
        {
            get 
            { 
                return pointData.Point.Y; 
            }
            set 
            {
                pointData.Point.Y = value;
            }
        }

		/// <summary>
		/// Gets or sets a value indicating whether the artmark is visible or not.
		/// </summary>
        public override bool Visible
        {
            get 
            { 
                return pointData.Mark.Visible; 
            }
            set 
            {
                pointData.Mark.Visible = value;
            }
        }

		/// <summary>
		/// Gets the type of the artmark.
		/// 
		/// <para>
		/// This will always be <c>ImGearARTMarkType.POINT</c>.
		/// </para>
		/// <seealso cref="ImageGear.ART.ImGearARTMarkType"/>
		/// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                return (ImGearARTMarkType) pointData.Mark.Type;
            }
        }

		/// <summary>
		/// Gets the bounds of the artmark.
		/// </summary>
		[Browsable(false)]
        public override ImGearRectangle Bounds
        {
            get
            {
				// A point has zero-size bounds at its location; the drawn width does not enlarge
				// them.
				return new ImGearRectangle(X, Y, 0, 0);
            }
        }

		/// <summary>
		/// Gets or sets the color of the point mark.
		/// </summary>
        public IImGearRGBQuad Color
        {
            get
            {
                return ArtXmlConverter.RgbFromXml(pointData.Color);
            }
            set
            {
                pointData.Color = ArtXmlConverter.RgbXmlFromQuad(value);
            }
        }

		/// <summary>
		/// Gets or sets the width of the artmark.
		/// </summary>
        public int Width
        {
            get
            {
                return pointData.Width;
            }
            set
            {
                pointData.Width = value;
            }
        }

		/// <summary>
		/// Gets or sets the opacity of the artmark as a value between 0 (completely
		/// transparent) and 255 (completely opaque inclusive).
		/// </summary>
        public int Opacity
        {
            get
            {
                return pointData.Opacity;
            }
            set
            {
                pointData.Opacity = value;
            }
        }

        #region Private Members

        private ImageGear.ART.XML.ImGearARTPointXML pointData = ArtXmlConverter.CreatePointMarkXml();
        
        internal ImGearARTPoint(ImageGear.ART.XML.ImGearARTPointXML data)
            : base(ImGearARTMarkType.POINT)
        {
            pointData = data;
        }

        internal override void WriteRecord(MarkRecord f)
        {
            f.Bounds = Bounds;
            // Without a color nothing is written to color1, and DrawMark draws nothing either.
            if (Color != null)
            {
                f.color1 = new ImGearRGBQuad(Color);
            }
            // The point width travels in the record's n field, which the record constructor reads
            // back.
            f.n = Width;
            if (Opacity < 255)
            {
                f.l = 1;
            }
        }

        internal ImGearARTPoint(MarkRecord mark)
            : base(ImGearARTMarkType.POINT)
        {
            // Only the top-left of the record bounds is kept as the point location.
            pointData.Point = ArtXmlConverter.PointXmlFromPoint((IImGearPoint) new ImGearPoint(mark.Bounds.Left, mark.Bounds.Top));
            Color = (IImGearRGBQuad) mark.color1;
            pointData.Width = mark.n;
            if (mark.l != 0)
            {
                // As with the other marks, the saved flag restores only a fixed opacity of 127.
                pointData.Opacity = 127;
            }
        }
        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearARTPoint"/> using
		/// the specified values.
        /// </summary>
		/// <param name="point">The point of the point mark.</param>
		/// <param name="color">The color of the point mark.</param>
        public ImGearARTPoint(IImGearPoint point, IImGearRGBQuad color)
            : base(ImGearARTMarkType.POINT)
        {
            pointData.Point = ArtXmlConverter.PointXmlFromPoint(point);
            pointData.Color = ArtXmlConverter.RgbXmlFromQuad(color);
            // This overload leaves opacity at the XML default and uses a width of 1.
            pointData.Width = 1;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearARTPoint"/> using
		/// the specified values.
        /// </summary>
		/// <param name="point">The point of the point mark.</param>
		/// <param name="color">The color of the point mark.</param>
		/// <param name="width">The width of the point mark.</param>
		/// <param name="opacity">The opacity of the artmark as a value between 0
		/// (completely transparent) and 255 (completely opaque inclusive).</param>
        public ImGearARTPoint(IImGearPoint point, IImGearRGBQuad color, int width, int opacity)
            : base(ImGearARTMarkType.POINT)
        {
            pointData.Point = ArtXmlConverter.PointXmlFromPoint(point);
            pointData.Color = ArtXmlConverter.RgbXmlFromQuad(color);
            pointData.Width = width;
            pointData.Opacity = opacity;
        }
    

        #region Internal Methods

        internal ImageGear.ART.XML.ImGearARTPointXML GetXml()
        {
            return pointData;
        }
      
        internal override object GetState()
        {
            return GetXml();
        }
        
        internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            ImGearPoint imPoint = new ImGearPoint(X, Y);
            System.Drawing.Point point = paintInfo.Converter.ConvertMarkToDrawablePoint((IImGearPoint) imPoint);
            float width = paintInfo.Converter.ConvertMarkToDrawableValue(Width);

        	if (Color != null) 
            {
				System.Drawing.Color col = paintInfo.GetDrawColor(pointData.Opacity, Color.Red, Color.Green, Color.Blue);
				// The ellipse starts at the point, so the dot extends right and down from it
				// rather than being centered on it.
				using (System.Drawing.Pen pen = new System.Drawing.Pen(col, width))
					g.DrawEllipse(pen, point.X, point.Y, width, 
						width);
			}
        }

        internal override void ApplyMarkType(ImGearARTMarkType type)
        {
            pointData.Mark.Type = (int) type;
        }
        #endregion

        /// <summary>
        /// Move the artmark by the specified offsets.
        /// </summary>
		/// <param name="offsetX">the X offset in mark coordinates.</param>
		/// <param name="offsetY">the Y offset in mark coordinates.</param>
        public override void  Move(int offsetX, int offsetY)
        {
            X = X + offsetX;
            Y = Y + offsetY;
        }

        #region Internal Methods
        
        
        internal override void BeginUpdate()
        {
            if (null != pointData && null != pointData.Mark)
                pointData.Mark.UserData = UserDataToString();
            
        }
       
        internal override void EndUpdate()
        {
			userDataValue = null;
            // Load user data to XML structure
            if (null != pointData && null != pointData.Mark && null != pointData.Mark.UserData && pointData.Mark.UserData.Length > 0)
            {
                StringToUserData(pointData.Mark.UserData);
            }
        }
        #endregion
    }
}
