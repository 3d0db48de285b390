namespace GalraNo.EMR.Data
{
    /// <summary>One yes/no preference of the signed-in user (user_pref, by name): loaded into Value, saved from a new value.</summary>
    public class UserPrefBool
    {
        /// <summary>How the value is written: Yes = "Y" / "N".</summary>
        public enum BoolType { Yes }

        private readonly string m_name;
        private readonly bool m_cached;
        private readonly BoolType m_type;
        private readonly bool m_default;

        public UserPrefBool(string name, bool cached, BoolType type, bool defaultValue)
        {
            m_name = name;
            m_cached = cached;
            m_type = type;
            m_default = defaultValue;
            Value = defaultValue;
        }

        /// <summary>The value last loaded or saved; the default when the user has none.</summary>
        public bool Value { get; private set; }

        public void Load()
        {
            string s = PreferenceHelper.GetUserPreference<string>(null, m_name, m_cached);
            Value = string.IsNullOrEmpty(s) ? m_default : s.Trim() == "Y";
        }

        public void Save(bool value)
        {
            PreferenceHelper.SetUserPreference(m_name, value ? "Y" : "N", m_cached);
            Value = value;
        }
    }
}
