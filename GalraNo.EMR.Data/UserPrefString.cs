namespace GalraNo.EMR.Data
{
    /// <summary>One text preference of the signed-in user (user_pref, by name): loaded into Value, saved from a new value.</summary>
    public class UserPrefString
    {
        private readonly string m_name;
        private readonly bool m_cached;

        public UserPrefString(string name, bool cached)
        {
            m_name = name;
            m_cached = cached;
        }

        /// <summary>The value last loaded or saved; null when the user has none.</summary>
        public string Value { get; private set; }

        /// <summary>Loads the value; false when the user has none.</summary>
        public bool Load()
        {
            Value = PreferenceHelper.GetUserPreference<string>(null, m_name, m_cached);
            return Value != null;
        }

        public void Save(string value)
        {
            PreferenceHelper.SetUserPreference(m_name, value, m_cached);
            Value = value;
        }
    }
}
