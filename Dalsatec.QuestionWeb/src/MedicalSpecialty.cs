using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// MedicalSpecialty class holds a medical specialty.
	/// </summary>
	[Serializable]
	public class MedicalSpecialty
	{
		/// <summary>
		/// All three fields start empty, so a MedicalSpecialty made without its setters reads as
		/// empty strings, not null.
		/// </summary>
		private string m_group = "";
		private string m_specialty = "";
		private string m_abbreviation = "";

		/// <summary>
		/// Constructor
		/// </summary>
		public MedicalSpecialty()
		{}
  
		/// <summary>
		/// Helper method to store the medical abbreviation from the database.
		/// </summary>
		/// <param name="abbr">medical specialty abbreviation</param>
		internal void SetAbbreviation( string abbr)
		{
			// The value is stored as given and is what SpecialtyFilter joins into its string.
			m_abbreviation = abbr;
		}

		/// <summary>
		/// Helper method to store the medical group from the database.
		/// </summary>
		/// <param name="group">medical specialty group</param>
		internal void SetGroup( string group)
		{
			m_group = group;
		}

		/// <summary>
		/// Helper method to store the medical specialty from the database.
		/// </summary>
		/// <param name="specialty">medical specialty</param>
		internal void SetSpecialty( string specialty)
		{
			m_specialty = specialty;
		}

		/// <summary>
		/// Property to retrieve the medical specialty abbreviation.
		/// </summary>
		public string Abbreviation
		{	
			get
			{ return m_abbreviation; }
		}

		/// <summary>
		/// Property to retrieve the medical specialty group.
		/// </summary>
		public string Group
		{	
			get
			{ return m_group; }
		}

		/// <summary>
		/// Property to retrieve the medical specialty.
		/// </summary>
		public string Specialty
		{	
			get
			{ return m_specialty; }
		}
	}
}
