using System;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>The template sets, deleted ones too where asked.</summary>
    [Serializable]
    public partial class GaldaRelTemplateSetCollection : NGWebArrayList<GaldaRelTemplateSet>
    {
        public GaldaRelTemplateSetCollection(ClientDatabaseConnection cdb, bool includeDeleted)
            : base(cdb, "SELECT * FROM nx_template_set" + (includeDeleted ? string.Empty : " WHERE delete_ind = 'N'") + " ORDER BY name")
        { }
    }
}
