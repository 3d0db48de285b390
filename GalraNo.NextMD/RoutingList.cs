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
    /// <summary>
    /// A practice's routing list of a message category for one online identity: the EMR users and groups
    /// (Members) the identity's messages go to (tables routing_list, routing_list_member).
    /// </summary>
    [Serializable]
    public class RoutingList : NGWebObject
    {
        public RoutingList()
        {
            Members = new List<EmrPrincipal>();
            NxPractice = OnlineIdentityId = string.Empty;
        }

        public RoutingList(IDataReader reader)
            : base(reader)
        {
            Members = new List<EmrPrincipal>();
            NxPractice = Convert.ToString(reader["nx_practice_id"]);
            OnlineIdentityId = Convert.ToString(reader["online_identity_id"]);
            Category = (MessageCategories)Convert.ToInt32(reader["message_category"]);
        }

        public string NxPractice { get; set; }

        public string OnlineIdentityId { get; set; }

        public MessageCategories Category { get; set; }

        public List<EmrPrincipal> Members { get; set; }

        /// <summary>A copy with its own member list.</summary>
        public object Clone()
        {
            RoutingList copy = (RoutingList)MemberwiseClone();
            copy.Members = new List<EmrPrincipal>(Members);
            return copy;
        }
    }
}
