/*
 * Represents an application user by numeric id and fills in enterprise, practice and name fields
 * from user_mstr when Exist is called.
 */
namespace GalraNo.Interfaces.LabResultsEntry
{
	public class User
	{
		/// <summary>
		/// -1 marks no id; Exist returns false for any negative id without querying.
		/// </summary>
		private int		m_UserID		= -1;
		private string	m_PracticeID	= "";
		private string	m_EnterpriseID	= "";
		private string	m_LastName		= "";
		private string	m_FirstName		= "";
		private string	m_MiddleName	= "";
		public User()
		{
		}
		public User(int UserID)
		{
			m_UserID = UserID;
		}

		public bool Exist()
		{
			if(m_UserID < 0) return false;
			string strSQL = "SELECT enterprise_id, practice_id, last_name, first_name, mi FROM user_mstr WHERE user_id=@userId";

			using (GalraNo.Data.DatabaseClient client = Globals.Instance.DBConnection.DatabaseClient)
			{
				GalraNo.Data.SmartDataReader reader = new GalraNo.Data.SmartDataReader(strSQL, client, new GalraNo.Data.SmartParam("@userId", m_UserID));
				// Returns true only when a row is found, after copying its columns; null practice
				// or name columns become empty strings, and when no row matches the fields are
				// left unchanged.
				if(reader.Read())
				{
					m_EnterpriseID	= reader[0].GetString();
					m_PracticeID	= reader[1].IsNull ? "" : reader[1].GetString();
					m_LastName		= reader[2].IsNull ? "" : reader[2].GetString();
					m_FirstName		= reader[3].IsNull ? "" : reader[3].GetString();
					m_MiddleName	= reader[4].IsNull ? "" : reader[4].GetString();

					return true;
				}
			}

			return false;
		}
	}
}
