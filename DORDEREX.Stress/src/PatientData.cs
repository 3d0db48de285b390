/*
 * Holds patient demographics and cardiac risk details, plus a user's name and permission flags,
 * and both classes serialize through ISerializable using named entries. The PatientData
 * constructor sets the names to empty strings, most statuses to Unknown, and the date of birth to
 * DateTime.MinValue, which AgeInYears treats as unknown. Setters for weight and height reject
 * values out of range, and PatientName, AgeInYears and RiskFactorCount are recomputed on every
 * read. Each serialization constructor reads exactly the keys its GetObjectData writes, so any new
 * field must be added to both methods under the same key.
 */
using System;

namespace DORDEREX.Stress
{
	/// <summary>
	/// The values are implicitly 0 to 3, and Unspecified is what a new PatientData uses.
	/// </summary>
	public enum Gender
	{
		Unspecified,
		Male,
		Female,
		NotAvailable
	}

	/// <summary>
	/// Only Yes is counted by RiskFactorCount, so Unknown and FactorNotAvailable count the same as
	/// No.
	/// </summary>
	[Serializable()]
	public enum RiskFactorStatus
	{
		Unknown,
		No,
		Yes,
		FactorNotAvailable
	}

	[ Serializable]
	public class PatientData : System.Runtime.Serialization.ISerializable
	{
		/// <summary>
		/// m_EstrogenStatus is not assigned here, so it keeps the default zero value of its type.
		/// </summary>
		public PatientData()
		{
			m_PatientGender = Gender.Unspecified;
			m_PatientDOB = DateTime.MinValue;
			m_WeightInKgs = 0.0;
			m_HeightInCm = 0.0;
			// MedsList must stay non-null, because GetObjectData calls MedsList.GetType().
			MedsList = new System.Collections.Specialized.StringCollection();
			m_PhysicalActivity = PhysicalActivity.Unknown;
			m_DiabetesStatus = RiskFactorStatus.Unknown;
			m_Hypertension = RiskFactorStatus.Unknown;
			m_HighCholesterol = RiskFactorStatus.Unknown;
			m_Obesity = RiskFactorStatus.Unknown;

			m_strFirstName = "";
			m_strMiddleName = "";
			m_strLastName = "";
			m_strPatientID = "";
			m_EcgStatus = RestingEcgStatus.Unknown;
		}

		///Members:
		private int m_Version=1;
		private string m_strFirstName;
		private string m_strMiddleName;
		private string m_strLastName;
		private string m_strPatientID;
		public string FirstName {get{return m_strFirstName;} set{m_strFirstName = value;}}
		public string MiddleName {get{return m_strMiddleName;} set{m_strMiddleName = value;}}
		public string LastName {get{return m_strLastName;} set{m_strLastName = value;}}
		public string PatientID {get{return m_strPatientID;} set{m_strPatientID = value;}}

		public string PatientName
		{
			get
			{
				// The name fields must not be null here, since Length is read from the middle
				// name. For example, "John", "Q", "Smith" gives "John Q. Smith", a longer middle
				// name gets no period, and an empty one gives "John Smith".
				if (m_strMiddleName.Length ==0)
				{
					return m_strFirstName + " " + m_strLastName;
				}
				else if (m_strMiddleName.Length == 1)
				{
					return m_strFirstName + " " + m_strMiddleName + ". " + m_strLastName;
				}
				return m_strFirstName + " " +  m_strMiddleName + " " +  m_strLastName;
			}
		}

		private Gender m_PatientGender;
		public Gender Sex {get{return m_PatientGender;} set{m_PatientGender = value;}}

		private DateTime m_PatientDOB;
		public DateTime DateOfBirth {get{return m_PatientDOB;} set{m_PatientDOB = value;}}

		public int AgeInYears(DateTime Date)
		{
			// An unset date of birth gives 0. A Date earlier than the birth date gives a negative
			// result.
			if (m_PatientDOB == DateTime.MinValue)
				return 0;
			int Age;
			Age = Date.Year;
			// A later month keeps Date.Year. An earlier month, or the same month before the
			// birthday, subtracts one. For example, a birth date of 1980-06-15 gives 39 on
			// 2020-06-14 and 40 on 2020-06-15.
			if (Date.Month > m_PatientDOB.Month)
			{
			}
			else if (Date.Month == m_PatientDOB.Month)
			{
				if (Date.Day < m_PatientDOB.Day)
					Age = Age - 1;
			}
			else
			{
				Age = Age - 1;
			}
			return Age - m_PatientDOB.Year;
		}

