using System;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A preference of the EHR (table preference_list): its id, the user it is for (-1 for all) and its value.</summary>
    [Serializable]
    public partial class EMRPreference
    {
        public string Id { get; set; }
        public string UserId { get; set; }
        public string Value { get; set; }
    }
}
