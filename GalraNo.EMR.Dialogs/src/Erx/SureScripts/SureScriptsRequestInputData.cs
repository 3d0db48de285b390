/*
 * Holds the prescriber, patient and account values gathered for a SureScripts request. Name,
 * address and phone properties return their values trimmed. Identifier, consent and credential
 * properties return exactly what was set. HeaderFrom and PrescriberSPI back-fill each other, so
 * setting either one alone fills both. Every string field starts non-null, so the trimming getters
 * and the length checks work on an object where nothing has been set.
 */
using System;
#pragma warning disable 1591

namespace GalraNo.Erx.SureScripts
{
	public class SureScriptsRequestInputData
	{

		/// <summary>
		/// Defaults to false, so test mode is off unless set.
		/// </summary>
		bool m_LanteToTestMode;
		string m_HeaderFrom = "";
		string m_PrescriberSPI = "";
		string m_ProviderFirstName = "";
		string m_ProviderLastName = "";

		string m_FirstName = "";
		string m_LastName = "";
		string m_MiddleName = "";
		string m_Gender = "";
		string m_DOB = "";
		string m_Street = "";
		string m_Street2 = "";
		string m_City = "";
		string m_State = "";
		string m_Zip = "";
		string m_Phone = "";
		string m_NightPhone = "";
		string m_Consent = string.Empty;
		string m_PrescriberID = "";
		string m_PatientID = "";
		string m_EnterpriseID = "";
		string m_PracticeID = "";
		string m_UserID = "";
		string m_GalraNoLanteToID = string.Empty; 
		string m_GalraNoLanteToPassword = string.Empty; 
		string m_ProviderDEANumber = string.Empty;
		string m_NPI = string.Empty; 


		public SureScriptsRequestInputData()
		{
		}

		/// <summary>
		/// While PrescriberSPI is empty, setting HeaderFrom copies the value into it. Setting
		/// HeaderFrom to "A" and then PrescriberSPI to "B" leaves HeaderFrom "A" and PrescriberSPI
		/// "B".
		/// </summary>
		public string HeaderFrom { 
			get { return m_HeaderFrom.Trim(); } 
			set { 
				m_HeaderFrom = value; 
				// The emptiness test reads the raw field, so a whitespace-only value counts as set
				// even though the getter would return an empty string.
				if (m_PrescriberSPI.Length == 0) { m_PrescriberSPI = m_HeaderFrom; } 
			} 
		}

		/// <summary>
		/// Mirror of HeaderFrom: fills HeaderFrom only while it is still empty, and later changes
		/// do not propagate.
		/// </summary>
		public string PrescriberSPI { 
			get { return m_PrescriberSPI.Trim(); } 
			set { 
				m_PrescriberSPI = value; 
				if (m_HeaderFrom.Length == 0) { m_HeaderFrom = m_PrescriberSPI; } 
			} 
		}

		/// <summary>
		/// These getters call Trim on the stored value, so assigning null makes the getter throw
		/// NullReferenceException.
		/// </summary>
		public string PrescriberFirstName { get { return m_ProviderFirstName.Trim(); } set { m_ProviderFirstName = value; } }
		public string PrescriberLastName { get { return m_ProviderLastName.Trim(); } set { m_ProviderLastName = value; } }

		public string PatientFirstName { get { return m_FirstName.Trim(); } set { m_FirstName = value; } }
		public string PatientLastName { get { return m_LastName.Trim(); } set { m_LastName = value; } }
		public string PatientMiddleName { get { return m_MiddleName.Trim(); } set { m_MiddleName = value; } }
		public string Gender { get { return m_Gender.Trim(); } set { m_Gender = value; } }
		public string DateOfBirth { get { return m_DOB.Trim(); } set { m_DOB = value; } }
		public string Street { get { return m_Street.Trim(); } set { m_Street = value; } }
		public string Street2 { get { return m_Street2.Trim(); } set { m_Street2 = value; } }
		public string City { get { return m_City.Trim(); } set { m_City = value; } }
		public string State { get { return m_State.Trim(); } set { m_State = value; } }
		public string ZipCode { get { return m_Zip.Trim(); } set { m_Zip = value; } }
		public string PhoneNumber { get { return m_Phone.Trim(); } set { m_Phone = value; } }
		public string NightPhoneNumber { get { return m_NightPhone.Trim(); } set { m_NightPhone = value; } }		

		/// <summary>
		/// Returned as stored, with no trimming.
		/// </summary>
		public string Consent { get { return m_Consent; } set { m_Consent = value; } }
		public string PracticeID { get { return m_PracticeID; } set { m_PracticeID = value; } }
		public string EnterpriseID { get { return m_EnterpriseID; } set { m_EnterpriseID = value; } }
		public string PatientID { get { return m_PatientID; } set { m_PatientID = value; } }
		public string PrescriberID { get { return m_PrescriberID; } set { m_PrescriberID = value; } }		
		public string UserID { get { return m_UserID; } set { m_UserID = value; } }
		public string GalraNoLanteToID { get { return m_GalraNoLanteToID; } set { m_GalraNoLanteToID = value; } }
		public string GalraNoLanteToPassword { get { return m_GalraNoLanteToPassword; } set { m_GalraNoLanteToPassword = value; } }
		public string NPI { get { return m_NPI; } set { m_NPI = value; } }
		public string ProviderDEANumber { get { return m_ProviderDEANumber; } set { m_ProviderDEANumber = value; } }
		public bool LanteToTestMode { get { return m_LanteToTestMode; } set { m_LanteToTestMode = value; } }

	}
}
