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
    /// A rule routing a user the messages of a message sub-category sent to an online identity, with the
    /// number of such messages waiting (Count, by UserRoutingRulesDictionary.LoadCounts).
    /// </summary>
    [Serializable]
    public class UserRoutingRule : NGWebObject
    {
        public UserRoutingRule()
        {
            MessageSubCategoryId = OnlineIdentityId = OnlineIdentityName = string.Empty;
        }

        public UserRoutingRule(IDataReader reader)
            : base(reader)
        {
            MessageSubCategoryId = Convert.ToString(reader["message_sub_category_id"]);
            OnlineIdentityId = Convert.ToString(reader["online_identity_id"]);
            OnlineIdentityName = Convert.ToString(reader["online_identity_name"]);
        }

        public string MessageSubCategoryId { get; set; }

        public string OnlineIdentityId { get; set; }

        public string OnlineIdentityName { get; set; }

        public int Count { get; set; }
    }
}
