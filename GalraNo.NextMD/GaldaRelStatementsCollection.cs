using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>The statements waiting for the portal, those older than the days given left out; oldest first.</summary>
    public class GaldaRelStatementsCollection : NGWebArrayList<GaldaRelStatement>
    {
        public GaldaRelStatementsCollection(ClientDatabaseConnection cdb, int skipOlderThanDays)
            : base(cdb, "SELECT * FROM portal_statement WHERE create_timestamp >= @oldest ORDER BY create_timestamp, row_id",
                new SmartParam("@oldest", DateTime.Today.AddDays(-skipOlderThanDays)))
        { }
    }
}
