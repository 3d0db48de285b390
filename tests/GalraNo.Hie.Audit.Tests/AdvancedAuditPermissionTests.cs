using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Audit;
using GalraNo.Shared.UserSecurity;
using Xunit;

namespace GalraNo.Hie.Audit.Tests
{
    // Who may switch the advanced audit off: a user of the practice whose group holds operation 770 (and the module
    // above it). Rows in the local database as the sign-on (part 110) reads them: users, groups, gperms, security_items.
    public class AdvancedAuditPermissionTests
    {
        private const string Dsn = "Interface58UD2";
        private const string DbUser = "testuser";
        private const string DbPassword = "<password>";
        private const int Auditor = 92001;
        private const int Clerk = 92002;
        private const int DisableAudit = 770;
        private const int AuditModule = 771;

        public AdvancedAuditPermissionTests()
        {
            if (InstanceMgr.ProcessInstance == null)
            {
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Hie.Audit.Tests"));
            }
            UserSecurityDBClient.DbDsn = Dsn;
            UserSecurityDBClient.DbUser = DbUser;
            UserSecurityDBClient.DbPwd = DbPassword;
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance, Dsn, DbUser, DbPassword))
            {
                Execute(db, "DELETE FROM security_items WHERE id_1 = 92");
                Execute(db, "INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, item_type, operation_item) VALUES (92, 0, 0, 0, @p0, 'HIE gateway', 'S', 'M')", AuditModule);
                Execute(db, "INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, item_type, operation_item) VALUES (92, 1, 0, 0, @p0, 'Disable advanced audit', 'S', 'B')", DisableAudit);
                foreach (int user in new[] { Auditor, Clerk })
                {
                    Execute(db, "DELETE FROM gperms WHERE group_id = @p0", user);
                    Execute(db, "DELETE FROM user_group_xref WHERE user_id = @p0", user);
                    Execute(db, "DELETE FROM user_mstr WHERE user_id = @p0", user);
                    Execute(db, "DELETE FROM security_groups WHERE group_id = @p0", user);
                    Execute(db, "INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, '', '', 0, 'N', 'Tester', 'Hie')", user, "hie." + user);
                    Execute(db, "INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, '00001', '0001', @p1)", user, "Group " + user);
                    Execute(db, "INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p0)", user);
                }
                // A group has every permission string up to its last: positions 750-999 are the fourth; 'A' grants, '@' does not.
                for (int seqno = 1; seqno <= 3; seqno++)
                {
                    Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", Auditor, seqno, Rights());
                    Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", Clerk, seqno, Rights());
                }
                Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 4, @p1)", Auditor, Rights(DisableAudit, AuditModule));
                Execute(db, "INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 4, @p1)", Clerk, Rights(DisableAudit));
            }
        }

        private static string Rights(params int[] positions)
        {
            char[] info = new string('@', 250).ToCharArray();
            foreach (int position in positions)
            {
                info[position % 250] = 'A';
            }
            return new string(info);
        }

        private static void Execute(DatabaseClient db, string sql, params object[] values)
        {
            var pars = new SmartParam[values.Length];
            for (int i = 0; i < values.Length; i++)
            {
                pars[i] = new SmartParam("@p" + i, values[i]);
            }
            db.ExecuteNonQuery(sql, pars);
        }

        [Fact]
        public void UserWhoseGroupHoldsTheOperationMayDisable()
        {
            Assert.True(new AdvancedAudit("DSN=" + Dsn, "HIEGateway").UserHasAccessToDisable(Auditor.ToString(), "0001"));
        }

        [Fact]
        public void OperationUnderAClosedModuleOrOutsideThePracticeIsRefused()
        {
            var audit = new AdvancedAudit("DSN=" + Dsn, "HIEGateway");
            Assert.False(audit.UserHasAccessToDisable(Clerk.ToString(), "0001"));
            Assert.False(audit.UserHasAccessToDisable(Auditor.ToString(), "0002"));
        }
    }
}
