using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Gender class specifies the gender of either a doctor or patient.
	/// </summary>
	[Serializable]
	public class Gender
	{
		/// <summary>
		/// The numeric values are what GetGenderType returns, so MALE gives 1 and FEMALE gives 2.
		/// </summary>
		internal enum GenderType { MALE = 1, FEMALE = 2 };

		private GenderType m_genderType = GenderType.MALE;

		/// <summary>
		/// Constructor
		/// </summary>
		public Gender()
		{
			// A new Gender is male unless the Female factory sets it otherwise.
			m_genderType = GenderType.MALE;
		}

		/// <summary>
		/// Sets the gender type to Male.
		/// </summary>
		/// <returns>Gender</returns>
		public static Gender Male()
		{
			Gender g = new Gender();
			g.m_genderType = GenderType.MALE;
			return g;
		}

		/// <summary>
		/// Sets the gender type to Female.
		/// </summary>
		/// <returns>Gender</returns>
		public static Gender Female()
		{
			Gender g = new Gender();
			// The factory can set the private field because it is inside the same class.
			g.m_genderType = GenderType.FEMALE;	
			return g;
		}

		/// <summary>
		/// Retrieves the type of gender.
		/// </summary>
		/// <returns>the gender type.</returns>
		internal int GetGenderType()
		{ return (int)m_genderType; }
	}
}
