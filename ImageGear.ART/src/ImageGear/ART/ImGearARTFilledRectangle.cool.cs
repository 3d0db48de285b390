using System;
using ImageGear.Core;
using ArtRendering;

namespace ImageGear.ART
{
	/// <summary>
	/// ImGearARTFilledRectangle encapsulates a graphical ART mark of type
	/// ImGearARTMarkType.FILLED_RECTANGLE.  These objects represent a
	/// filled 2d Rectangle shape.
	/// </summary>
	/// <seealso cref="ImGearARTRectangle">ImGearARTRectangle</seealso>
	/// <seealso cref="ImGearARTMarkType">ImGearARTMarkType</seealso>
	public class ImGearARTFilledRectangle : ImGearARTMark
	{
		internal ImGearARTRectangle rectangle;

		internal override ImGearARTSelectionType SelectionType
		{
			get
			{
				return rectangle.SelectionType;
			}
		}

		internal override object SelectionData
		{
			get
			{
				return rectangle.SelectionData;
			}
		}

		#region Related Mark Public Properties
		/// <summary>
		/// Gets or sets the X coordinate of ART mark. The X coordinate of an ART mark is the x coordinate of upper left corner of a mark.
		/// </summary>
		/// <seealso cref="ImGearARTFilledRectangle.Y" />
		public int X
		{
			set
			{
				rectangle.X = value;
				return;
			}
			get
			{
				return rectangle.X;
			}
		}

		/// <summary>
		/// Gets or sets the Y coordinate of ART mark. The Y coordinate of an ART mark is the y coordinate of upper left corner of a mark.
		/// </summary>
		public int Y
		{
			get
			{
				return rectangle.Y;
			}
			set
			{
				rectangle.Y = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the Width of the ART mark.
		/// </summary>
		public int Width
		{
			get
			{
				return rectangle.Width;
			}
			set
			{
				rectangle.Width = value;
				return;
			}
		}

		/// <summary>
		/// Gets or sets the Height of the ART mark.
		/// </summary>
		public int Height
		{
			get
			{
				return rectangle.Height;
			}
			set
			{
				rectangle.Height = value;
				return;
			}
		}
    	
		#region IG17 Opacity
		/// <summary>
		/// Gets or sets the visible state of the ART mark. Setting this value to false allows you to automatically hide the mark. If this property is false, the mark will not appear in the View, but will still be included in the collection of marks.
		/// </summary>
		public override bool Visible
		{
			get
			{
				return rectangle.Visible;
			}
			set
			{
				rectangle.Visible = value;
				return;
			}
		}

		/// <summary>
		/// Gets the type of the mark.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get
			{
				return ImGearARTMarkType.FILLED_RECTANGLE;
			}
		}

		/// <summary>
		/// Returns the bounding rectangle for the mark.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get
			{
				return rectangle.Bounds;
			}
		}
		#endregion

		#region IG17 Fill Color
		/// <summary>
		/// Gets or sets the fill color of the filled rectangle mark.
		/// </summary> 
		public IImGearRGBQuad FillColor
		{
			get
			{
				return rectangle.FillColor;
			}
			set
			{
				rectangle.FillColor = value;
			}
		}
		#endregion

		#region V16 Highlight

        /// <summary>
        /// Gets or sets the highlight information of the filled rect ART mark.
        /// When set to True, the opacity of the mark will be changed to 127. When set to
        /// False, it will be changed to 255.
        /// Setting Highlight to true will cause the mark to be treated as semi-transparent.
        /// </summary>
        public bool Highlight
		{
			get
			{
				return rectangle.Opacity < 255;
			}
			set
			{
				rectangle.Opacity = (value == true) ? 127 : 255;
			}
		}
		#endregion
		#endregion

		#region Constructors/Destructors

		/// <summary>Internal use only</summary>
		internal ImGearARTFilledRectangle(MarkRecord markData)
		{
			rectangle = new ImGearARTRectangle(markData);
		}

		internal override void WriteRecord(MarkRecord mark)
		{
			rectangle.WriteRecord(mark);
		}

		/// <summary>
		/// Constructs an ART filled rectangle mark.
		/// </summary>
		/// <param name="rect">The ImageGear rectangle in the image where the mark should be placed.</param>
		/// <param name="fillColor">The interior fill color of the mark.</param>
		public ImGearARTFilledRectangle(IImGearRectangle rect, IImGearRGBQuad fillColor)
		{
			rectangle = new ImGearARTRectangle(rect, fillColor);
		}

		/// <summary>
		/// Constructs an ART filled rectangle mark.
		/// </summary>
		/// <param name="rect">The ImageGear rectangle in the image where the mark should be placed.</param>
		/// <param name="fillColor">The interior fill color of the mark.</param>
		/// <param name="isHighlighted">Specifies whether the mark is highlighted.</param>
		public ImGearARTFilledRectangle(IImGearRectangle rect, IImGearRGBQuad fillColor, bool isHighlighted)
		{
			rectangle = new ImGearARTRectangle(rect, fillColor);
			rectangle.Opacity = (isHighlighted == true) ? 127 : 255;
		}

		#endregion

		#region Internal Methods

		internal override object GetState()
		{
			return rectangle.GetState();
		}

		internal override void DrawMark(DrawContext context, System.Drawing.Graphics graphics)
		{
			rectangle.DrawMark(context, graphics);
		}

		internal override void ApplyMarkType(ImGearARTMarkType markType)
		{
			return;
		}

		#endregion

		#region Mark Public Methods

		/// <summary>
		/// Move the mark a specified number of units.
		/// </summary>
		/// <param name="offsetX">horizontal offset</param>
		/// <param name="offsetY">vertical offset</param>
		public override void Move(int offsetX, int offsetY)
		{
			rectangle.Move(offsetX, offsetY);
			return;
		}
		#endregion

		#region Internal methods dealing with inner ImGearARTRectangle fields

		internal override void BeginUpdate()
		{
			rectangle.BeginUpdate();
		}

		internal override void EndUpdate()
		{
			rectangle.EndUpdate();
		}

		#endregion
	}
}
