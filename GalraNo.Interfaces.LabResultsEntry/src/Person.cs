/*
 * Represents a person identified by an id string, with demographic fields and an optional home
 * Address, and loads those fields from the person table. Fields are read through a string indexer
 * keyed by upper-case names, where PERSON_ID is read-only and is only set by the constructors or
 * Select. Select looks the person up by id when the id is 36 characters long, otherwise by person
 * number, which must then have been set through the indexer.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public class Person
	{
		/// <summary>
		/// Null until Select finds a row or HomeAddress is set.
		/// </summary>
		private Address		m_Address;
		private string		m_PersonID		= "";
		private string		m_SSN			= "";
		private string		m_DOB			= "";
		private string		m_Sex			= "";
		private string		m_HomePhone		= "";
		private string		m_PersonNbr		= "";
		private string		m_LastName		= "";
		private string		m_FirstName		= "";
		private string		m_MiddleName	= "";
		private string		m_SiteID		= "";

		public Person(string PersonID)
		{
			m_PersonID = PersonID;
		}


		/// <summary>
		/// Guid.ToString() gives the 36-character hyphenated form, so Select will query by id.
		/// </summary>
		public Person(Guid PersonID)
		{
			m_PersonID = PersonID.ToString();
		}

		public Address HomeAddress
		{
			get{return m_Address;}
			set{m_Address = value;}
		}

		public string PersonID
		{
			get{return m_PersonID;}
		}

		/// <summary>
		/// Unknown keys throw on read and are ignored on write; setting PERSON_ID has no effect.
		/// </summary>
		public string this[ string prop]
		{
			get
			{
				switch (prop)
				{
					case "PERSON_ID" :
						return m_PersonID; 
					case "SSN" :
						return m_SSN;
					case "DOB" :
						return m_DOB;
					case "SEX" :
						return m_Sex;
					case "HOME_PHONE" :
						return m_HomePhone;
					case "PERSON_NBR" :
						return m_PersonNbr;
					case "LAST_NAME" :
						return m_LastName;
					case "FIRST_NAME" :
						return m_FirstName;
					case "MIDDLE_NAME" :
						return m_MiddleName;
					case "SITE_ID" :
						return m_SiteID;
				}

				throw new Exception(String.Format("{0} is unknown property.", prop));
			}
			set
			{
				switch (prop)
				{
					case "SSN" :
						m_SSN = Convert.ToString(value);
						break;
					case "DOB" :
						m_DOB = Convert.ToString(value);
						break;
					case "SEX" :
						m_Sex = Convert.ToString(value);
						break;
					case "HOME_PHONE" :
						m_HomePhone = Convert.ToString(value);
						break;
					case "PERSON_NBR" :
						m_PersonNbr = Convert.ToString(value);
						break;
					case "LAST_NAME" :
						m_LastName = Convert.ToString(value);
						break;
					case "FIRST_NAME" :
						m_FirstName = Convert.ToString(value);
						break;
					case "MIDDLE_NAME" :
						m_MiddleName = Convert.ToString(value);
						break;
					case "SITE_ID" :
						m_SiteID = Convert.ToString(value);
						break;
					default:
						break;
				}
			}
		}

		public void Select()
		{
			// Only the length is checked: any 36-character string counts as an id, while any other
			// length falls back to the person number.
			bool UsePersonID = (m_PersonID.Length == 36) ? true : false;
			if(!UsePersonID && m_PersonNbr.Length == 0)
				throw new System.Exception("Either Person ID or Person number must be provided.");
			
			string strSQL = "";
			List<GalraNo.Data.SmartParam> sqlParams = new List<GalraNo.Data.SmartParam>();

			if(UsePersonID)
			{
				strSQL = "SELECT person_id, person_nbr, ssn, first_name, last_name, middle_name, home_phone, date_of_birth, sex, address_line_1, address_line_2, city, state, zip, country, site_id FROM person WHERE person_id = @personId";
				sqlParams.Add(new GalraNo.Data.SmartParam("@personId", m_PersonID));
			}
			else
			{
				strSQL = "SELECT person_id, person_nbr, ssn, first_name, last_name, middle_name, home_phone, date_of_birth, sex, address_line_1, address_line_2, city, state, zip, country, site_id FROM person WHERE person_nbr = @personNum";
				sqlParams.Add(new GalraNo.Data.SmartParam("@personNum", m_PersonNbr));
			}

			GalraNo.Data.DBDriver db = Globals.Instance.DBConnection;
			using (GalraNo.Data.DatabaseClient client = db.DatabaseClient)
			{
				GalraNo.Data.SmartDataReader dbRdr = new GalraNo.Data.SmartDataReader(strSQL, client, sqlParams.ToArray());

				// When no row matches, nothing changes and no error is raised; when several rows
				// match, only the first is read.
				if(dbRdr.Read() == true)
				{
					// Overwrites the id with the stored value, so a lookup by number also fills
					// PersonID. Person number, first and last name and site_id are read without a
					// null check.
					m_PersonID		= dbRdr[0].GetGuid();
					m_PersonNbr		= dbRdr[1].GetString();
					m_SSN			= dbRdr[2].IsNull ? "" : dbRdr[2].GetString();
					m_FirstName		= dbRdr[3].GetString();
					m_LastName		= dbRdr[4].GetString();
					m_MiddleName	= dbRdr[5].IsNull ? "" : dbRdr[5].GetString();
					m_HomePhone		= dbRdr[6].IsNull ? "" : dbRdr[6].GetString();
					m_DOB			= dbRdr[7].IsNull ? "" : dbRdr[7].GetString();
					m_Sex			= dbRdr[8].IsNull ? "" : dbRdr[8].GetString();
					m_SiteID		= dbRdr[15].GetString();

					// A new Address replaces any earlier one; null address columns become empty
					// strings.
					m_Address					= new Address();
					m_Address["STREET1"]		= dbRdr[9].IsNull ? "" : dbRdr[9].GetString();
					m_Address["STREET2"]		= dbRdr[10].IsNull ? "" : dbRdr[10].GetString();
					m_Address["CITY"]			= dbRdr[11].IsNull ? "" : dbRdr[11].GetString();
					m_Address["STATE"]			= dbRdr[12].IsNull ? "" : dbRdr[12].GetString();
					m_Address["ZIP"]			= dbRdr[13].IsNull ? "" : dbRdr[13].GetString();
					m_Address["COUNTRY"]		= dbRdr[14].IsNull ? "" : dbRdr[14].GetString();
				}
			}
		}
	}
}
