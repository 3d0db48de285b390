#pragma warning disable 1591

namespace ImageGear.Core
{
	///<summary>
	///Definition of structure defining rounded rectangle.
	///</summary>
	public struct ImGearRoundedRectangle : IImGearRoundedRectangle, IImGearShape
	{
		/// <summary>
		/// Left corner.
		/// </summary>
		ImGearPoint m_LeftTop;
		/// <summary>
		/// Right corner.
		/// </summary>
		ImGearPoint m_RightBottom;
		/// <summary>
		/// Rounding radius.
		/// </summary>
		int m_Radius;

		///<summary>
		///Left corner of rounded rectangle.
		///</summary>
		public ImGearPoint LeftTop
		{
			// The corners are not normalized, and Radius takes absolute differences to handle
			// either order.
			get
			{
				return m_LeftTop;
			}
			set
			{
				m_LeftTop = value;
			}
		}

		///<summary>
		///Right corner of rounded rectangle.
		///</summary>
		public ImGearPoint RightBottom
		{
			get
			{
				return m_RightBottom;
			}
			set
			{
				m_RightBottom = value;
			}
		}

		///<summary>
		///Rounding radius of rounded rectangle.
		///</summary>
		///<remarks>
		///Radius can not be greater then half of the width or height of the
		///underlaying rectangle.
		///</remarks>
		public int Radius
		{
			get
			{
				// Corner order does not matter, because negative differences are flipped below.
				int width = m_LeftTop.X - m_RightBottom.X;
				int height = m_LeftTop.Y - m_RightBottom.Y;
				int radius = m_Radius;

				if (width < 0)
				{
					width = -width;
				}
				if (height < 0)
				{
					height = -height;
				}
				// The radius is clamped to half the smaller side on read only. The stored value
				// keeps what was set, so (0,0)-(10,4) with radius 5 returns 2.
				if (radius > width / 2)
				{
					radius = width / 2;
				}
				if (radius > height / 2)
				{
					radius = height / 2;
				}
				return radius;
			}
			set
			{
				// The value is stored without clamping. The getter applies the limit each time it
				// is read, so it follows later corner changes.
				m_Radius = value;
			}
		}
	}
}
