using System;

namespace Dalsatec.QuestionWeb
{
	/// <summary>
	/// Patient class contains basic patient information.
	/// </summary>
	[Serializable]
	public class Patient
	{
		/// <summary>
		/// No field has a default, so the strings and Gender read null and DateOfBirth reads
		/// DateTime.MinValue until set.
		/// </summary>
		private string m_firstName;
		private string m_middleName;
		private string m_lastName;
		private string m_id;
		private string m_SSN;
		/// <summary>
		/// Unset, this stays DateTime.MinValue, which callers cannot tell apart from a real value
		/// by type alone.
		/// </summary>
		private DateTime m_DOB;
		/// <summary>
		/// Held as a shared reference; setting the same Gender object on two patients links them.
		/// </summary>
		private Gender m_gender;
		
		/// <summary>
		/// Property that accesses the patients first name.
		/// </summary>
		/// <value type="string">first name</value>
		public string FirstName
		{
			get { return m_firstName; }
			set { m_firstName = value; }
		}

		/// <summary>
		/// Property that accesses the patients gender.
		/// </summary>
		/// <value type="Gender">gender</value>
		public Gender Gender
		{
			get { return m_gender;  }
			set { m_gender = value; }
		}

		/// <summary>
		/// Property that accesses the patients last name.
		/// </summary>
		/// <value type="string">last name</value>
		public string LastName
		{
			get { return m_lastName;  }
			set { m_lastName = value; }
		}

		/// <summary>
		/// Property that accesses the patients middle name.
		/// </summary>
		/// <value type="string">middle name</value>
		public string MiddleName
		{
			get { return m_middleName; }
			set { m_middleName = value; }
		}
		
		/// <summary>
		/// Property that accesses the patient id.
		/// </summary>
		/// <value type="string">id</value>
		public string Id
		{
			get { return m_id;  }
			set { m_id = value;  }
		}

		/// <summary>
		/// Property that accesses the patients social security number.
		/// </summary>
		/// <value type="string">social security number</value>
		public string SSN
		{
			get { return m_SSN;  }
			set { m_SSN = value; }
		}

		/// <summary>
		/// Property that accesses the patients date of birth.
		/// </summary>
		/// <value type="DateTime">date of birth</value>
		public DateTime DateOfBirth
		{
			get { return m_DOB;  }
			set { m_DOB = value; }
		}

	}
}
