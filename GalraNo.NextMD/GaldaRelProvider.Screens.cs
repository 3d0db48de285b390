using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    // The provider lists of the screens: whether a provider renders care (column rendering_ind), and the
    // providers of a practice, all or only those enabled for the portal (column portal_enabled_ind).
    public partial class GaldaRelProvider
    {
        public bool Rendering { get; set; }
    }

    public partial class GaldaRelProvidersCollection
    {
        private const string SQL_PRACTICE = "SELECT * FROM nx_provider WHERE practice_id = @practice_id AND delete_ind = 'N'";
        private const string SQL_PORTAL_ONLY = " AND portal_enabled_ind = 'Y'";

        public GaldaRelProvidersCollection(ClientDatabaseConnection cdb, string practiceId, bool portalOnly)
            : base(cdb, SQL_PRACTICE + (portalOnly ? SQL_PORTAL_ONLY : string.Empty) + " ORDER BY name", new SmartParam("@practice_id", practiceId))
        { }

        /// <summary>The providers whose name holds the text (its * a wildcard).</summary>
        public GaldaRelProvidersCollection(ClientDatabaseConnection cdb, string practiceId, string search, bool portalOnly)
            : base(cdb, SQL_PRACTICE + " AND UPPER(name) LIKE @name" + (portalOnly ? SQL_PORTAL_ONLY : string.Empty) + " ORDER BY name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@name", "%" + (search ?? string.Empty).Replace('*', '%').ToUpper() + "%"))
        { }
    }
}

namespace GalraNo.NextMD.Practice
{
    using GalraNo.GaldaRel.Practice;

    /// <summary>How many providers a practice has, all or only those enabled for the portal.</summary>
    public static class NextMDProvidersBaseCollection<T> where T : GaldaRelProvider
    {
        public static int CountAll(ClientDatabaseConnection cdb, string practiceId)
        {
            return cdb.ExecuteSmartValue("SELECT COUNT(*) FROM nx_provider WHERE practice_id = @practice_id AND delete_ind = 'N'",
                new SmartParam("@practice_id", practiceId)).GetInt32();
        }

        public static int CountAllNextMD(ClientDatabaseConnection cdb, string practiceId)
        {
            return cdb.ExecuteSmartValue("SELECT COUNT(*) FROM nx_provider WHERE practice_id = @practice_id AND delete_ind = 'N' AND portal_enabled_ind = 'Y'",
                new SmartParam("@practice_id", practiceId)).GetInt32();
        }
    }
}
