using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    // The portal screens read a practice's routing rules with the client's own connection.
    public partial class RoutingNodeData
    {
        public RoutingNodeData()
            : base(null, null, null)
        { }

        /// <summary>The routing nodes of a portal practice, of every category (table nx_routing_rule), not deleted.</summary>
        public GaldaRelRoutingNode[] FetchByNxPracticeId(string nxPracticeId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                return new NGWebArrayList<GaldaRelRoutingNode>(cdb, "SELECT * FROM nx_routing_rule WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'",
                    new SmartParam("@nx_practice_id", nxPracticeId ?? string.Empty)).ToArray();
            }
        }
    }
}
