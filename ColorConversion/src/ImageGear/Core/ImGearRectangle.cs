using System;
#pragma warning disable 1591

namespace ImageGear.Core
{
	///<summary>
	///Definition of rectangle as a set of int coordinates.
	///</summary>
	public struct ImGearRectangle : IImGearRectangle, IImGearShape
	{
		/// <summary>
		/// Empty rectangle.
		/// </summary>
		internal static readonly ImGearRectangle s_Empty = new ImGearRectangle(0, 0);
		/// <summary>
		/// Left coordinate.
		/// </summary>
		int m_Left;
		/// <summary>
		/// Top coordinate.
		/// </summary>
		int m_Top;
		/// <summary>
		/// Right coordinate.
		/// </summary>
		int m_Right;
		/// <summary>
		/// Bottom coordinate.
		/// </summary>
		int m_Bottom;

		///<summary>
		///Initializes a new instance of the ImGearRectangle struct.
		///</summary>
		///<param name="width">
		///Width of rectangle.
		///</param>
		///<param name="height">
		///Height of rectangle.
		///</param>
		public ImGearRectangle(int width, int height)
		{
			// The width/height constructor keeps the inclusive convention: right = width - 1, so
			// (4, 3) gives Left 0, Right 3, Top 0, Bottom 2.
			m_Left = m_Top = 0;
			// A width of 0 makes Right -1, which is the same shape Empty() produces.
			m_Right = width - 1;
			m_Bottom = height - 1;
		}

		///<summary>
		///Initializes a new instance of the ImGearRectangle struct.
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
		public ImGearRectangle(int left, int top, int width, int height)
		{
			m_Left = left;
			// Right and Bottom are inclusive pixel coordinates, so left 10 and width 5 give Right
			// 14, not 15.
			m_Right = m_Left + width - 1;
			m_Top = top;
			m_Bottom = m_Top + height - 1;
		}

		///<summary>
		///Initializes a new instance of the ImGearRectangle struct.
		///</summary>
		///<param name="rect">
		///rectangle.
		///</param>
		public ImGearRectangle(IImGearRectangle rect)
		{
			m_Left = rect.Left;
			// Right is rebuilt from Width rather than read directly, so the result depends on the
			// source's Width being consistent with its Left and Right.
			m_Right = m_Left + rect.Width - 1;
			m_Top = rect.Top;
			m_Bottom = m_Top + rect.Height - 1;
		}

		///<summary>
		///Initializes a new instance of the ImGearRectangle struct.
		///</summary>
		///<param name="leftTop">
		///Left Top of rectangle.
		///</param>
		///<param name="rightBottom">
		///Right Bottom of rectangle.
		///</param>
		public ImGearRectangle(IImGearPoint leftTop, IImGearPoint rightBottom)
		{
			// The corners may be given in any order. Min picks the top-left, and Abs + 1 gives the
			// inclusive extent, so (5,2) and (1,7) give Left 1, Top 2, Width 5, Height 6.
			int left = Math.Min(leftTop.X, rightBottom.X);
			int top = Math.Min(leftTop.Y, rightBottom.Y);
			int width = Math.Abs(leftTop.X - rightBottom.X) + 1;
			int height = Math.Abs(leftTop.Y - rightBottom.Y) + 1;

			m_Left = left;
			m_Right = m_Left + width - 1;
			m_Top = top;
			m_Bottom = m_Top + height - 1;
		}

		///<summary>
		///Left coordinate.
		///</summary>
		public int Left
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
		public int Top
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
		public int Right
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
		public int Bottom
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
		public int Width
		{
			get
			{
				// Width is inclusive: Left 2 and Right 2 give 1. Right = Left - 1 gives 0, which
				// is the empty form.
				int width = m_Right - m_Left + 1;
				return width;
			}
		}

		///<summary>
		///Height of the rectangle.
		///</summary>
		///<remarks>
		///See Top and Bottom parameters.
		///</remarks>
		public int Height
		{
			get
			{
				int height = m_Bottom - m_Top + 1;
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
			// A zero width or height still counts as well formed. Only Right < Left - 1 or Bottom
			// < Top - 1 fails.
			return Width >= 0 && Height >= 0;
		}
	
		///<summary>
		///This parameter determines if the rectangle is empty. Checks:
		///if the Right and Bottom points are not less than left and top
		///accordingly and width or height is equal 0.
		///</summary>
		public bool IsEmpty()
		{
			// Degenerate rectangles with a negative width are not reported as empty, only ones
			// with exactly zero width or height.
			return IsWellFormed() && (Width == 0 || Height == 0);
		}

		///<summary>
		///Makes empty rectangle ( sets parameters of rectangle to default ones).
		///</summary>
		public void Empty()
		{
			// Left 0 with Right -1 gives Width 0, so IsEmpty() is true afterwards.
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
		public void Offset(int offsetX, int offsetY)
		{
			// The offsets are added, so a positive offsetX moves every edge toward larger X.
			// All four edges shift together, and Width and Height are unchanged.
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
		public bool Intersect(IImGearRectangle rect)
		{
			// This overlap uses inclusive edges, so rectangles that only share an edge column
			// still intersect with width 1.
			m_Left = Math.Max(m_Left, rect.Left);
			m_Top = Math.Max(m_Top, rect.Top);
			m_Right = Math.Min(m_Right, rect.Right);
			m_Bottom = Math.Min(m_Bottom, rect.Bottom);
			// A disjoint pair leaves Right < Left - 1. Resetting to the canonical empty form makes
			// IsEmpty() true so the call returns false.
			if (!IsWellFormed())
			{
				Empty();
			}
			return !IsEmpty();
		}

		///<summary>
		///Checks if rectangle contains specified point.
		///</summary>
		///<param name="point">
		///Specified point.
		///</param> 
		///<return>
		///Containment state.
		///</return>
		///<remarks>
		///Checks if rectangle contains specified point.
		///</remarks>
		public bool Contains(IImGearPoint point)
		{
			// Every bound is inclusive, matching the Right and Bottom convention.
			if (point.X >= Left && point.X <= Right &&
				point.Y >= Top && point.Y <= Bottom)
				return true;
			return false;
		}

		///<summary>
		///Resize rectangle so it would contain specified point.
		///</summary>
		///<param name="point">
		///Specified point.
		///</param> 
		///<remarks>
		///If specified point is outside of rectangle, resize rectangle.
		///</remarks>
		public void Join(IImGearPoint point)
		{
			// The else-if assumes the rectangle is well formed. A point can only lie beyond one
			// side of an ordered X range.
			if (point.X < Left)
				Left = point.X;
			else if (point.X > Right)
				Right = point.X;
			if (point.Y < Top)
				Top = point.Y;
			else if (point.Y > Bottom)
				Bottom = point.Y;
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
		public void CopyFrom(IImGearRectangle rect)
		{
			// The edges are copied directly, unlike the interface constructor, which derives them
			// from Width and Height.
			Left = rect.Left;
			Top = rect.Top;
			Right = rect.Right;
			Bottom = rect.Bottom;
		}
	}
}
