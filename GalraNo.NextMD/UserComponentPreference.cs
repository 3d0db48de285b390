using System;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// A screen component's saved layout (bytes) for a user at a practice of an enterprise: kept as a user
    /// preference under the component's key (table nx_user_preference), its value in Base64.
    /// </summary>
    public class UserComponentPreference
    {
        private readonly UserPreference m_Preference;

        private UserComponentPreference(UserPreference preference)
        {
            m_Preference = preference;
        }

        public UserComponentPreference(string key, byte[] value, NGWebObject practice, NGWebObject enterprise, NGWebObject user)
            : this(new UserPreference(key, Convert.ToBase64String(value ?? new byte[0]), practice, enterprise, user) { Id = Guid.NewGuid().ToString() })
        { }

        public string Key
        {
            get { return m_Preference.Key; }
        }

        public byte[] Value
        {
            get { return string.IsNullOrEmpty(m_Preference.Value) ? new byte[0] : Convert.FromBase64String(m_Preference.Value); }
        }

        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return m_Preference.Save(cdb, currentUser);
        }

        internal static UserComponentPreference From(UserPreference preference)
        {
            return new UserComponentPreference(preference);
        }
    }

    /// <summary>The component's saved layouts under a key for the user, practice and enterprise.</summary>
    public class UserComponentPreferenceCollection : System.Collections.Generic.List<UserComponentPreference>
    {
        public UserComponentPreferenceCollection(ClientDatabaseConnection cdb, NGWebObject user, NGWebObject practice, NGWebObject enterprise, string key)
        {
            AddRange(new UserPreferenceCollection(cdb, user, practice, enterprise, key).Select(UserComponentPreference.From));
        }
    }
}
