using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;

namespace GalraNo.EMR.Data
{
    /// <summary>The signed-in user's own preferences (user_pref).</summary>
    public static class UserPref
    {
        /// <summary>The signed-in user's value of the item in the practice; false when none is stored.</summary>
        public static bool GetUserPrefValue(string itemName, string practiceId, ref string value)
        {
            return GetUserPrefValue(itemName, practiceId, CurrentEnv.user_id, ref value);
        }

        /// <summary>The user's value of the item in the practice; false when none is stored.</summary>
        public static bool GetUserPrefValue(string itemName, string practiceId, string userId, ref string value)
        {
            int user;
            if (!int.TryParse(userId, out user))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT item_value FROM user_pref WHERE practice_id = @practice_id AND user_id = @user_id AND item_name = @item_name",
                client, new SmartParam("@practice_id", practiceId), new SmartParam("@user_id", user), new SmartParam("@item_name", itemName)))
            {
                if (table.Count == 0)
                    return false;
                value = table[0]["item_value"].GetString();
                return true;
            }
        }

        /// <summary>Stores the user's value of the item in the enterprise and practice (replacing the one stored).</summary>
        public static bool SetUserPrefValue(string itemName, string enterpriseId, string practiceId, string userId, string value)
        {
            int user;
            if (!int.TryParse(userId, out user))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartParam[] p = { new SmartParam("@enterprise_id", enterpriseId ?? string.Empty), new SmartParam("@practice_id", practiceId ?? string.Empty),
                    new SmartParam("@user_id", user), new SmartParam("@item_name", itemName), new SmartParam("@item_value", value) };
                if (client.ExecuteNonQuery("UPDATE user_pref SET item_value = @item_value WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id "
                    + "AND user_id = @user_id AND item_name = @item_name", p) > 0)
                    return true;
                return client.ExecuteNonQuery("INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) "
                    + "VALUES (@enterprise_id, @practice_id, @user_id, @item_name, @item_value)", p) > 0;
            }
        }
    }

    /// <summary>Reads a setting from an INI file (a bare file name is looked for in the Windows directory, else beside the program).</summary>
    public static class ProfileWrapper
    {
        public static string GetPrivateProfileString(string section, string key, string defaultValue, string fileName)
        {
            string path = fileName;
            if (!Path.IsPathRooted(path))
            {
                string windir = Environment.GetEnvironmentVariable("windir");
                string inWindows = string.IsNullOrEmpty(windir) ? null : Path.Combine(windir, fileName);
                path = inWindows != null && File.Exists(inWindows) ? inWindows : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName);
            }
            if (!File.Exists(path))
                return defaultValue;
            bool inSection = false;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    continue;
                }
                int eq = line.IndexOf('=');
                if (inSection && eq > 0 && string.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                    return line.Substring(eq + 1).Trim();
            }
            return defaultValue;
        }
    }
}
