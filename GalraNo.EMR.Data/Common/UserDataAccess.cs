using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>A user's name and prescribing rights.</summary>
    public class UserData
    {
        public int UserId { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleInitial { get; set; }
        public bool CanErx { get; set; }
        public bool CanPrintFax { get; set; }
        /// <summary>The user's own rights (user_mstr.erx_ind, print_fax_ind): to send prescriptions electronically, to print or fax them.</summary>
        public bool HasErxPermissions { get; set; }
        public bool HasPrintFaxPermissions { get; set; }
        /// <summary>The provider the user is linked to in the practice (as its name) and how (the relationship's text).</summary>
        public string AssignedProvider { get; set; }
        public string ProviderRelationship { get; set; }
    }
}

namespace GalraNo.EMR.Data.Common
{

    public interface IUserDataAccess
    {
        string GetUserLoginName(int userId);
        string GetUserFullName(int userId);
        UserData GetUserData(int userId);
        List<SecurityGroupData> GetAllUserGroups(string enterpriseId, string practiceId);
        List<UserData> GetAllUsersPerGroup(int groupId, string providerId, string practiceId);
    }

    /// <summary>User look-ups (user_mstr).</summary>
    public partial class UserDataAccess : IUserDataAccess
    {
        public string GetUserLoginName(int userId)
        {
            UserData user;
            return Load(userId, out user);
        }

        /// <summary>"First M. Last", or an empty string for an unknown user.</summary>
        public string GetUserFullName(int userId)
        {
            UserData user;
            Load(userId, out user);
            if (user == null)
                return string.Empty;
            return (user.FirstName + " " + (string.IsNullOrEmpty(user.MiddleInitial) ? "" : user.MiddleInitial + ". ") + user.LastName).Trim();
        }

        /// <summary>Whether the user may set up the practice's alert types and messages (alert_managers).</summary>
        public bool CanUserManageAlerts(int userId, string practiceId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteSmartValue("SELECT COUNT(*) FROM alert_managers WHERE user_id = @user_id AND practice_id = @practice_id",
                    new SmartParam("@user_id", userId), new SmartParam("@practice_id", practiceId)).GetInt32() > 0;
            }
        }

        public UserData GetUserData(int userId)
        {
            UserData user;
            Load(userId, out user);
            return user;
        }

        private static string Load(int userId, out UserData user)
        {
            user = null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT user_id, login_id, first_name, last_name, mi, erx_ind, print_fax_ind FROM user_mstr WHERE user_id = @user_id",
                client, new SmartParam("@user_id", userId)))
            {
                if (table.Count == 0)
                    return string.Empty;
                SmartRow row = table[0];
                user = new UserData
                {
                    UserId = row["user_id"].GetInt32(),
                    FirstName = row["first_name"].GetString(),
                    LastName = row["last_name"].GetString(),
                    MiddleInitial = row["mi"].GetString(),
                    CanErx = row["erx_ind"].GetString() == "Y",
                    CanPrintFax = row["print_fax_ind"].GetString() == "Y"
                };
                return row["login_id"].GetString();
            }
        }
    }

    /// <summary>Enterprise names (enterprise).</summary>
    public class EnterpriseDataAccess
    {
        public string GetEnterpriseName(string enterpriseId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT enterprise_name FROM enterprise WHERE enterprise_id = @enterprise_id",
                    new SmartParam("@enterprise_id", enterpriseId));
                return v.IsNull ? string.Empty : v.ToString();
            }
        }
    }

    /// <summary>Practice-level preferences (practice_preferences: practice_id, item_name, item_value).</summary>
    public class PracticePreferencesDataAccess
    {
        /// <summary>The practice's value of that preference as T, or default(T) when it has none.</summary>
        public T GetPracticePreference<T>(string itemName, string practiceId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT item_value FROM practice_preferences WHERE practice_id = @practice_id AND item_name = @item_name",
                    new SmartParam("@practice_id", practiceId), new SmartParam("@item_name", itemName));
                if (v.IsNull)
                    return default(T);
                string s = v.ToString().Trim();
                if (typeof(T) == typeof(bool))
                    return (T)(object)(s == "Y" || s == "1" || string.Equals(s, "true", StringComparison.OrdinalIgnoreCase));
                return (T)Convert.ChangeType(s, typeof(T));
            }
        }
    }
}
