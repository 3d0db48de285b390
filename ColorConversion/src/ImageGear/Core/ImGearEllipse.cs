#pragma warning disable 1591

namespace ImageGear.Core
{
	///<summary>
	///Definition of structure defining ellipse.
	///</summary>
	public struct ImGearEllipse : IImGearEllipse, IImGearShape
	{
		/// <summary>
		/// Left top corner.
		/// </summary>
		ImGearPoint m_LeftTop;
		/// <summary>
		/// Right bottom corner.
		/// </summary>
		ImGearPoint m_RightBottom;

		///<summary>
		///Left corner of rectangle bounding ellipse.
		///</summary>
		public ImGearPoint LeftTop
		{
			// The corners are stored as given. Nothing orders them, so LeftTop may lie right of or
			// below RightBottom.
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
		///Right corner of rectangle bounding ellipse.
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
	}
}
