using System;
using System.Collections.Generic;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Data
{
    /// <summary>The universal (practice-wide) preferences the EMR reads; the value is the preference_id.</summary>
    public enum UniversalPreferenceKey
    {
        PAQ_VIEW_ACROSS_PRACTICES = 2401,
        XTIMAGE_DLG_PATH = 2402,
        APPLICATION_TEMP_PATH = 2403,
        DocCachePath = 2404,
        // Preferences the patient banner (009) reads; no source gives their preference_id, so each takes a new
        // number that no other key uses.
        OutcomesWeightCode = 900001,
        LastRecordedWeightKG = 900002,
        LastRecordedWeightLB = 900003,
        SeverityTriageDisplaySystemMetric = 900004,
        GalraNoShareAddress = 900005
    }

    /// <summary>
    /// The user's own preferences (table user_pref, by name, in the current enterprise and practice) and the
    /// practice's universal preferences (the list cache of universal_preferences). A value that is not set, or does
    /// not convert to the type asked for, gives the default passed in. With cached, a user preference read once is
    /// kept for the session.
    /// </summary>
    public static class PreferenceHelper
    {
        private static readonly Dictionary<string, string> s_Cache = new Dictionary<string, string>();

        public static T GetUserPreference<T>(T defaultValue, string name, bool cached)
        {
            return GetUserPreference(CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.user_id, defaultValue, name, cached);
        }

        public static T GetUserPreference<T>(string enterpriseId, string practiceId, string userId, T defaultValue, string name, bool cached)
        {
            string key = enterpriseId + "|" + practiceId + "|" + userId + "|" + name;
            string value;
            lock (s_Cache)
            {
                if (cached && s_Cache.TryGetValue(key, out value))
                    return Convert(value, defaultValue);
            }
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT item_value FROM user_pref WHERE enterprise_id = @enterprise_id "
                    + "AND practice_id = @practice_id AND user_id = @user_id AND item_name = @item_name",
                    new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId),
                    new SmartParam("@user_id", int.Parse(userId, CultureInfo.InvariantCulture)), new SmartParam("@item_name", name));
                value = v.IsNull ? null : v.ToString();
            }
            if (cached)
            {
                lock (s_Cache)
                    s_Cache[key] = value;
            }
            return Convert(value, defaultValue);
        }

        public static void SetUserPreference<T>(string name, T value, bool cached)
        {
            string text = System.Convert.ToString(value, CultureInfo.InvariantCulture);
            SmartParam[] keys = {
                new SmartParam("@enterprise_id", CurrentEnv.enterprise_id), new SmartParam("@practice_id", CurrentEnv.practice_id),
                new SmartParam("@user_id", int.Parse(CurrentEnv.user_id, CultureInfo.InvariantCulture)), new SmartParam("@item_name", name),
                new SmartParam("@item_value", text) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE user_pref SET item_value = @item_value WHERE enterprise_id = @enterprise_id "
                    + "AND practice_id = @practice_id AND user_id = @user_id AND item_name = @item_name", keys) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO user_pref (enterprise_id, practice_id, user_id, item_name, item_value) "
                        + "VALUES (@enterprise_id, @practice_id, @user_id, @item_name, @item_value)", keys);
                }
            }
            lock (s_Cache)
                s_Cache.Remove(CurrentEnv.enterprise_id + "|" + CurrentEnv.practice_id + "|" + CurrentEnv.user_id + "|" + name);
        }

        public static T GetUniversalPreference<T>(T defaultValue, UniversalPreferenceKey key)
        {
            if (!ListCacheLoader.IsLoaded)
                ListCacheLoader.Load();
            UniversalPreferenceContract pref = ListCache.Preferences.UniversalPreferences.Get((int)key);
            return Convert(pref == null ? null : pref.PreferenceValue, defaultValue);
        }

        public static void SetUniversalPreference<T>(UniversalPreferenceKey key, T value, bool cached)
        {
            string text = System.Convert.ToString(value, CultureInfo.InvariantCulture);
            SmartParam[] keys = {
                new SmartParam("@enterprise_id", CurrentEnv.enterprise_id), new SmartParam("@practice_id", CurrentEnv.practice_id),
                new SmartParam("@preference_id", (int)key), new SmartParam("@preference_name", key.ToString()),
                new SmartParam("@preference_value", text) };
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (client.ExecuteNonQuery("UPDATE universal_preferences SET preference_value = @preference_value WHERE enterprise_id = @enterprise_id "
                    + "AND practice_id = @practice_id AND preference_id = @preference_id", keys) == 0)
                {
                    client.ExecuteNonQuery("INSERT INTO universal_preferences (enterprise_id, practice_id, preference_id, preference_name, preference_value) "
                        + "VALUES (@enterprise_id, @practice_id, @preference_id, @preference_name, @preference_value)", keys);
                }
            }
            if (!ListCacheLoader.IsLoaded)
                ListCacheLoader.Load();
            UniversalPreferenceContract pref = ListCache.Preferences.UniversalPreferences.Get((int)key);
            if (pref == null)
                ListCache.Preferences.UniversalPreferences.Add(new UniversalPreferenceContract { PreferenceId = (int)key, PreferenceName = key.ToString(), PreferenceValue = text });
            else
                pref.PreferenceValue = text;
        }

        /// <summary>The stored text as T: bools are stored as "True"/"False" or "1"/"0".</summary>
        private static T Convert<T>(string value, T defaultValue)
        {
            if (value == null)
                return defaultValue;
            try
            {
                if (typeof(T) == typeof(bool))
                {
                    string v = value.Trim();
                    if (v == "1" || v == "0")
                        return (T)(object)(v == "1");
                }
                return (T)System.Convert.ChangeType(value, typeof(T), CultureInfo.InvariantCulture);
            }
            catch (FormatException)
            {
                return defaultValue;
            }
            catch (InvalidCastException)
            {
                return defaultValue;
            }
        }
    }
}
