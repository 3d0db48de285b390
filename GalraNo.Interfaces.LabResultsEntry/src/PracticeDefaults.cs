using System;
using System.Data;

using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// static class: This class reads all the practice defaults from 
	/// the Practice_Defaults and performs operations on it.
	/// </summary>
	internal sealed class PracticeDefaults
	{
		// this holds the data Table for all practice defaults
		private static DataTable m_prefTable;

		// constructors
		private PracticeDefaults(){}
		/// <summary>
		/// Serves only as a loaded marker; the table is read once per process for the logged-on
		/// user's practice.
		/// </summary>
		private static PracticeDefaults m_practicePref;

		private static void Initialize()
		{
			if(m_practicePref == null)
			{
				m_practicePref = new PracticeDefaults();
				m_prefTable = new DataTable();
				using(DatabaseClient dbClient = Globals.Instance.DBConnection.DatabaseClient)
				{
					string cmdString = "Select * From Practice_Defaults Where practice_id = @practiceId";
					SmartParam param = new SmartParam("@practiceId", Globals.Instance.LogonUser.PracticeID);
					m_prefTable = new SmartDataTable(cmdString, dbClient, param).DataTable;
				}
			}
		}

		public static string Preference(string colName)
		{
			Initialize();
			// Only the first row is read; with no rows every preference is null.
			if(m_prefTable.Rows.Count == 0)
				return null;
			// A column name not in the table throws rather than returning null.
			object colObj = m_prefTable.Rows[0][colName];
			if(colObj != null && Convert.IsDBNull(colObj) == false)
				return Convert.ToString(colObj);
			return null;
		} // Preference
	} // class
} // namespace
