using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The EHR preferences of some ids for a user (-1: the preferences for all users).</summary>
    [Serializable]
    public class EMRPreferenceCollection : List<EMRPreference>
    {
        public EMRPreferenceCollection() { }

        public EMRPreferenceCollection(ClientDatabaseConnection cdb, string[] preferenceIds, string userId)
        {
            foreach (string preferenceId in preferenceIds)
            {
                using (IDataReader reader = cdb.Query("SELECT preference_id, user_id, preference_value FROM preference_list WHERE preference_id = @preference_id AND user_id = @user_id",
                    CommandBehavior.Default, new SmartParam("@preference_id", preferenceId), new SmartParam("@user_id", userId)))
                {
                    while (reader.Read())
                        Add(new EMRPreference
                        {
                            Id = Convert.ToString(reader.GetValue(0)),
                            UserId = Convert.ToString(reader.GetValue(1)),
                            Value = Convert.ToString(reader.GetValue(2))
                        });
                }
            }
        }
    }
}
