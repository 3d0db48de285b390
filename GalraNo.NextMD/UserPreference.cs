using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A value a user keeps under a key for a practice of an enterprise (table nx_user_preference).</summary>
    [Serializable]
    public class UserPreference : NGWebObject
    {
        public UserPreference() { }

        public UserPreference(IDataReader reader)
            : base(reader)
        {
            Key = Convert.ToString(reader["pref_key"]);
            Value = Convert.ToString(reader["pref_value"]);
            NxPracticeId = Convert.ToString(reader["nx_practice_id"]);
            NxEnterpriseId = Convert.ToString(reader["nx_enterprise_id"]);
            UserId = Convert.ToString(reader["user_id"]);
        }

        public UserPreference(string key, string value, NGWebObject practice, NGWebObject enterprise, NGWebObject user)
        {
            Key = key;
            Value = value;
            NxPracticeId = practice.Id;
            NxEnterpriseId = enterprise.Id;
            UserId = user.Id;
        }

        public string Key { get; set; }
        public string Value { get; set; }
        public string NxPracticeId { get; set; }
        public string NxEnterpriseId { get; set; }
        public string UserId { get; set; }

        /// <summary>Stores the value, replacing the one kept under the key.</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            SmartParam[] keys = { new SmartParam("@nx_practice_id", NxPracticeId), new SmartParam("@nx_enterprise_id", NxEnterpriseId),
                new SmartParam("@user_id", UserId), new SmartParam("@pref_key", Key) };
            cdb.ExecuteNonQuery("DELETE FROM nx_user_preference WHERE nx_practice_id = @nx_practice_id AND nx_enterprise_id = @nx_enterprise_id AND user_id = @user_id AND pref_key = @pref_key", keys);
            cdb.ExecuteNonQuery("INSERT INTO nx_user_preference (row_id, nx_practice_id, nx_enterprise_id, user_id, pref_key, pref_value, delete_ind) " +
                "VALUES (@row_id, @nx_practice_id, @nx_enterprise_id, @user_id, @pref_key, @pref_value, 'N')",
                new SmartParam("@row_id", Id), new SmartParam("@nx_practice_id", NxPracticeId), new SmartParam("@nx_enterprise_id", NxEnterpriseId),
                new SmartParam("@user_id", UserId), new SmartParam("@pref_key", Key), new SmartParam("@pref_value", Value));
            return true;
        }
    }
}
