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
            using (SmartDataTable table = new SmartDataTable("SELECT DISTINCT u.user_id, u.first_name, u.last_name, u.mi, u.erx_ind, u.print_fax_ind FROM user_mstr u "
                + "INNER JOIN user_group_xref x ON x.user_id = u.user_id INNER JOIN security_groups g ON g.group_id = x.group_id "
                + "WHERE g.practice_id = @practice_id AND (@group_id = -1 OR g.group_id = @group_id) ORDER BY u.user_id", client,
                new SmartParam("@practice_id", practiceId), new SmartParam("@group_id", groupId)))
            {
                foreach (SmartRow r in table)
                {
                    list.Add(new UserData
                    {
                        UserId = r["user_id"].GetInt32(), FirstName = r["first_name"].GetString(), LastName = r["last_name"].GetString(),
                        MiddleInitial = r["mi"].GetString(), CanErx = r["erx_ind"].GetString() == "Y", CanPrintFax = r["print_fax_ind"].GetString() == "Y"
                    });
                }
            }
            return list;
        }
    }
}
