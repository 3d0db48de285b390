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
    /// <summary>A user's routing rules of some message categories, by rule id, with the messages waiting for each.</summary>
    [Serializable]
    public partial class UserRoutingRulesDictionary : Dictionary<string, UserRoutingRule>
    {
        public UserRoutingRulesDictionary() { }

        public UserRoutingRulesDictionary(ClientDatabaseConnection cdb, string userId, string nxPracticeId, MessageCategories[] categories)
        {
            foreach (MessageCategories category in categories)
                foreach (UserRoutingRule rule in new UserRoutingRulesCollection(cdb, userId, nxPracticeId, category))
                    this[rule.Id] = rule;
        }

        /// <summary>Counts the unread messages sent to each rule's online identity.</summary>
        public void LoadCounts(ClientDatabaseConnection cdb)
        {
            foreach (UserRoutingRule rule in Values)
                rule.Count = (int)cdb.ExecuteScalar("SELECT COUNT(*) FROM nx_communication WHERE recipient_id = @recipient_id AND read_ind = 'N' AND delete_ind = 'N'",
                    new SmartParam("@recipient_id", rule.OnlineIdentityId));
        }
    }
}