		private double m_WeightInKgs;
		/// <summary>
		/// The bounds are inclusive, and 0.0 means unknown. A value out of range throws and leaves
		/// the old value in place.
		/// </summary>
		public double WeightInKgs {get{return m_WeightInKgs;}set{if ((value >= 0.0) && (value <= 1000.0)) m_WeightInKgs = value; else throw new ArgumentOutOfRangeException("WeightInKgs", "The patient weight must be between 0 and 1000 kgs. A value of 0.0 indicates an unknown weight"); }}

		private double m_HeightInCm;
		public double HeightInCm {get{return m_HeightInCm;}set{if ((value >= 0.0) && (value <= 300.0)) m_HeightInCm = value; else throw new ArgumentOutOfRangeException("HeightInCm", "The patient height must be between 0 and 300 cm. A value of 0.0 indicates unkown height");}}

		private PhysicalActivity m_PhysicalActivity;
		public PhysicalActivity PhysicalActivity {get{return m_PhysicalActivity;}set{m_PhysicalActivity = value;}}

		private RiskFactorStatus m_DiabetesStatus;
		public RiskFactorStatus DiabetesStatus {get{return m_DiabetesStatus;}set{m_DiabetesStatus= value;}}

		private EstrogenStatus m_EstrogenStatus;
		public EstrogenStatus EstrogenStatus {get{return m_EstrogenStatus;}set{m_EstrogenStatus = value;}}

		private RiskFactorStatus m_Hypertension;
		public RiskFactorStatus Hypertension {get{return m_Hypertension;}set{m_Hypertension= value;}}

		private RiskFactorStatus m_HighCholesterol;
		public RiskFactorStatus HighCholesterol {get{return m_HighCholesterol;}set{m_HighCholesterol= value;}}

		private RiskFactorStatus m_Obesity;
		public RiskFactorStatus Obesity {get{return m_Obesity;}set{m_Obesity= value;}}

		/// <summary>
		/// This is a public field, and deserialization replaces the whole collection with the
		/// stored one.
		/// </summary>
		public System.Collections.Specialized.StringCollection MedsList = null;
		public int MetsByQuestionnaire = 0;

		public bool Smoker = false;
		public int SmokerYears = 0;
		public int CigsPerDay = 0;
		public bool QuitSmoking = false;
		public int YearsSinceQuit = 0;

		public AnginaHistory AnginaHistoryStatus = AnginaHistory.Unknown;

		/// calculated
		public int RiskFactorCount { 
			get
			{
				// Only hypertension, high cholesterol and obesity are counted, and diabetes and
				// the smoking fields are not. For example, Hypertension Yes and Obesity Yes gives
				// 2.
				int RFC = 0;
				if (m_Hypertension == RiskFactorStatus.Yes)
					RFC++;
				if (m_HighCholesterol == RiskFactorStatus.Yes)
					RFC++;
				if (m_Obesity == RiskFactorStatus.Yes)
					RFC++;
				return RFC;
			}
		}

		private RestingEcgStatus m_EcgStatus;
		public RestingEcgStatus EcgStatus {get{return m_EcgStatus;}set{m_EcgStatus = value;}}

		// Serialisation functions
		PatientData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{
			// The formatter calls this constructor, and each key must match the one written in
			// GetObjectData. GetValue throws SerializationException when a key is missing, so data
			// written without a given key cannot be read back.
			m_Version = info.GetInt32("m_Version");
			m_strFirstName = info.GetString("m_strFirstName");
			m_strMiddleName = info.GetString("m_strMiddleName");
			m_strLastName = info.GetString("m_strLastName");
			m_strPatientID = info.GetString("m_strPatientID");
			m_PatientGender = ((Gender)(info.GetValue("m_PatientGender", m_PatientGender.GetType())));
			m_PatientDOB = (DateTime)info.GetValue("m_PatientDOB", typeof(DateTime));
			m_WeightInKgs = info.GetDouble("m_WeightInKgs");
			m_HeightInCm = info.GetDouble("m_HeightInCm");
			m_PhysicalActivity = ((PhysicalActivity)(info.GetValue("m_PhysicalActivity", m_PhysicalActivity.GetType())));
			// The property setter only assigns the field, so this has the same effect as writing
			// m_DiabetesStatus directly.
			this.DiabetesStatus = ((RiskFactorStatus)(info.GetValue("m_DiabetesStatus", typeof(RiskFactorStatus))));
			m_EstrogenStatus = ((EstrogenStatus)(info.GetValue("m_EstrogenStatus", this.EstrogenStatus.GetType())));
			m_Hypertension = ((RiskFactorStatus)(info.GetValue("m_Hypertension", m_Hypertension.GetType())));
			m_HighCholesterol = ((RiskFactorStatus)(info.GetValue("m_HighCholesterol", m_HighCholesterol.GetType())));
			m_Obesity = ((RiskFactorStatus)(info.GetValue("m_Obesity", m_Obesity.GetType())));
			m_EcgStatus = ((RestingEcgStatus)(info.GetValue("m_EcgStatus", m_EcgStatus.GetType())));
			System.Collections.Specialized.StringCollection SC = new System.Collections.Specialized.StringCollection();
			// SC is created only to supply the type for GetValue.
			MedsList = ((System.Collections.Specialized.StringCollection)(info.GetValue("MedsList", SC.GetType())));
			MetsByQuestionnaire = info.GetInt32("MetsByQuestionnaire");
			Smoker = info.GetBoolean("Smoker");
			SmokerYears = info.GetInt32("SmokerYears");
			CigsPerDay = info.GetInt32("CigsPerDay");
			QuitSmoking = info.GetBoolean("QuitSmoking");
			YearsSinceQuit = info.GetInt32("YearsSinceQuit");
			AnginaHistoryStatus = (AnginaHistory) info.GetValue("AnginaHistoryStatus", typeof(AnginaHistory));
		}

