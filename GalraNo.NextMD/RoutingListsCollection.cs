using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>A practice's routing lists of a message category, with their members.</summary>
    [Serializable]
    public class RoutingListsCollection : NGWebArrayList<RoutingList>
    {
        public RoutingListsCollection() { }

        public RoutingListsCollection(ClientDatabaseConnection cdb, string nxPracticeId, MessageCategories category)
            : base(cdb, "SELECT * FROM nx_routing_list WHERE nx_practice_id = @nx_practice_id AND message_category = @message_category AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@message_category", (int)category))
        {
            foreach (RoutingList list in this)
            {
                using (IDataReader reader = cdb.Query("SELECT principal_id, principal_type, principal_name FROM nx_routing_list_member WHERE routing_list_id = @routing_list_id",
                    CommandBehavior.Default, new SmartParam("@routing_list_id", list.Id)))
                {
                    while (reader.Read())
                        list.Members.Add(new EmrPrincipal(Convert.ToString(reader.GetValue(0)), (EmrPrincipalTypes)Convert.ToInt32(reader.GetValue(1)), Convert.ToString(reader.GetValue(2))));
                }
            }
        }

        /// <summary>The lists of an online identity.</summary>
        public RoutingList[] GetByOnlineIdentity(string onlineIdentityId)
        {
            return FindAll(l => string.Compare(l.OnlineIdentityId, onlineIdentityId, StringComparison.OrdinalIgnoreCase) == 0).ToArray();
        }

        public void SetAllDirtyStatus(bool dirty)
        {
            foreach (RoutingList list in this)
                list.IsDirty = dirty;
        }
    }
}
