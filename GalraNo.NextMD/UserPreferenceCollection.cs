using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The values a user keeps under a key for a practice of an enterprise.</summary>
    [Serializable]
    public class UserPreferenceCollection : NGWebArrayList<UserPreference>
    {
        public UserPreferenceCollection() { }

        public UserPreferenceCollection(ClientDatabaseConnection cdb, NGWebObject user, NGWebObject practice, NGWebObject enterprise, string key)
            : base(cdb, "SELECT * FROM nx_user_preference WHERE nx_practice_id = @nx_practice_id AND nx_enterprise_id = @nx_enterprise_id AND user_id = @user_id AND pref_key = @pref_key AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", practice.Id), new SmartParam("@nx_enterprise_id", enterprise.Id),
                new SmartParam("@user_id", user.Id), new SmartParam("@pref_key", key))
        { }
    }
}
