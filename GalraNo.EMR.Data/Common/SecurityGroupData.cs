// A practice's security group and its users (security_groups, user_group_xref), as the prescriber delegates screen lists them.
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    public class SecurityGroupData
    {
        public int GroupId { get; set; }
        public string GroupName { get; set; }
    }
}

namespace GalraNo.EMR.Data.Common
{

    public partial class UserDataAccess
    {
        /// <summary>The practice's security groups by name.</summary>
        public List<SecurityGroupData> GetAllUserGroups(string enterpriseId, string practiceId)
        {
            List<SecurityGroupData> list = new List<SecurityGroupData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT group_id, group_name FROM security_groups WHERE enterprise_id = @enterprise_id "
                + "AND practice_id = @practice_id ORDER BY group_name", client,
                new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId)))
            {
                foreach (SmartRow r in table)
                    list.Add(new SecurityGroupData { GroupId = r["group_id"].GetInt32(), GroupName = r["group_name"].GetString() });
            }
            return list;
        }

        /// <summary>The users of a group of the practice; group -1 ("&lt;Everyone&gt;") gives the users of all its groups.</summary>
        public List<UserData> GetAllUsersPerGroup(int groupId, string providerId, string practiceId)
        {
            List<UserData> list = new List<UserData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT u.user_id, u.first_name, u.last_name, u.mi, u.erx_ind, u.print_fax_ind, "
                + "(SELECT pm.last_name || ', ' || pm.first_name FROM user_provider_xref px JOIN provider_mstr pm ON pm.provider_id = px.provider_id "
                + "WHERE px.user_id = u.user_id AND px.practice_id = @practice_id ORDER BY px.provider_id LIMIT 1) AS assigned_provider, "
                + "(SELECT r.relationship_desc FROM user_provider_xref px JOIN user_provider_relationship r ON r.relationship_id = px.relationship_id "
                + "WHERE px.user_id = u.user_id AND px.practice_id = @practice_id ORDER BY px.provider_id LIMIT 1) AS provider_relationship FROM user_mstr u "
                + "INNER JOIN user_group_xref x ON x.user_id = u.user_id INNER JOIN security_groups g ON g.group_id = x.group_id "
                + "WHERE g.practice_id = @practice_id AND (@group_id = -1 OR g.group_id = @group_id) ORDER BY u.user_id", client,
                new SmartParam("@practice_id", practiceId), new SmartParam("@group_id", groupId)))
            {
                foreach (SmartRow r in table)
                {
                    list.Add(new UserData
                    {
                        UserId = r["user_id"].GetInt32(), FirstName = r["first_name"].GetString(), LastName = r["last_name"].GetString(),
                        MiddleInitial = r["mi"].GetString(), CanErx = r["erx_ind"].GetString() == "Y", CanPrintFax = r["print_fax_ind"].GetString() == "Y",
                        HasErxPermissions = r["erx_ind"].GetString() == "Y", HasPrintFaxPermissions = r["print_fax_ind"].GetString() == "Y",
                        AssignedProvider = r["assigned_provider"].GetString(), ProviderRelationship = r["provider_relationship"].GetString()
                    });
                }
            }
            return list;
        }
    }
}
