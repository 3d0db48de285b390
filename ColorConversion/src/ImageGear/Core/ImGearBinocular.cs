#pragma warning disable 1591

namespace ImageGear.Core
{
	///<summary>
	///Definition of structure defining binocular.
	///</summary>
	public struct ImGearBinocular : IImGearBinocular, IImGearShape
	{
		/// <summary>
		/// Left corner of rectangle bounding binocular.
		/// </summary>
		ImGearPoint m_LeftTop;
		/// <summary>
		/// Right corner of rectangle bounding binocular.
		/// </summary>
		ImGearPoint m_RightBottom;
		/// <summary>
		/// Binocular distance between eyes.
		/// </summary>
		/// <remarks>
		/// Distance between the centers of ring sections.
		/// </remarks>
		int m_Distance;

		///<summary>
		///Left corner of rectangle bounding binocular.
		///</summary>
		public ImGearPoint LeftTop
		{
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
		///Right corner of rectangle bounding binocular.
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
		///Distance between the centers of ring sections.
		///</summary>
		public int Distance
		{
			// The value is not checked against the bounding corners.
			get
			{
				return m_Distance;
			}
			set
			{
				m_Distance = value;
			}
		}
	}
}
