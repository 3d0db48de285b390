using System;
using System.Data;
using System.Data.Common;

using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// Provides access to the user preferences.
	/// </summary>
	internal sealed partial class UserPreferences
	{
		// Enumeration LabMatchOption is used to determine how tank works in LabMatch
		public enum LabMatchOption
		{
			None = 0,
			Order,
			Person
		}
		/// <summary>
		/// None means not yet loaded; the first read of LabMatchMode replaces it with Order or
		/// Person.
		/// </summary>
		private static LabMatchOption m_labMatchMode = LabMatchOption.None;

		// this holds the patient search mode. y - by acct#, any key - by name
		private static char m_patientSrchMode = ' ';

		// holds whether patient search by date will include all day appt or 
		// just the scheduler range
		private static bool m_fullDayAppt = false;

		// Holds the parameters for viewing either short or long description
		// on scans / labs
		private static bool m_labLongDesc = false;

		private static string m_workFlowID = "";

		// this holds the data Table for all user preferences
		private static DataTable m_prefTable = null;

		// constructors
		private UserPreferences(){}
		private static UserPreferences m_userPreference = null;
		
		#region Initialize
		/// <summary>
		/// Static method: This method initializes all the members of this class.
		/// </summary>
		private static void Initialize()
		{
			// Loads once per process and only after Globals has an instance; later calls return at
			// once and never refresh the cached values.
			if(m_userPreference == null && GalraNo.Interfaces.LabResultsEntry.Globals.Instance != null)
			{
				m_userPreference = new UserPreferences();

				DBDriver conn = GalraNo.Interfaces.LabResultsEntry.Globals.Instance.DBConnection;

				DBCommand cmd = null; 
            
				cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "");

				// Get user preference from system Database, if present.
				cmd.CommandText = string.Format("SELECT item_value FROM user_pref " +
					"WHERE user_id = '{0}' " + 
					"AND item_name = 'PatSel - Full day appts'", 
					Globals.Instance.LogonUser.UserID);

				object colObj = cmd.ExecuteScalar();
				if(colObj != null)
				{
					// Only the text "true", in any case, turns this on; a missing row or any other
					// value leaves it false.
					string str = Convert.ToString(colObj).ToLower();
					if(str == "true")
						m_fullDayAppt = true;
				}

				cmd.CommandText = string.Format("SELECT patient_search FROM general_defaults " +
					"WHERE user_id = '{0}'", 
					Globals.Instance.LogonUser.UserID);

				colObj = cmd.ExecuteScalar();
				if(colObj != null)
				{
					string cols = Convert.ToString(colObj);
					// Only the first character of patient_search is kept; an empty value leaves
					// the default blank.
					if(cols.Length > 0)
						m_patientSrchMode = cols[0];
				}

				cmd.CommandText = "SELECT categ_id FROM todo_categ_list WHERE categ_name = 'Lab'";
				colObj = cmd.ExecuteScalar();
				if( colObj != null && Convert.IsDBNull(colObj) == false)
				{
					m_workFlowID = Convert.ToString(colObj);
				}

				// Get Long desc user preference from system Database, if present.
				cmd.CommandText = string.Format("SELECT item_value FROM user_pref " + 
					"WHERE enterprise_id='{0}' AND practice_id='{1}' AND user_id='{2}' " +
					"AND item_name = 'LABS_VIEW_LONG_DESC'", 
					Globals.Instance.LogonUser.EnterpriseID, 
					Globals.Instance.LogonUser.PracticeID, 
					Globals.Instance.LogonUser.UserID );

				colObj = cmd.ExecuteScalar();
				// Only the exact string "1" enables long descriptions.
				if( colObj != null && Convert.IsDBNull(colObj) == false && Convert.ToString(colObj) == "1")
				{
					m_labLongDesc = true;
				}

				// Rows for the user come before the system-wide rows with user_id -1, so
				// FindPreference, which takes the first match, prefers the user's own value.
				cmd.CommandText = string.Format("SELECT p.preference_id, p.preference_name, p.group_id, " +
					"pl.user_id, pl.preference_id, pl.preference_value, pg.group_id " +
					"FROM preferences p, preference_groups pg, preference_list pl " + 
					"WHERE (p.preference_type = 1 OR p.preference_type = 3) " +
					"AND pg.group_id = p.group_id AND p.preference_id = pl.preference_id " + 
					"AND (pl.user_id = {0} OR pl.user_id = -1) " +
					"ORDER BY user_id DESC", Globals.Instance.LogonUser.UserID);

				m_prefTable = new DataTable();
				using (DbDataAdapter da = (DbDataAdapter)conn.CreateDataAdapter())
				{
					((IDbDataAdapter)da).SelectCommand = (IDbCommand)cmd.Command;
					da.Fill(m_prefTable);
				}
			} // if(m_userPreference == null
		} // Initialize

		/// <summary>
		/// Static method: This method looks for the preferences
		/// </summary>
		private static DataRow FindPreference(string strCondition )
		{
			Initialize();
			if( m_prefTable != null )
			{
				// The condition is a DataTable filter expression, so quotes in values must be
				// doubled by the caller.
				DataRow[] foundRows = m_prefTable.Select(strCondition);
				if(foundRows.Length > 0)
					return foundRows[0];
			}
			return null;
		}

		#endregion Initialize
		#region Properties
		public static bool FullDayAppt
		{
			get
			{
				Initialize();
				return UserPreferences.m_fullDayAppt;
			}
		}

		public static char PatientSearchMode
		{
			get
			{
				Initialize();
				return UserPreferences.m_patientSrchMode;
			}
		}
		
		/// <summary>
		/// Static property: This property gets or sets the lab match option (on Order or Person).
		/// </summary>
		public static LabMatchOption LabMatchMode
		{
			get
			{
				// Read once and cached; a stored value other than "1", or no value, means Order.
				if( m_labMatchMode == LabMatchOption.None)
				{
					object prefValue = UserPreferences.Preference(1203);
					if( prefValue != null && Convert.IsDBNull(prefValue) == false && Convert.ToString(prefValue) == "1")
						m_labMatchMode = LabMatchOption.Person;
					else
						m_labMatchMode = LabMatchOption.Order;
				}
				return m_labMatchMode;
			}
			set
			{
				// Setting None is ignored and writes nothing.
				if(value != LabMatchOption.None)
				{
					string prefValue = (value == LabMatchOption.Person)?"1":"0";

					DBDriver conn = GalraNo.Interfaces.LabResultsEntry.Globals.Instance.DBConnection;

					DBCommand cmd = null; 
            
					cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "");

					// Store the user preference in the system Database.
					cmd.CommandText = string.Format("UPDATE preference_list " +
						"SET preference_value = '{0}' " + 
						"WHERE preference_id = 1203 " + 
						"AND user_id = {1}", 
						prefValue, 
						Globals.Instance.LogonUser.UserID);

					int nRowsUpdated = cmd.ExecuteNonQuery();
					// No row matched, so a user-specific row is inserted instead.
					if(nRowsUpdated <= 0)
					{
						cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "");
						cmd.CommandText = string.Format("INSERT INTO preference_list (user_id, preference_id, preference_value) " +
							"VALUES ({0}, 1203, '{1}')", 
							Globals.Instance.LogonUser.UserID, 
							prefValue);
						cmd.ExecuteNonQuery();
					}
					// Only the cached field is updated; the preference table loaded at startup
					// still holds the old value.
					m_labMatchMode = value;
				} // if(value != LabMatchOption.None)
			} //set
		} // LabMatchMode
		
		/// <summary>
		/// Static property: This property gets default work flow ID
		/// </summary>
		public static string WorkFlowID
		{
			get
			{
				Initialize();
				return UserPreferences.m_workFlowID;
			}
		}

		/// <summary>
		/// Static property: This property gets whether long descriptions are viewed
		/// </summary>
		public static bool ViewLongDesc
		{
			get
			{
				Initialize();
				return UserPreferences.m_labLongDesc;
			}
		}

		/// <summary>
		/// Static method: This method provides access to the 
		/// system-wide/user preferences given its name.
		/// </summary>
		/// <param name="prefName">Name of the preference</param>
		/// <returns>The preference value.</returns>
		public static string Preference(string prefName)
		{
		    // Quotes in the name are doubled so the filter expression stays valid.
		    DataRow row = FindPreference(string.Format("preference_name = '{0}'", Globals.EscapeQuotes(prefName)));
			if(row != null)
			{
				object value = row["preference_value"];
				if(value != null && Convert.IsDBNull(value) == false)
					return Convert.ToString(value);
			}
			return null;
		} // Preference

		/// <summary>
		/// Static method: This method provides access to the 
		/// system-wide/user preferences given its ID.
		/// </summary>
		/// <param name="prefID">ID of the preference</param>
		/// <returns>The preference value.</returns>
		public static string Preference(int prefID)
		{
			DataRow row = FindPreference(string.Format("preference_id = {0}", prefID));
			if(row != null)
			{
				object value = row["preference_value"];
				if(value != null && Convert.IsDBNull(value) == false)
					return Convert.ToString(value);
			}
			return null;
		} // Preference
		#endregion Properties
	} // class
} // namespace
