using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    // An EHR preference the message form keeps for its user (the read-receipt choice): where it is new, its
    // definition (table preferences: name, group, type) is made with it; Save writes the user's value
    // (table preference_list).
    public partial class EMRPreference
    {
        public EMRPreference()
        { }

        /// <summary>A new preference: its id, name, kind of value ("B" a yes/no), value, group and type.</summary>
        public EMRPreference(string id, string name, string valueKind, string value, string groupId, string preferenceType)
        {
            Id = id;
            Name = name;
            ValueKind = valueKind;
            Value = value;
            GroupId = groupId;
            PreferenceType = preferenceType;
        }

        public string Name { get; set; }
        public string ValueKind { get; set; }
        public string GroupId { get; set; }
        public string PreferenceType { get; set; }

        /// <summary>Writes the value for its user (the current user where it names none), and the definition of a new one.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            int preferenceId = Convert.ToInt32(Id);
            int userId = Convert.ToInt32(string.IsNullOrEmpty(UserId) ? currentUser.Id : UserId);
            if (!string.IsNullOrEmpty(Name) &&
                cdb.ExecuteSmartValue("SELECT COUNT(*) FROM preferences WHERE preference_id = @preference_id", new SmartParam("@preference_id", preferenceId)).GetInt32() == 0)
            {
                cdb.ExecuteNonQuery("INSERT INTO preferences (preference_id, preference_name, group_id, preference_type) VALUES (@preference_id, @preference_name, @group_id, @preference_type)",
                    new SmartParam("@preference_id", preferenceId), new SmartParam("@preference_name", Name),
                    new SmartParam("@group_id", Convert.ToInt32(GroupId ?? "0")), new SmartParam("@preference_type", Convert.ToInt32(PreferenceType ?? "0")));
            }
            cdb.ExecuteNonQuery("DELETE FROM preference_list WHERE user_id = @user_id AND preference_id = @preference_id",
                new SmartParam("@user_id", userId), new SmartParam("@preference_id", preferenceId));
            cdb.ExecuteNonQuery("INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (@user_id, @preference_id, @preference_value)",
                new SmartParam("@user_id", userId), new SmartParam("@preference_id", preferenceId), new SmartParam("@preference_value", Value ?? string.Empty));
            return true;
        }
    }
}
