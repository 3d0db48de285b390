using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The EMR users of a practice the portal knows (table nx_emr_user).</summary>
    [Serializable]
    public class EmrUsersCollection : NGWebArrayList<EmrUser>
    {
        private const string SQL_PRACTICE = "SELECT * FROM nx_emr_user WHERE practice_id = @practice_id AND delete_ind = 'N'";

        public EmrUsersCollection()
        { }

        public EmrUsersCollection(IEnumerable<EmrUser> users)
            : base(users)
        { }

        private EmrUsersCollection(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
            : base(cdb, sql, parms)
        { }

        /// <summary>The users of a practice by name.</summary>
        public static EmrUsersCollection LoadAll(ClientDatabaseConnection cdb, string practiceId)
        {
            return new EmrUsersCollection(cdb, SQL_PRACTICE + " ORDER BY user_name", new SmartParam("@practice_id", practiceId));
        }

        /// <summary>The users of a practice whose name or login is like the text (its * already turned into %).</summary>
        public static EmrUsersCollection Find(ClientDatabaseConnection cdb, string practiceId, string searchText)
        {
            string like = "%" + (searchText ?? string.Empty).Replace('*', '%').ToUpper() + "%";
            return new EmrUsersCollection(cdb, SQL_PRACTICE + " AND (UPPER(user_name) LIKE @search OR UPPER(login_id) LIKE @search2) ORDER BY user_name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@search", like), new SmartParam("@search2", like));
        }

        /// <summary>How many users the portal knows, deleted ones left out.</summary>
        public static int CountAll(ClientDatabaseConnection cdb)
        {
            return (int)cdb.ExecuteScalar("SELECT COUNT(*) FROM nx_emr_user WHERE delete_ind = 'N'", new SmartParam[0]);
        }

        /// <summary>The user of that id; an error where the portal does not know it.</summary>
        public static EmrUser LoadUser(ClientDatabaseConnection cdb, string userId)
        {
            EmrUsersCollection users = new EmrUsersCollection(cdb, "SELECT * FROM nx_emr_user WHERE row_id = @row_id", new SmartParam("@row_id", userId));
            if (users.Count == 0)
                throw new Exception("No EMR user " + userId);
            return users[0];
        }
    }

    /// <summary>
    /// What a principal (a recipient or assignee of a task or portal item) stands for; User, TaskGroup
    /// and SecurityGroup have the values of the portal contract, and the screens' EmrUser and
    /// EmrUserGroup (a task group) are those under their names.
    /// </summary>
    public enum EmrPrincipalTypes
    {
        None = 0,
        User = 1,
        TaskGroup = 2,
        SecurityGroup = 3,
        Employee = 4,
        Location = 5,
        SelectedGroup = 6,
        EmrUser = User,
        EmrUserGroup = TaskGroup
    }

    /// <summary>A recipient or assignee: a user, group or location known by id, type and name.</summary>
    [Serializable]
    public partial class EmrPrincipal : NGWebObject
    {
        public EmrPrincipal()
        { }

        public EmrPrincipal(string id, EmrPrincipalTypes principalType, string name)
            : base(id, name)
        {
            PrincipalType = principalType;
        }

        public EmrPrincipalTypes PrincipalType { get; set; }
    }

    /// <summary>What an EMR group is: a task group (a work list the users share) or a security group.</summary>
    public enum EmrUserGroupTypes
    {
        None = 0,
        TaskGroup = 1,
        SecurityGroup = 2
    }

    /// <summary>A group of EMR users of a practice and its members.</summary>
    [Serializable]
    public class EmrUserGroup : EmrPrincipal
    {
        public EmrUserGroup()
        {
            EnterpriseId = PracticeId = string.Empty;
            GroupMembers = new EmrUsersCollection();
        }

        public EmrUserGroup(IDataReader reader)
            : this()
        {
            for (int i = 0; i < reader.FieldCount; i++)
                SetValue(i, ref reader);
        }

        public EmrUserGroupTypes GroupType { get; set; }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public EmrUsersCollection GroupMembers { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "GROUP_ID": Id = Convert.ToString(val); return true;
                case "GROUP_NAME": Name = Convert.ToString(val); return true;
                case "GROUP_TYPE": GroupType = (EmrUserGroupTypes)Convert.ToInt32(val ?? 0); return true;
                case "ENTERPRISE_ID": EnterpriseId = Convert.ToString(val); return true;
                case "PRACTICE_ID": PracticeId = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }
    }

    /// <summary>Groups of EMR users, of any type.</summary>
    [Serializable]
    public class EmrGroupsCollection : NGWebArrayList<EmrUserGroup>
    {
        public EmrGroupsCollection()
        { }

        protected EmrGroupsCollection(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
            : base(cdb, sql, parms)
        { }

        /// <summary>Reads each group's members with the query given (its one parameter @group_id).</summary>
        protected void LoadMembers(ClientDatabaseConnection cdb, string membersSql, EmrUserGroupTypes type)
        {
            foreach (EmrUserGroup group in this)
            {
                group.GroupType = type;
                group.GroupMembers = new EmrUsersCollection(new NGWebArrayList<EmrUser>(cdb, membersSql, new SmartParam("@group_id", group.Id)));
            }
        }
    }

    /// <summary>The task groups of a practice (table nx_emr_task_group, members in nx_emr_task_group_member).</summary>
    [Serializable]
    public class EmrUserGroupsCollection : EmrGroupsCollection
    {
        private const string SQL_PRACTICE = "SELECT * FROM nx_emr_task_group WHERE practice_id = @practice_id AND delete_ind = 'N'";
        private const string SQL_MEMBERS = "SELECT u.* FROM nx_emr_user u INNER JOIN nx_emr_task_group_member m ON m.user_id = u.row_id WHERE m.group_id = @group_id AND u.delete_ind = 'N' ORDER BY u.user_name";

        public EmrUserGroupsCollection()
        { }

        private EmrUserGroupsCollection(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
            : base(cdb, sql, parms)
        {
            LoadMembers(cdb, SQL_MEMBERS, EmrUserGroupTypes.TaskGroup);
        }

        public static EmrUserGroupsCollection LoadAll(ClientDatabaseConnection cdb, string practiceId)
        {
            return new EmrUserGroupsCollection(cdb, SQL_PRACTICE + " ORDER BY group_name", new SmartParam("@practice_id", practiceId));
        }

        /// <summary>The task groups whose name is like the text (its * already turned into %).</summary>
        public static EmrUserGroupsCollection Search(ClientDatabaseConnection cdb, string practiceId, string searchText)
        {
            string like = "%" + (searchText ?? string.Empty).Replace('*', '%').ToUpper() + "%";
            return new EmrUserGroupsCollection(cdb, SQL_PRACTICE + " AND UPPER(group_name) LIKE @search ORDER BY group_name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@search", like));
        }
    }

    /// <summary>The security groups of a practice (EMR tables security_groups and user_group_xref).</summary>
    [Serializable]
    public class EmrSecurityGroupsCollection : EmrGroupsCollection
    {
        private const string SQL_PRACTICE = "SELECT group_id, group_name, enterprise_id, practice_id FROM security_groups WHERE practice_id = @practice_id";
        private const string SQL_MEMBERS = "SELECT u.* FROM nx_emr_user u INNER JOIN user_group_xref x ON CAST(x.user_id AS varchar(36)) = u.row_id WHERE CAST(x.group_id AS varchar(36)) = @group_id AND u.delete_ind = 'N' ORDER BY u.user_name";

        public EmrSecurityGroupsCollection()
        { }

        private EmrSecurityGroupsCollection(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
            : base(cdb, sql, parms)
        {
            LoadMembers(cdb, SQL_MEMBERS, EmrUserGroupTypes.SecurityGroup);
        }

        public static EmrSecurityGroupsCollection LoadAll(ClientDatabaseConnection cdb, string practiceId)
        {
            return new EmrSecurityGroupsCollection(cdb, SQL_PRACTICE + " ORDER BY group_name", new SmartParam("@practice_id", practiceId));
        }

        public static EmrSecurityGroupsCollection Search(ClientDatabaseConnection cdb, string practiceId, string searchText)
        {
            string like = "%" + (searchText ?? string.Empty).Replace('*', '%').ToUpper() + "%";
            return new EmrSecurityGroupsCollection(cdb, SQL_PRACTICE + " AND UPPER(group_name) LIKE @search ORDER BY group_name",
                new SmartParam("@practice_id", practiceId), new SmartParam("@search", like));
        }
    }
}
