using System;
using System.Collections;
using System.Data;
using System.Globalization;
using System.Text;
using System.Windows.Forms ;
using System.Data.SqlTypes;

using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public class DBUtilities
	{
		/// <summary>
		/// Chooses the SQL dialect in GetServerTime, where only SqlServer gets its own query and
		/// every other value, Unknown included, takes the Oracle query.
		/// </summary>
		public enum DatabaseType
		{
            Unknown,
			SqlServer,
			Oracle
		}

		public static readonly int ERROR				= -1;
		public static readonly int TODO_ITEM_REQUIRED		= 1;
		public static readonly int TODO_ITEM_NOT_REQUIRED	= 0;

		/// <summary>
		/// Private constructor so that this class cannot be instantiated.
		/// </summary>
		private DBUtilities()
		{}

		/// <summary>
		/// Returns the date and time of the server in DateTime format.
		/// </summary>
		/// <returns></returns>
		public static DateTime GetServerTime()
		{
			DBCommand cmd = null;
			DBDriver conn = Globals.Instance.DBConnection;

			// Any DBType other than SqlServer falls through to the Oracle form that selects from
			// dual.
			if (Globals.Instance.DBType == DatabaseType.SqlServer)
			{
				cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "SELECT getdate()");
			}
			else
			{
				cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "SELECT systimestamp from dual");
			}

			// The connection is assigned explicitly before the command runs, and the scalar result
			// is unboxed straight to DateTime.
			cmd.Connection = conn.GetConnection();
			return (DateTime) cmd.ExecuteScalar();
		}

		/// <summary>
		/// Retrieves ids for all locations withno deleted indicator having value other than 'Y'
		/// </summary>
		/// <returns>List of location ids</returns>
		public static Hashtable GetLocations() 
		{
			// Keys are location names and values are location ids, so the table is looked up by
			// display name.
			Hashtable locations = new Hashtable();

			DBDriver conn = Globals.Instance.DBConnection;
			string sql = "SELECT location_id, location_name FROM location_mstr WHERE delete_ind <> 'Y'";
			DBCommand cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql);
			IDataReader reader = cmd.ExecuteReader();
			try 
			{
				while (reader.Read()) 
				{
					// Rows with a null name are skipped. When two locations share a name, the
					// later row overwrites the earlier id.
					if (reader.IsDBNull(1) == false) 
					{
						locations[reader[1]] = reader[0];						
					}
				}
			} 
			finally 
			{
				if (reader != null) 
				{
					reader.Close();
					reader = null;
				}
			}

			return locations;
		}

		public static Hashtable GetProviders()
		{
			Hashtable providers = new Hashtable();

			DBDriver conn = Globals.Instance.DBConnection;
            // Ordering by name matters because duplicate display keys overwrite each other, so the
            // id of the last row in this order is the one kept.
            string sql = "SELECT provider_id, last_name, first_name, middle_name from provider_mstr where delete_ind != 'Y' order by last_name, first_name, middle_name";
			DBCommand cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql);
			IDataReader reader = cmd.ExecuteReader();

			try
			{
				while(reader.Read())
				{
					string sLastName = reader.IsDBNull(1) ? "" : reader.GetString(1).Trim();
					string sFirstName = reader.IsDBNull(2) ? "" : reader.GetString(2).Trim();
					string sMidInit = reader.IsDBNull(3) ? "" : reader.GetString(3).Trim();
					// Providers missing a last or first name are left out. The key keeps a
					// trailing space when the middle name is empty, e.g. "Doe, Jane ".
					if(sLastName.Length > 0 && sFirstName.Length > 0)
					{
						string sKey = String.Format("{0}, {1} {2}", sLastName, sFirstName, sMidInit);
						providers[sKey] = reader[0];
					}
				}
			}
			finally
			{
				reader.Close();
			}

			return providers;
        }
        /// <summary>
        /// Returns "1" when any non-null abnormal flag on the order's result rows matches one of
        /// the listed codes, and "2" otherwise, including when there are no rows.
        /// </summary>
        public static string GetTodoPriority(string PersonID, string ObrNum)
        {
            string sql = "SELECT abnorm_flags FROM lab_results_obx WHERE person_id = @personId AND unique_obr_num = @obrNum AND (delete_ind <> 'Y' OR delete_ind is null)";

            int iLabPriority = 2;
            string strLabPriority;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable table = new SmartDataTable(sql, client, new SmartParam("@personId", PersonID), new SmartParam("@obrNum", ObrNum));
                // The loop stops at the first matching flag because the loop condition requires
                // iLabPriority to still be 2. Once a match sets it to 1, it cannot fall back to 2.
                for (int row = 0; row < table.Count && iLabPriority == 2; ++row)
                {
                    SmartRow theRow = table[row];
                    SmartValue labValue = theRow[0];
                    if (labValue.IsNull)
                    {
                        continue;
                    }
                    strLabPriority = labValue.GetString();

                    if (strLabPriority == "H" || strLabPriority == "HH" || strLabPriority == ">" ||
                        strLabPriority == "L" || strLabPriority == "LL" || strLabPriority == "<" ||
                        strLabPriority == "A" || strLabPriority == "AA" ||
                        strLabPriority == "U" || strLabPriority == "D" || strLabPriority == "B" || strLabPriority == "W" || strLabPriority == "R" || strLabPriority == "I")
                        iLabPriority = 1;
                    else
                        iLabPriority = 2;
                }
            }

            return iLabPriority.ToString();
        }

        /// <summary>
        /// A null value is sent as an empty string. No size is given, unlike the sized parameters
        /// in GetTestUserProvider.
        /// </summary>
        private static void AddCharParam(DBCommand cmd, string name, string value)
        {
            IDbDataParameter parm = cmd.CreateParameter(name, DBCommand.DbDataTypes.Char);
            parm.Value = (value == null) ? "" : value;
            cmd.Parameters.Add(parm);
        }

        #region User and Workflow info

        /// <summary>
		/// Returns the id of the first todo category whose name starts with Lab
		/// </summary>
		/// <returns></returns>
		public static string GetLabWorkflowTabGuid()
		{
			DBDriver conn = Globals.Instance.DBConnection;
			// There is no ORDER BY, so when several categories start with "Lab", ExecuteScalar
			// returns the id from whichever row the database yields first.
			DBCommand cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "SELECT categ_id FROM todo_categ_list WHERE categ_name LIKE 'Lab%'");
			object dbObject = cmd.ExecuteScalar();

			// ExecuteScalar gives null for no rows and DBNull for a null column. Both cases
			// produce an empty string, not a guid.
			if (dbObject == null || Convert.IsDBNull(dbObject))
			{
                return "";
			}

			return new SmartValue(dbObject).GetGuid();
        }

        #region TEST ProviderUser
        public static ArrayList GetProviderUser(string ProviderID)
        {
            ArrayList userIDs = new ArrayList();
            // The server time is sent as a string in Globals.DB_DATE_FORMAT and compared against
            // the mapping's effective and end dates.
            string serverTime = GetServerTime().ToString(Globals.DB_DATE_FORMAT);

            // A mapping matches when both dates are null or the current server time lies between
            // them. It must also belong to the logged-on user's enterprise and practice.
            string sql = "SELECT DISTINCT user_ID FROM user_provider_xref WHERE provider_id = @providerId AND enterprise_id = @enterpriseId AND practice_id = @practiceId AND ((effective_date IS NULL AND end_date IS NULL) OR (@theDate BETWEEN effective_date AND end_date))";
            SmartParam parm1 = new SmartParam("@providerId", ProviderID);
            SmartParam parm2 = new SmartParam("@enterpriseId", Globals.Instance.LogonUser.EnterpriseID);
            SmartParam parm3 = new SmartParam("@practiceId", Globals.Instance.LogonUser.PracticeID);
            SmartParam parm4 = new SmartParam("@theDate", serverTime);

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable table = new SmartDataTable(sql, client, parm1, parm2, parm3, parm4);

                for (int row = 0; row < table.Count; ++row)
                {
                    SmartRow theRow = table[row];

                    userIDs.Add(theRow[0].GetInt32());
                }
            }

            return userIDs;
        }
        #endregion TEST ProviderUser

        #region find users in notification list
        public static ArrayList GetNotificationUsers(string LabID, string ProviderID, string LocationID)
        {
            DateTime serverTime = GetServerTime();
            string serverTimeStr = serverTime.ToString(Globals.DB_DATE_FORMAT);
            string providerIdClause = "(provider_id = {1} OR provider_id IS NULL)";
            // The doubled braces leave a literal placeholder for the location parameter. Its index
            // is 1 when there is no provider parameter and 2 otherwise, matching its position in
            // paramNames.
            string locationIdClause = String.Format("(location_id = {{{0}}} OR location_id IS NULL)", (ProviderID.Length == 0) ? 1 : 2);

            // After the String.Format below, {{0}} becomes the {0} placeholder for the lab id, and
            // {0}..{2} take the server time. Example with ProviderID "" and LocationID "7": the
            // provider clause is "(provider_id IS NULL)" and the location clause is "(location_id
            // = {1} OR ...)", bound to location1.
            string sql =
                "SELECT DISTINCT user_ID " +
                "FROM res_notify_xref " +
                "WHERE res_notify_id IN " +
                "(SELECT res_notify_id " +
                "FROM res_notify " +
                "WHERE (ext_system_id = {{0}} OR ext_system_id = 0) " +
                "AND delete_ind <> 'Y' " +
                      "AND ((start_date IS NULL AND end_date IS NULL) " +
                      "OR ('{0}' BETWEEN start_date AND end_date) " +
                      "OR (start_date IS NULL AND end_date >= '{1}') " +
                      "OR (start_date <= '{2}' AND end_date IS NULL)) " +                      
                "AND {3} " +
                "AND {4})";

            // An empty provider or location id restricts results to notification rules with a null
            // value in that column. A non-empty one matches rules for that id or with a null
            // value.
            sql = String.Format(sql, serverTimeStr, serverTimeStr, serverTimeStr, (ProviderID.Length == 0) ? "(provider_id IS NULL)" : providerIdClause, (LocationID.Length == 0) ? "(location_id IS NULL)" : locationIdClause);

            // paramNames and paramValues are filled in parallel, so index i in both refers to the
            // same placeholder {i} in the SQL.
            ArrayList paramNames = new ArrayList();
            ArrayList paramValues = new ArrayList();
            paramNames.Add("lab1");
            paramValues.Add(LabID);
            if (ProviderID.Length > 0)
            {
                paramNames.Add("provider1");
                paramValues.Add(ProviderID);
            }
            if (LocationID.Length > 0)
            {
                paramNames.Add("location1");
                paramValues.Add(LocationID);
            }

            DBDriver conn = Globals.Instance.DBConnection;
            DBCommand cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, (string[])paramNames.ToArray(typeof(string)));
            for (int i = 0; i < paramNames.Count; i++)
            {
                AddCharParam(cmd, (string)paramNames[i], (string)paramValues[i]);
            }

            IDataReader reader = cmd.ExecuteReader();
            ArrayList userIDs = new ArrayList();

            try
            {
                while (reader.Read())
                {
                    // Null user ids are skipped, and each value is converted to int through
                    // SmartValue.
                    if (!reader.IsDBNull(0))
                    {
                        userIDs.Add(new SmartValue(reader.GetValue(0)).GetInt32());
                    }
                }
            }
            finally
            {
                reader.Close();
            }

            return userIDs;
        }
        #endregion notification list

        #region test user provider

        public static ArrayList GetTestUserProvider(string TestDesc, string TestCode, string CodeSystem, Order order)
        {
            string sql;
            DBCommand cmd = null;
            DBDriver conn = Globals.Instance.DBConnection;
            IDbDataParameter parm;

            // With no code and no code system, only the description is matched. Otherwise a row
            // matches on key plus system, or on the description alone.
            if(TestCode.Length == 0 && CodeSystem.Length == 0)
            {
                sql =
                    "SELECT DISTINCT todo_provider, todo_created_by, todo_user " +
                    "FROM lab_test " +
                    "WHERE labtest_desc = {0}";

                cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, "desc1");
                parm = cmd.CreateParameter("desc1", DBCommand.DbDataTypes.Char, 100);
                parm.Value = TestDesc;
                cmd.Parameters.Add(parm);
            }
            else
            {
                sql = 
                    "SELECT DISTINCT todo_provider, todo_created_by, todo_user " +
                    "FROM lab_test " +
                    "WHERE (labtest_key = {0} AND code_system = {1}) OR (labtest_desc = {2})";

                cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, "key", "system", "desc1");
                parm = cmd.CreateParameter("key", DBCommand.DbDataTypes.Char, 10);
                parm.Value = TestCode;
                cmd.Parameters.Add(parm);
                parm = cmd.CreateParameter("system", DBCommand.DbDataTypes.Char, 10);
                parm.Value = CodeSystem;
                cmd.Parameters.Add(parm);
                parm = cmd.CreateParameter("desc1", DBCommand.DbDataTypes.Char, 100);
                parm.Value = TestDesc;
                cmd.Parameters.Add(parm);
            }
            IDataReader reader = cmd.ExecuteReader();
            
            // The defaults apply when no lab_test row matches: userID -1 and both flags "N".
            int userID = -1;
            string providerFlag = "N";
            string sendToCreator = "N";

            try
            {
                // Only the first returned row is read, even though the query can return several
                // distinct combinations.
                if (reader.Read())
                {
                    if (!reader.IsDBNull(0))
                    {
                        providerFlag = reader.GetString(0);
                    }
                    if (!reader.IsDBNull(1))
                    {
                        sendToCreator = reader.GetString(1);
                    }
                    if (!reader.IsDBNull(2))
                    {
                        userID = new SmartValue(reader.GetValue(2)).GetInt32();
                    }
                }
            }
            finally
            {
                reader.Close();
            }

            ArrayList userIDs = new ArrayList();

            // The configured user is added only if it is non-negative and User.Exist confirms it.
            if (userID >= 0)
            {
                User test = new User(userID);
                if (test.Exist())
                {
                    userIDs.Add(userID);
                }
            }

            // Further recipients are looked up when either flag is "Y" (case-insensitive) or no
            // configured user was found. Example: providerFlag "Y" adds every user mapped to the
            // order's provider through GetProviderUser.
            if (providerFlag.ToUpper() == "Y" || sendToCreator.ToUpper() == "Y"
                || userIDs.Count == 0)
            {
                string order_provider_id = order.OrderProvider["PROVIDER_ID"];
                if (providerFlag.ToUpper() == "Y" && order_provider_id.Length > 0)
                {
                    userIDs.AddRange(GetProviderUser(order_provider_id));
                }

                string created_by = order["CREATED_BY"];
                // The order's creator is added when sendToCreator is "Y" or when the list is still
                // empty, so the creator is the fallback recipient. The list may contain the same
                // id more than once.
                if (sendToCreator.ToUpper() == "Y" || userIDs.Count == 0)
                {
                    if (created_by.Length > 0)
                    {
                        userIDs.Add(Convert.ToInt32(created_by));
                    }
                }
            }

            return userIDs;
        }
        #endregion test user provider

        /// <summary>
        /// Decides whether a new lab-results to-do is needed for this user and patient today. If an
        /// open one exists, it is reused, and its priority and description are merged in place.
        /// </summary>
        public static int TodoItemNeeded(string Desc, string PersonID, string TodoPriority, string UserID)
        {
            DBDriver conn = Globals.Instance.DBConnection;

            DateTime serverTime = GetServerTime(); //use Server time to determine
            //"today" and "tomorrow" time frame
            CultureInfo ci = new CultureInfo("en-US", false);

            // The "today" window runs from 00:00:00 to 23:59:59 of the server's date, so a to-do
            // created yesterday does not count.
            DateTime tStart = new DateTime(serverTime.Year, serverTime.Month, serverTime.Day, 0, 0, 0, 0, ci.Calendar);
            DateTime tEnd = new DateTime(serverTime.Year, serverTime.Month, serverTime.Day, 23, 59, 59, 0, ci.Calendar);

            string sql =
                "SELECT ul.task_id, ul.task_priority, ul.task_desc " +
                "FROM todo_assign ts, user_todo_list ul " +
                "WHERE ts.task_id = ul.task_id " +
                "AND ts.assigned_to = {0} " +
                "AND ul.pat_acct_id = {1} " +
                "AND ul.task_subj = 'Lab Results' " +
                "AND ul.task_completed = '0' " +
                "AND (ul.task_deleted <> 'Y' OR ul.task_deleted IS NULL) " +
                "AND ul.create_timestamp BETWEEN {2} AND {3} " +
                "UNION " +
                "SELECT task_id, task_priority, task_desc " +
                "FROM user_todo_list " +
                "WHERE user_id = {4} " +
                "AND pat_acct_id = {5} " +
                "AND task_subj = 'Lab Results' " +
                "AND task_completed = '0' " +
                "AND (task_deleted <> 'Y' OR task_deleted IS NULL) " +
                "AND create_timestamp BETWEEN {6} AND {7}";

            DBCommand cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, "user1", "person1", "today1", "tomorrow1", "user2", "person2", "today2", "tomorrow2");

            AddCharParam(cmd, "user1", UserID);
            AddCharParam(cmd, "person1", PersonID);

            IDbDataParameter parm = cmd.CreateParameter("today1", DBCommand.DbDataTypes.DateTime);
            parm.Value = tStart;
            cmd.Parameters.Add(parm);

            parm = cmd.CreateParameter("tomorrow1", DBCommand.DbDataTypes.DateTime);
            parm.Value = tEnd;
            cmd.Parameters.Add(parm);

            AddCharParam(cmd, "user2", UserID);
            AddCharParam(cmd, "person2", PersonID);

            parm = cmd.CreateParameter("today2", DBCommand.DbDataTypes.DateTime);
            parm.Value = tStart;
            cmd.Parameters.Add(parm);

            parm = cmd.CreateParameter("tomorrow2", DBCommand.DbDataTypes.DateTime);
            parm.Value = tEnd;
            cmd.Parameters.Add(parm);

            string taskID = "";
            string curTodoPriority = "";
            string curDesc = "";

            IDataReader reader = cmd.ExecuteReader();

            try
            {
                // Only the first open to-do found is considered for merging.
                if (reader.Read())
                {
                    taskID = new SmartValue(reader.GetValue(0)).GetGuid();
                    curTodoPriority = reader.GetString(1);
                    if (!reader.IsDBNull(2))
                    {
                        curDesc = reader.GetString(2);
                    }
                }
            }
            finally
            {
                reader.Close();
            }

            if (taskID.Length == 0)
            {
                return TODO_ITEM_REQUIRED;
            }

            // An empty priority is treated as "2". A lower number wins: new "1" against current
            // "2" updates to 1, while new "2" against current "1" keeps 1.
            if (TodoPriority.Length == 0)
            {
                TodoPriority = "2";
            }

            bool updatePriority = Convert.ToInt32(TodoPriority) < Convert.ToInt32(curTodoPriority);
            if (updatePriority == false)
            {
                TodoPriority = curTodoPriority;
            }

            int index = 0;
            int prev = 0;
            int length = 0;
            int pos = 0;

            string newDesc = curDesc;

            // Desc is split on the three-character separator " \ ", and each segment not already
            // found in curDesc is appended. Example: curDesc "CBC" and Desc "CBC \ BMP" give "CBC
            // \ BMP".
            while (prev < Desc.Length)
            {
                index = Desc.IndexOf(" \\ ", prev);

                if (index < 0)
                {
                    index = Desc.Length;
                }

                length = index - prev;
                string desc = Desc.Substring(prev, length);
                // This is a substring test, so a segment contained anywhere inside the existing
                // description counts as already present and is not appended again.
                pos = curDesc.IndexOf(desc);

                if (pos == -1)
                {
                    newDesc += String.Format(" \\ {0}", desc);
                }

                // Skipping three characters steps over the separator. When no separator is left,
                // index is Desc.Length, so prev passes the end and the loop ends.
                prev = index + 3;
            }

            if (updatePriority || newDesc != curDesc)
            {
                string sql2 = "UPDATE user_todo_list SET task_priority={0}, task_desc={1} WHERE (user_id = {2} OR EXISTS (SELECT 1 FROM todo_assign WHERE todo_assign.task_id = user_todo_list.task_id AND todo_assign.assigned_to = {5})) AND pat_acct_id = {3} AND task_id = {4}";
                cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql2, "priority1", "desc1", "user1", "person1", "task1", "user2");
                AddCharParam(cmd, "priority1", TodoPriority);
                parm = cmd.CreateParameter("desc1", DBCommand.DbDataTypes.Char);
                parm.Value = newDesc;
                cmd.Parameters.Add(parm);
                AddCharParam(cmd, "user1", UserID);
                AddCharParam(cmd, "person1", PersonID);
                AddCharParam(cmd, "task1", taskID);
                AddCharParam(cmd, "user2", UserID);

                // Zero affected rows is reported as ERROR rather than NOT_REQUIRED.
                if (cmd.ExecuteNonQuery() == 0)
                {
                    return ERROR;
                }

            }

            return TODO_ITEM_NOT_REQUIRED;
        }

        public static bool AddTodoItem(string UserID, string TodoPriority,
                               string Subject, string PersonID, string EncID,
            string TaskAssign, string Desc, string LabCategory, ref string TaskID)
        {
            // TaskID is cleared first and set only after both inserts succeed, so a false return
            // leaves it empty.
            TaskID = "";


            DBDriver conn = Globals.Instance.DBConnection;
            // The task id is a new guid, converted to the string form SmartValue produces.
            string taskId = new SmartValue(Guid.NewGuid()).GetGuid();
            string serverTime = GetServerTime().ToString(Globals.DB_DATE_FORMAT);

            // The first Format inlines enterprise, practice, task id, completion "0", due date and
            // timestamps, read flag "N", and creator and modifier ids. The doubled braces survive
            // as {0}..{6} for user1 through assign1, in column order.
            string sql =
                "INSERT INTO user_todo_list (enterprise_id, practice_id, user_id, " +
                "task_id, task_priority, task_completed, task_due_date, task_subj, " +
                "task_desc, pat_acct_id, pat_enc_id, task_assgn, read_flag, " +
                "created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES ('{0}', '{1}', {{0}}, '{2}', {{1}}, '{3}', '{4}', {{2}}, {{3}}, {{4}}, {{5}}, {{6}}, '{5}', " +
                "{6}, '{7}', {8}, '{9}')";

            sql = String.Format(sql, 
                Globals.Instance.LogonUser.EnterpriseID,
                Globals.Instance.LogonUser.PracticeID,
                taskId,
                "0",
                serverTime,
                "N",
                Globals.Instance.LogonUser.UserID,
                serverTime,
                Globals.Instance.LogonUser.UserID,
                serverTime);

            DBCommand cmd = conn.CreateCommand(CommandType.Text, 
                Globals.Instance.Transaction, sql, "user1", "priority1", "subj1", "desc1", "person1", "enc1", "assign1");

            AddCharParam(cmd, "user1", UserID);
            AddCharParam(cmd, "priority1", TodoPriority);
            AddCharParam(cmd, "subj1", Subject);
            IDbDataParameter parm = cmd.CreateParameter("desc1", DBCommand.DbDataTypes.Char);
            parm.Value = Desc;
            cmd.Parameters.Add(parm);
            AddCharParam(cmd, "person1", PersonID);
            AddCharParam(cmd, "enc1", EncID);
            AddCharParam(cmd, "assign1", TaskAssign);

            // Zero inserted rows stops before the category link is written.
            if (cmd.ExecuteNonQuery() == 0) 
            {
                return false;
            }

            // Links the new task to the given category, for example the id from
            // GetLabWorkflowTabGuid.
            cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "INSERT INTO todo_categ_xref(categ_id, task_id) VALUES({0}, {1})", "categ1", "task1");
            AddCharParam(cmd, "categ1", LabCategory);
            AddCharParam(cmd, "task1", taskId);
            if (cmd.ExecuteNonQuery() == 0)
            {
                return false;
            }

            TaskID = taskId;
            return true;
        }

        #region update workflow group
        public static void UpdateWorkflowGroup(ArrayList Users, string TaskID)
        {
            // Both commands are built once, and only the user parameter value changes on each pass
            // of the loop.
            string sql = "SELECT COUNT(*) FROM todo_assign WHERE assigned_to = {0} AND task_id = {1}";

            DBDriver conn = Globals.Instance.DBConnection;
            DBCommand cmd = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql, "user1", "task1");
            IDbDataParameter parm = cmd.CreateParameter("user1", DBCommand.DbDataTypes.Int32);
            cmd.Parameters.Add(parm);
            AddCharParam(cmd, "task1", TaskID);

            string sql2 = "INSERT INTO todo_assign (assigned_to, task_id) VALUES ({0}, {1})";
            DBCommand cmd2 = conn.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql2, "user2", "task2");
            IDbDataParameter parm2 = cmd2.CreateParameter("user2", DBCommand.DbDataTypes.Int32);
            cmd2.Parameters.Add(parm2);
            AddCharParam(cmd2, "task2", TaskID);

            for (int i = 0; i < Users.Count; i++)
            {
                // Each entry is converted to int, so the list may hold ints or numeric strings.
                int userID = Convert.ToInt32(Users[i]);

                parm.Value = userID;
                object dbObject = cmd.ExecuteScalar();

                if (Convert.IsDBNull(dbObject) || Convert.ToInt32(dbObject) == 0)
                {
                    parm2.Value = userID;
                    cmd2.ExecuteNonQuery();
                }
            }
        }
        #endregion update workflow group

        #endregion
    }
}