		//Serialization function.
		public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{
			// The key names and types here must stay in step with the serialization constructor
			// above.
			info.AddValue("m_Version", m_Version);
			info.AddValue("m_strFirstName", m_strFirstName);
			info.AddValue("m_strMiddleName", m_strMiddleName);
			info.AddValue("m_strLastName", m_strLastName);
			info.AddValue("m_strPatientID", m_strPatientID);
			info.AddValue("m_PatientGender", m_PatientGender, m_PatientGender.GetType());
			info.AddValue("m_PatientDOB", m_PatientDOB);
			info.AddValue("m_WeightInKgs", m_WeightInKgs);
			info.AddValue("m_HeightInCm", m_HeightInCm);
			info.AddValue("m_PhysicalActivity", m_PhysicalActivity, m_PhysicalActivity.GetType());
			info.AddValue("m_DiabetesStatus", m_DiabetesStatus, typeof(RiskFactorStatus));
			info.AddValue("m_EstrogenStatus", m_EstrogenStatus, this.EstrogenStatus.GetType());
			info.AddValue("m_Hypertension", m_Hypertension, m_Hypertension.GetType());
			info.AddValue("m_HighCholesterol", m_HighCholesterol, m_HighCholesterol.GetType());
			info.AddValue("m_Obesity", m_Obesity, m_Obesity.GetType());
			info.AddValue("m_EcgStatus", m_EcgStatus, m_EcgStatus.GetType());
			info.AddValue("MedsList", MedsList, MedsList.GetType());
			info.AddValue("MetsByQuestionnaire", MetsByQuestionnaire);
			info.AddValue("Smoker", Smoker);
			info.AddValue("SmokerYears", SmokerYears);
			info.AddValue("CigsPerDay", CigsPerDay);
			info.AddValue("QuitSmoking", QuitSmoking);
			info.AddValue("YearsSinceQuit", YearsSinceQuit);
			info.AddValue("AnginaHistoryStatus", AnginaHistoryStatus, typeof(AnginaHistory));
		}
								

	}

	/// <summary>
	/// A user's name and permissions. A new object allows editing, printing, emailing and saving
	/// but not signing, and deserialization overwrites every one of these flags.
	/// </summary>
	[Serializable()]
	public class UserInfo : System.Runtime.Serialization.ISerializable
	{
		public string UserName="";
		public string UserIDNumber="";
		public string UserLoginName="";

		public bool CanEdit=true;
		public bool CanPrint=true;
		public bool CanEmail=true;
		public bool CanSave=true;
		public bool CanSign=false;

		// Members:
		private int m_Version=1;

		public UserInfo()
		{
		}


		UserInfo(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{
			// The keys must match those written in GetObjectData, because a missing key throws
			// when read.
			m_Version = info.GetInt32("m_Version");
			UserName = info.GetString("UserName");
			UserIDNumber = info.GetString("UserIDNumber");
			UserLoginName= info.GetString("UserLoginName");
			CanEdit = info.GetBoolean("CanEdit");
			CanPrint = info.GetBoolean("CanPrint");
			CanEmail = info.GetBoolean("CanEmail");
			CanSave = info.GetBoolean("CanSave");
			CanSign = info.GetBoolean("CanSign");
		}


		//Serialization function.
		public void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
		{
			info.AddValue("m_Version", m_Version);
			info.AddValue("UserName", UserName);
			info.AddValue("UserIDNumber", UserIDNumber);
			info.AddValue("UserLoginName", UserLoginName);
			info.AddValue("CanEdit", CanEdit);
			info.AddValue("CanPrint", CanPrint);
			info.AddValue("CanEmail", CanEmail);
			info.AddValue("CanSave", CanSave);
			info.AddValue("CanSign", CanSign);
		}

	}

}
