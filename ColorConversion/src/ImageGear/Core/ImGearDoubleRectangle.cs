using System;
#pragma warning disable 1591

namespace ImageGear.Core
{
	///<summary>
	///Definition of rectangle as a set of double coordinates.
	///</summary>
	public struct ImGearDoubleRectangle : IImGearDoubleRectangle, IImGearShape
	{
		/// <summary>
		/// Left coordinate.
		/// </summary>
		double m_Left;
		/// <summary>
		/// Top coordinate.
		/// </summary>
		double m_Top;
		/// <summary>
		/// Right coordinate.
		/// </summary>
		double m_Right;
		/// <summary>
		/// Bottom coordinate.
		/// </summary>
		double m_Bottom;

		///<summary>
		///Initializes a new instance of the ImGearDoubleRectangle struct.
		///</summary>
		///<param name="width">
		///Width of rectangle.
		///</param>
		///<param name="height">
		///Height of rectangle.
		///</param>
		public ImGearDoubleRectangle(double width, double height)
		{
			// This uses the same inclusive -1 convention as the integer rectangle, applied to
			// doubles: width 4.5 gives Right 3.5.
			m_Left = m_Top = 0;
			m_Right = width - 1;
			m_Bottom = height - 1;
		}

		///<summary>
		///Initializes a new instance of the ImGearDoubleRectangle struct.
		///</summary>
		///<param name="left">
		///Left coordinate.
		///</param>
		///<param name="top">
		///Top coordinate.
		///</param>
		///<param name="width">
		///Width of rectangle.
		///</param>
		///<param name="height">
		///Height of rectangle.
		///</param>
		public ImGearDoubleRectangle(double left, double top, double width, double height)
		{
			m_Left = left;
			// Right = left + width - 1, so left 0.5 and width 2 give Right 1.5.
			m_Right = m_Left + width - 1;
			m_Top = top;
			m_Bottom = m_Top + height - 1;
		}

		///<summary>
		///Initializes a new instance of the ImGearDoubleRectangle struct.
		///</summary>
		///<param name="rect">
		///rectangle.
		///</param>
		public ImGearDoubleRectangle(IImGearDoubleRectangle rect)
		{
			m_Left = rect.Left;
			m_Right = m_Left + rect.Width - 1;
			m_Top = rect.Top;
			m_Bottom = m_Top + rect.Height - 1;
		}

		///<summary>
		///Left coordinate.
		///</summary>
		public double Left
		{
			get
			{
				return m_Left;
			}
			set
			{
				m_Left = value;
			}
		}

		///<summary>
		///Top coordinate.
		///</summary>
		public double Top
		{
			get
			{
				return m_Top;
			}
			set
			{
				m_Top = value;
			}
		}

		///<summary>
		///Right coordinate.
		///</summary>
		public double Right
		{
			get
			{
				return m_Right;
			}
			set
			{
				m_Right = value;
			}
		}

		///<summary>
		///Bottom coordinate.
		///</summary>
		public double Bottom
		{
			get
			{
				return m_Bottom;
			}
			set
			{
				m_Bottom = value;
			}
		}

		///<summary>
		///Width of the rectangle.
		///</summary>
		///<remarks>
		///See Left and Right parameters.
		///</remarks>
		public double Width
		{
			get
			{
				// The +1 keeps parity with the integer rectangle, so Right equal to Left gives
				// width 1 even for fractional coordinates.
				double width = m_Right - m_Left + 1;
				return width;
			}
		}

		///<summary>
		///Height of the rectangle.
		///</summary>
		///<remarks>
		///See Top and Bottom parameters.
		///</remarks>
		public double Height
		{
			get
			{
				double height = m_Bottom - m_Top + 1;
				return height;
			}
		}

		///<remarks>
		///This parameter determines if the rectangle is well formed. Checks:
		///if the Right and Bottom points are not less than left and top
		///accordingly.
		///</remarks>
		public bool IsWellFormed()
		{
			// Exact floating-point comparison is used. Width 0 needs Right == Left - 1 exactly.
			return Width >= 0 && Height >= 0;
		}
	
		///<summary>
		///This parameter determines if the rectangle is empty. Checks:
		///if the Right and Bottom points are not less than left and top
		///accordingly and width or height is equal 0.
		///</summary>
		public bool IsEmpty()
		{
			// After arithmetic, rounding can leave a width near zero but not equal to it. Such a
			// rectangle is not reported as empty.
			return IsWellFormed() && (Width == 0 || Height == 0);
		}

		///<summary>
		///Makes empty rectangle ( sets parameters of rectangle to default ones).
		///</summary>
		public void Empty()
		{
			m_Left = 0;
			m_Top = 0;
			m_Right = -1;
			m_Bottom = -1;
		}

		///<summary>
		///Offset the rectangle.
		///</summary>
		///<param name="offsetX">
		/// Offset along X coordinate.
		///</param>
		///<param name="offsetY">
		/// Offset along Y coordinate.
		///</param>
		///<remarks>
		///Moves rectangle on specified offset.
		///</remarks>
		public void Offset(double offsetX, double offsetY)
		{
			// The offsets are added, so positive offsets move the rectangle toward larger
			// coordinates.
			m_Left += offsetX;
			m_Top += offsetY;
			m_Right += offsetX;
			m_Bottom += offsetY;
		}

		///<summary>
		///Calculates intersection of rectangles.
		///</summary>
		///<param name="rect">
		/// A second rectangle.
		///</param>
		///<return>
		///True if the resulting rectangle is not empty.
		///</return>
		///<remarks>
		///Stores intersection of two rectangles in this instance.
		///If rectangles are not intersect result rectangle will be empty.
		///</remarks>
		public bool Intersect(IImGearDoubleRectangle rect)
		{
			// The overlap uses the same inclusive edges as the integer version.
			m_Left = Math.Max(m_Left, rect.Left);
			m_Top = Math.Max(m_Top, rect.Top);
			m_Right = Math.Min(m_Right, rect.Right);
			m_Bottom = Math.Min(m_Bottom, rect.Bottom);
			// A disjoint result is reset to Left 0, Right -1, so IsEmpty() reports it and the call
			// returns false.
			if (!IsWellFormed())
			{
				Empty();
			}
			return !IsEmpty();
		}

		///<summary>
		///Copy rectangle from another.
		///</summary>
		///<param name="rect">
		///Rectangle copy from.
		///</param> 
		///<remarks>
		///Copies left, top, width and height of specified rectangle to this instance.
		///</remarks>
		public void CopyFrom(IImGearDoubleRectangle rect)
		{
			// The edges are copied as they are, with no Width or Height rounding.
			Left = rect.Left;
			Top = rect.Top;
			Right = rect.Right;
			Bottom = rect.Bottom;
		}
	}
}
