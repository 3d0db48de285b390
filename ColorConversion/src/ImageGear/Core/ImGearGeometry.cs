/*
 * Simple value types for sizes and points. ImGearSize holds an integer width and height, also
 * readable as cX and cY. The two point types hold X and Y, with an in-place Offset and a Euclidean
 * Length.
 */
using System;

namespace ImageGear.Core
{
	/// <summary>
	/// Integer width and height.
	/// </summary>
	public struct ImGearSize : IImGearSize
	{
		/// <summary>
		/// Width and cX read and write this same field, as do Height and cY.
		/// </summary>
		private Int32 m_cX;
		private Int32 m_cY;

		public Int32 Width
		{
			get { return this.m_cX; }
			set { this.m_cX = value; }
		}

		public Int32 Height
		{
			get { return this.m_cY; }
			set { this.m_cY = value; }
		}

		public Int32 cX
		{
			get { return this.m_cX; }
			set { this.m_cX = value; }
		}

		public Int32 cY
		{
			get { return this.m_cY; }
			set { this.m_cY = value; }
		}
	}

	/// <summary>
	/// Integer point.
	/// </summary>
	public struct ImGearPoint : IImGearPoint
	{
		private Int32 m_X;
		private Int32 m_Y;

		public ImGearPoint( IImGearPoint point )
		{
			this.m_X = point.X;
			this.m_Y = point.Y;
		}

		public ImGearPoint( Int32 pointX, Int32 pointY )
		{
			this.m_X = pointX;
			this.m_Y = pointY;
		}

		/// <summary>
		/// Builds the vector from P1 to P2: P1 (1, 2) and P2 (4, 6) give (3, 4), whose Length is 5.
		/// </summary>
		internal ImGearPoint( ImGearPoint P1, ImGearPoint P2 )
		{
			this.m_X = P2.X - P1.X;
			this.m_Y = P2.Y - P1.Y;
		}

		public Int32 X
		{
			get { return this.m_X; }
			set { this.m_X = value; }
		}

		public Int32 Y
		{
			get { return this.m_Y; }
			set { this.m_Y = value; }
		}

		/// <summary>
		/// Changes this value in place; called on a copy of the struct, such as a property's return
		/// value, it leaves the stored point unchanged.
		/// </summary>
		public void Offset( Int32 offsetX, Int32 offsetY )
		{
			this.m_X += offsetX;
			this.m_Y += offsetY;
		}

		internal Double Length
		{
			get
			{
				// The sum of squares uses Int32 arithmetic, so coordinates larger than about 46340
				// in size overflow before Math.Sqrt sees the value.
				return Math.Sqrt( X*X + Y*Y );
			}
		}

	}

	/// <summary>
	/// Floating-point point.
	/// </summary>
	public struct ImGearDoublePoint : IImGearDoublePoint
	{
		private Double m_X;
		private Double m_Y;

		public ImGearDoublePoint( IImGearDoublePoint point )
		{
			this.m_X = point.X;
			this.m_Y = point.Y;
		}

		public ImGearDoublePoint( Double pointX, Double pointY )
		{
			this.m_X = pointX;
			this.m_Y = pointY;
		}

		internal ImGearDoublePoint( ImGearDoublePoint P1, ImGearDoublePoint P2 )
		{
			this.m_X = P2.X - P1.X;
			this.m_Y = P2.Y - P1.Y;
		}

		public Double X
		{
			get { return this.m_X; }
			set { this.m_X = value; }
		}

		public Double Y
		{
			get { return this.m_Y; }
			set { this.m_Y = value; }
		}

		public void Offset( Double offsetX, Double offsetY )
		{
			this.m_X += offsetX;
			this.m_Y += offsetY;
		}

		internal Double Length
		{
			get
			{
				return (Double)(Math.Sqrt( X*X + Y*Y ));
			}
		}
	}
}
