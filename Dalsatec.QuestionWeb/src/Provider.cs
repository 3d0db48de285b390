using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Provider class contains basic provider information.
	/// </summary>
	[Serializable]
	public class Provider
	{
		/// <summary>
		/// Strings start empty instead of null, so an unset provider reads as empty strings.
		/// </summary>
		private string			m_name = "";	
		private string			m_location = "";
		private string			m_id = "";		
		/// <summary>
		/// Every provider starts with its own empty specialty, so Specialty is non-null until the
		/// setter is given null.
		/// </summary>
		private MedicalSpecialty m_medicalSpecialty = new MedicalSpecialty();

		/// <summary>
		/// Constructor
		/// </summary>
		public Provider()
		{}
				
		/// <summary>
		/// Property to access the id of the provider.
		/// </summary>
		/// <value type="string">id</value>
		public string Id
		{
			get { return m_id;  }
			set { m_id = value; }
		}
		
		/// <summary>
		/// Property to access the location of the provider.
		/// </summary>
		/// <value type="string">location</value>
		public string Location
		{
			get { return m_location;  }
			set { m_location = value; }
		}
	
		/// <summary>
		/// Property to access the name of the provider.
		/// </summary>
		/// <value type="string">name</value>
		public string Name
		{
			get { return m_name;  }
			set { m_name = value; }
		}

		/// <summary>
		/// Property to access the medical specialty of the provider.
		/// </summary>
		/// <value type="MedicalSpecialty">Medical Specialty</value>
		public MedicalSpecialty Specialty
		{
			get { return m_medicalSpecialty;  }
			// The given object is stored by reference, not copied.
			set { m_medicalSpecialty = value; }
		}
		
	}
}
