using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Managers
{
    // The online profiles a user belongs to at a practice: a profile's members are its child rows (ParentId)
    // that name the user (NodeObjectId).
    public partial class OnlineProfileManager
    {
        public GaldaRelRoutingNode[] FetchOnlineProfileByUserPractice(string userId, string nxPracticeId)
        {
            return Fetch<GaldaRelRoutingNode>("SELECT p.* FROM nx_online_profile p WHERE p.nx_practice_id = @nx_practice_id AND p.delete_ind = 'N' " +
                "AND EXISTS (SELECT 1 FROM nx_online_profile m WHERE m.parent_id = p.row_id AND m.node_object_id = @user_id AND m.delete_ind = 'N')",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@user_id", userId));
        }
    }
}
