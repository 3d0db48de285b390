using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// EMR preferences of one user: a preference (a name in a preference group, the preferences and preference_groups
    /// tables) takes the user's own value in preference_list, else the value set for all users (user_id -1), else "".
    /// </summary>
    public interface IPreferences
    {
        void LoadPreferences(string userId);
        string Value(Preferences.PrefKey key);
    }

    public class Preferences : IPreferences
    {
        private string m_userId;

        /// <summary>Preferences of no user yet (the all-users values) until LoadPreferences names one.</summary>
        public Preferences()
        {
        }

        public Preferences(string userId)
        {
            m_userId = userId;
        }

        /// <summary>Reads the preferences of that user from now on.</summary>
        public void LoadPreferences(string userId)
        {
            m_userId = userId;
        }

        /// <summary>One preference: its group and its name.</summary>
        public sealed class PrefKey
        {
            public PrefKey(string group, string name)
            {
                Group = group;
                Name = name;
            }
            public string Group { get; private set; }
            public string Name { get; private set; }
        }

        /// <summary>The preferences that the EMR reads, by group.</summary>
        public static class Pref
        {
            /// <summary>General preference 4: check drug-diagnosis contraindications ("1" or unset: on).</summary>
            public static readonly PrefKey General_4 = new PrefKey("General", "4");
            /// <summary>Patient-education preference 4: use the legacy education ("1" or unset: on).</summary>
            public static readonly PrefKey PatientEducation_4 = new PrefKey("PatientEducation", "4");

            public static class ePrescribing
            {
                public static readonly PrefKey erx_validate_with_api = new PrefKey("ePrescribing", "erx_validate_with_api");
                public static readonly PrefKey internal_pharmacy = new PrefKey("ePrescribing", "internal_pharmacy");
                public static readonly PrefKey allow_non_numeric_qty = new PrefKey("ePrescribing", "allow_non_numeric_qty");
                public static readonly PrefKey refill_inactive_med_alert = new PrefKey("ePrescribing", "refill_inactive_med_alert");
            }

            /// <summary>The fax preferences (142): queue folder, cover page file, area code rules, cover page switches.</summary>
            public static class Fax
            {
                public static readonly PrefKey FAX_QUEUE = new PrefKey("Fax", "FAX_QUEUE");
                public static readonly PrefKey FAX_COVERPAGE_FNAME = new PrefKey("Fax", "FAX_COVERPAGE_FNAME");
                public static readonly PrefKey FAX_AREACODE_RULES = new PrefKey("Fax", "FAX_AREACODE_RULES");
                public static readonly PrefKey FAX_ENABLE_COVERPAGE = new PrefKey("Fax", "FAX_ENABLE_COVERPAGE");
                public static readonly PrefKey FAX_REQUIRE_COVERPAGE = new PrefKey("Fax", "FAX_REQUIRE_COVERPAGE");
                public static readonly PrefKey FAX_SEND_COVERPAGE = new PrefKey("Fax", "FAX_SEND_COVERPAGE");
            }

            public static class PatientEducation
            {
                public static readonly PrefKey AllowWithoutLicense = new PrefKey("PatientEducation", "AllowWithoutLicense");
                public static readonly PrefKey CodesFileLocation = new PrefKey("PatientEducation", "CodesFileLocation");
                public static readonly PrefKey WebUrl = new PrefKey("PatientEducation", "WebUrl");
                public static readonly PrefKey ContentPath = new PrefKey("PatientEducation", "ContentPath");
                public static readonly PrefKey ServerPath = new PrefKey("PatientEducation", "ServerPath");
            }
        }

        /// <summary>The value of the preference for this user, or defaultValue when none is set.</summary>
        public string Value(PrefKey key, string defaultValue)
        {
            string value = Value(key);
            return value.Length == 0 ? defaultValue : value;
        }

        /// <summary>A preference's value as an item.</summary>
        public class ClsPrefItem
        {
            public int iPrefId;
            public string sPrefValue;
        }

        /// <summary>The preference of that id for this user as an item; null when none is set.</summary>
        public ClsPrefItem PrefItem(int preferenceId)
        {
            string value = Value(preferenceId);
            return value.Length == 0 ? null : new ClsPrefItem { iPrefId = preferenceId, sPrefValue = value };
        }

        /// <summary>The value of the preference of that id for this user ("" when none is set).</summary>
        public string Value(int preferenceId)
        {
            int userId;
            if (!int.TryParse(m_userId, out userId))
                userId = -1;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = client.ExecuteSmartValue("SELECT preference_value FROM preference_list WHERE preference_id = @preference_id "
                    + "AND user_id IN (@user_id, -1) ORDER BY user_id DESC",
                    new SmartParam("@preference_id", preferenceId), new SmartParam("@user_id", userId));
                return value == null || value.IsNull ? string.Empty : value.ToString();
            }
        }

        /// <summary>The value of the preference for this user ("" when none is set).</summary>
        public string Value(PrefKey key)
        {
            int userId;
            if (!int.TryParse(m_userId, out userId))
                userId = -1;
            string sql = "SELECT pl.preference_value FROM preference_list pl "
                + "INNER JOIN preferences p ON p.preference_id = pl.preference_id "
                + "INNER JOIN preference_groups g ON g.group_id = p.group_id "
                + "WHERE g.group_name = @group_name AND p.preference_name = @preference_name AND pl.user_id IN (@user_id, -1) "
                + "ORDER BY pl.user_id DESC";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = client.ExecuteSmartValue(sql,
                    new SmartParam("@group_name", key.Group),
                    new SmartParam("@preference_name", key.Name),
                    new SmartParam("@user_id", userId));
                return value == null || value.IsNull ? string.Empty : value.ToString();
            }
        }
    }
}
