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

namespace ImageGear.ART
{
	/// <summary>
	/// Wraps an ImGearARTRectangle and forwards every member to it, so Shape must be set by a
	/// constructor before any member is used.
	/// </summary>
	public class ImGearARTHollowRectangle : ImGearARTMark
	{

		internal ImGearARTRectangle Shape = null;

		#region Internal Methods

		/// <summary>
		/// Record output comes entirely from the wrapped rectangle; this class adds no fields of
		/// its own.
		/// </summary>
		internal override void WriteRecord(MarkRecord f)
		{
			Shape.WriteRecord(f);
		}

		internal override ImGearARTSelectionType SelectionType
		{
			get
			{
				return ((ImGearARTSelection)Shape).SelectionType;
			}
		}

		internal override object SelectionData
		{
			get
			{
				return Shape.SelectionData;
			}
		}

		#endregion

		/// <summary>
		/// Gets or sets the X coordinate of the artmark.
		/// </summary>
		[Browsable(false)]
		public int X
		{
			get
			{
				return Shape.X;
			}
			set
			{
				Shape.X = value;
			}
		}

		/// <summary>
		/// Gets or sets the Y coordinate of the artmark.
		/// </summary>
		[Browsable(false)]
		public int Y
		{
			get
			{
				return Shape.Y;
			}
			set
			{
				Shape.Y = value;
			}
		}

		/// <summary>
		/// Gets or sets the width of the artmark.
		/// </summary>
		public int Width
		{
			get
			{
				return Shape.Width;
			}
			set
			{
				Shape.Width = value;
			}
		}

		/// <summary>
		/// Gets or sets the height of the artmark.
		/// </summary>
		public int Height
		{
			get
			{
				return Shape.Height;
			}
			set
			{
				Shape.Height = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether or not the mark is visible.
		/// </summary>
		public override bool Visible
		{
			get
			{
				return Shape.Visible;
			}
			set
			{
				Shape.Visible = value;
			}
		}

		/// <summary>
		/// Gets the type of the artmark.
		/// </summary>
		/// <remarks>
		/// This property should always be <c>ImGearARTMarkType.HOLLOW_RECTANGLE</c>.
		///  <seealso cref="ImageGear.ART.ImGearARTMarkType" />
		/// </remarks>
		public override ImGearARTMarkType Type
		{
			get
			{
				return ImGearARTMarkType.HOLLOW_RECTANGLE;
			}
		}

		/// <summary>
		/// Gets the bounding rectangle of the artmark.
		/// </summary>
		[Browsable(false)]
		public override ImGearRectangle Bounds
		{
			get
			{
				return Shape.Bounds;
			}
		}

		/// <summary>
		/// Gets or sets the border color of the artmark.
		/// </summary>
		public IImGearRGBQuad BorderColor
		{
			get
			{
				return Shape.Border.Color;
			}
			set
			{
				Shape.Border.Color = value;
			}
		}

		/// <summary>
		/// Gets or sets the border width of the artmark.
		/// </summary>
		public int BorderWidth
		{
			get
			{
				return Shape.Border.Width;
			}
			set
			{
				Shape.Border.Width = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the artmark is highlighted.
		/// </summary>
		public bool Highlight
		{ 
			get
			{
				// Highlight is derived from opacity: any value below 255 reads as highlighted, so
				// an opacity of 200 set elsewhere also reports true.
				return Shape.Opacity < 255;
			}
			set
			{
				// Setting true always stores 127 and false always stores 255, so a custom opacity
				// is lost on assignment.
				Shape.Opacity = value ? 127 : 255;
			}
		}
		
		/// <summary>Initializes a new instance of the <see cref="ImGearARTHollowRectangle"/> using an internal data structure.</summary>
		/// <param name="f">The internal data structure.</param>
		internal ImGearARTHollowRectangle(MarkRecord f)
		{
			Shape = new ImGearARTRectangle(f);
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTHollowRectangle"/> class based on the specified values.
		/// </summary> 
		/// <param name="rect">Specifies the rectangle that makes up the artmark.</param>
		/// <param name="borderColor">Specifies the border color.</param>
		public ImGearARTHollowRectangle(IImGearRectangle rect, ImGearRGBQuad borderColor)
		{
			// This overload fixes the pen to SOLID with a border width of 1 and leaves opacity as
			// the rectangle sets it.
			Shape = new ImGearARTRectangle((IImGearRectangle) rect, (IImGearRGBQuad) borderColor,        ImGearARTPenStyle.SOLID, 1);
		}
		
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTHollowRectangle"/> class based on the specified values. 
		/// </summary>
		/// <param name="rect">Specifies the rectangle that makes up the artmark.</param>
		/// <param name="borderColor">Specifies the border color.</param>
		/// <param name="borderWidth">Specifies the width of hollow rectangle border.</param>
		/// <param name="isHighlighted">Specifies whether hollow rectangle artmark is highlight.</param>
		public ImGearARTHollowRectangle(IImGearRectangle rect, ImGearRGBQuad borderColor, int borderWidth, bool isHighlighted)
		{
			Shape = new ImGearARTRectangle((IImGearRectangle) rect, (IImGearRGBQuad) borderColor, ImGearARTPenStyle.SOLID, borderWidth);
			// Uses the same 127 and 255 opacity values as the Highlight setter, so the two stay
			// consistent.
			Shape.Opacity = isHighlighted ? 127 : 255;
		}
		
		#region Internal Methods

		internal override object GetState()
		{
			return Shape.GetState();
		}
		
		internal override void DrawMark(DrawContext paintInfo, Graphics g)
		{
			Shape.DrawMark(paintInfo, g);
		}

		/// <summary>
		/// The mark type is fixed at HOLLOW_RECTANGLE by the Type getter, so there is nothing to
		/// apply.
		/// </summary>
		internal override void ApplyMarkType(ImGearARTMarkType type)
		{
			// nothing
		}
		#endregion

		/// <summary>
		/// Move the artmark by the specified offsets.
		/// </summary>
		/// <param name="offsetX">the X offset in mark coordinates.</param>
		/// <param name="offsetY">the Y offset in mark coordinates.</param>
		public override void Move(int offsetX, int offsetY)
		{
			Shape.Move(offsetX, offsetY);
		}

		#region Internal Methods

		internal override void BeginUpdate()
		{
			Shape.BeginUpdate();
		}

		internal override void EndUpdate()
		{
			Shape.EndUpdate();
		}
		#endregion
	}







}
