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
    /// <summary>A user's routing rules (138 declares the same class in PortalHandlerObjects.cs: partial here, same base).</summary>
    public partial class UserRoutingRulesCollection : NGWebArrayList<NGWebObject>
    {
        /// <summary>The user's rules of a practice's message category (table user_routing_rule).</summary>
        public UserRoutingRulesCollection(ClientDatabaseConnection cdb, string userId, string nxPracticeId, MessageCategories category)
        {
            AddRange(new NGWebArrayList<UserRoutingRule>(cdb, "SELECT * FROM user_routing_rule WHERE user_id = @user_id AND nx_practice_id = @nx_practice_id AND message_category = @message_category AND delete_ind = 'N'",
                new SmartParam("@user_id", userId), new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@message_category", (int)category)));
        }
    }
}
