using System;
using System.Collections.Generic;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The EHR preferences of some ids for a user (-1: for all users), by id.</summary>
    [Serializable]
    public class EMRPreferenceDictionary : Dictionary<string, EMRPreference>
    {
        public EMRPreferenceDictionary() { }

        public EMRPreferenceDictionary(ClientDatabaseConnection cdb, string[] preferenceIds, string userId)
        {
            foreach (EMRPreference preference in new EMRPreferenceCollection(cdb, preferenceIds, userId))
                this[preference.Id] = preference;
        }

        public bool ContainsId(string preferenceId)
        {
            return ContainsKey(preferenceId);
        }
    }
}
