using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The portal features of a practice (the feature's description is its name).</summary>
    [Serializable]
    public partial class GaldaRelPracticeWebSettingsCollection : NGWebArrayList<GaldaRelPracticeWebSetting>
    {
        public GaldaRelPracticeWebSettingsCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice)
            : base(cdb, "SELECT row_id, delete_ind, description AS name, practice_id, enabled FROM brilelix_practice_web_settings WHERE practice_id = @practice_id",
                new SmartParam("@practice_id", practice.Id))
        { }
    }
}
