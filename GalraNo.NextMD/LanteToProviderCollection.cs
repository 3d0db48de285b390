using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The prescribers of a practice (its providers, table nx_provider) changed since a time, for the mail-order upload.</summary>
    [Serializable]
    public class LanteToProviderCollection : NGWebArrayList<GaldaRelProviderExtendedInfo>
    {
        public LanteToProviderCollection()
        { }

        public LanteToProviderCollection(ClientDatabaseConnection cdb, string practiceId, DateTime changedSince)
            : base(cdb, "SELECT * FROM nx_provider WHERE practice_id = @practice_id AND delete_ind = 'N' AND modify_timestamp > @changed_since",
                new SmartParam("@practice_id", practiceId), new SmartParam("@changed_since", changedSince))
        { }
    }
}
