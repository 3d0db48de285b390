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
    /// (Members) the identity's messages go to (tables nx_routing_list, nx_routing_list_member).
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

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_routing_list WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_routing_list (row_id, name, nx_practice_id, online_identity_id, message_category, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @nx_practice_id, @online_identity_id, @message_category, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_routing_list SET name = @Name, nx_practice_id = @nx_practice_id, online_identity_id = @online_identity_id, message_category = @message_category, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPractice ?? string.Empty));
            parms.Add(new SmartParam("@online_identity_id", OnlineIdentityId ?? string.Empty));
            parms.Add(new SmartParam("@message_category", (int)Category));
            return parms.ToArray();
        }

        /// <summary>Saves the list and then its members (table nx_routing_list_member), which the lists read back.</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (!base.Save(cdb, currentUser))
                return false;
            try
            {
                cdb.ExecuteNonQuery("DELETE FROM nx_routing_list_member WHERE routing_list_id = @routing_list_id", new SmartParam("@routing_list_id", Id));
                foreach (EmrPrincipal member in Members ?? new List<EmrPrincipal>())
                    cdb.ExecuteNonQuery("INSERT INTO nx_routing_list_member (routing_list_id, principal_id, principal_type, principal_name) VALUES (@routing_list_id, @principal_id, @principal_type, @principal_name)",
                        new SmartParam("@routing_list_id", Id), new SmartParam("@principal_id", member.Id), new SmartParam("@principal_type", (int)member.PrincipalType),
                        new SmartParam("@principal_name", member.Name ?? string.Empty));
                return true;
            }
            catch (Exception ex)
            {
                LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                return false;
            }
        }

        /// <summary>A copy with its own member list.</summary>
        public object Clone()
        {
            RoutingList copy = (RoutingList)MemberwiseClone();
            copy.Members = new List<EmrPrincipal>(Members);
            return copy;
        }
    }
}
