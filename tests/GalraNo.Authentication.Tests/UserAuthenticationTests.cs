using System;
using GalraNo.Data;
using GalraNo.Engine.UserAuthentication;
using GalraNo.Manager.UserAuthentication;
using GalraNo.Shared.UserSecurity;
using Xunit;

namespace GalraNo.Authentication.Tests
{
    // Login through the manager (057) → engines (105) → data access (117) against user_mstr/security_groups/user_group_xref.
    public class UserAuthenticationTests : IDisposable
    {
        private const int FirstUser = 92201;
        private readonly IUserAuthenticationManager manager = new UserAuthenticationManager();

        public UserAuthenticationTests()
        {
            Clean();
            AddUser(FirstUser, "jdoe", "Secret#1", "0001", 'N', " CORP ", "jdoe");
            AddUser(FirstUser + 1, "asmith", "Other#2", "0002", 'N', "LAB", "asmith");
            AddUser(FirstUser + 2, "gone", "Gone#3", "0001", 'Y', "", "");
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (DatabaseClient db = Database.Open())
            {
                var from = new SmartParam("@from", FirstUser);
                var to = new SmartParam("@to", FirstUser + 99);
                db.ExecuteNonQuery("DELETE FROM user_group_xref WHERE user_id BETWEEN @from AND @to", from, to);
                db.ExecuteNonQuery("DELETE FROM security_groups WHERE group_id BETWEEN @from AND @to", from, to);
                db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id BETWEEN @from AND @to", from, to);
            }
        }

        // Stores the password as the suite stores it: hashed by the part's own engine.
        private static void AddUser(int id, string login, string password, string practice, char deleted, string domain, string ldapUser)
        {
            string hash = new EncryptPasswordEngine().EncryptedPassword(login, password);
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, password, delete_ind, ldap_domain, ldap_username) VALUES (@id, @login, @pwd, @del, @domain, @ldap)",
                    new SmartParam("@id", id), new SmartParam("@login", login), new SmartParam("@pwd", hash),
                    new SmartParam("@del", deleted.ToString()), new SmartParam("@domain", domain), new SmartParam("@ldap", ldapUser));
                db.ExecuteNonQuery("INSERT INTO security_groups (group_id, enterprise_id, practice_id) VALUES (@id, '00001', @practice)",
                    new SmartParam("@id", id), new SmartParam("@practice", practice));
                db.ExecuteNonQuery("INSERT INTO user_group_xref (user_id, group_id) VALUES (@id, @id)", new SmartParam("@id", id));
            }
        }

        [Fact]
        public void DatabaseUserWithTheRightPasswordIsAccepted()
        {
            Assert.True(manager.AuthenticateGalraNoDatabaseUser("jdoe", "Secret#1", "0001"));
        }

        [Fact]
        public void PasswordStoredByTheEngineSignsInThroughTheSignOnToo()
        {
            UserSecurityDBClient.DbDsn = "Interface58UD2";
            UserSecurityDBClient.DbUser = "testuser";
            UserSecurityDBClient.DbPwd = "<password>";
            var token = new ZENREROUserAccessToken();

            Assert.Equal(ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL, token.VerifyUser("jdoe", "Secret#1", "0001", true));
            Assert.Equal(FirstUser.ToString(), token.UserID);
        }

        [Fact]
        public void WrongPasswordOtherPracticeOrDeletedUserIsRefused()
        {
            Assert.False(manager.AuthenticateGalraNoDatabaseUser("jdoe", "secret#1", "0001"));
            Assert.False(manager.AuthenticateGalraNoDatabaseUser("asmith", "Other#2", "0001"));
            Assert.False(manager.AuthenticateGalraNoDatabaseUser("gone", "Gone#3", "0001"));
        }

        [Fact]
        public void PasswordHashIsSaltedByTheLowerCasedLogin()
        {
            var engine = new EncryptPasswordEngine();
            Assert.Equal(engine.EncryptedPassword("jdoe", "Secret#1"), engine.EncryptedPassword("JDoe", "Secret#1"));
            Assert.NotEqual(engine.EncryptedPassword("jdoe", "Secret#1"), engine.EncryptedPassword("asmith", "Secret#1"));
            Assert.Equal(40, engine.EncryptedPassword("jdoe", "Secret#1").Length);
        }

        [Fact]
        public void DomainListHoldsEachNonBlankDomainOnceTrimmed()
        {
            var domains = manager.GetDomainList();
            Assert.Contains("CORP", domains);
            Assert.Contains("LAB", domains);
            Assert.DoesNotContain("", domains);
            Assert.DoesNotContain(" CORP ", domains);
        }

        [Fact]
        public void WindowsIntegratedUserKnownByDomainAndLdapNameIsAccepted()
        {
            Assert.True(manager.AuthenticateWindowsIntegratedUser("asmith", "LAB"));
        }
    }
}
