using System;
using GalraNo.Data;
using GalraNo.DataAccess;
using GalraNo.Shared.Authentication.Tests;
using Xunit;

namespace GalraNo.Epm.SystemForms.Tests
{
    // 007 ePCSAccess: registrar and prescriber status per user, stored encrypted in user_epcs, each change audited
    // in epcs_audit_logical_access; the DEA check of a prescriber's provider and the audit of certificate changes.
    public class EpcsAccessTests : IDisposable
    {
        private const int User = 97101, Reg1 = 97102, Reg2 = 97103, Admin = 97100;
        private static readonly Guid Provider = new Guid("97100000-0000-0000-0000-000000000001");

        private static readonly VipTokenService.VipTokenServer s_Vip = VipService.Start(new System.Collections.Generic.Dictionary<string, string>());

        public EpcsAccessTests()
        {
            Assert.NotNull(s_Vip);
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            Database.Run("DELETE FROM user_epcs WHERE user_id BETWEEN 97100 AND 97199");
            Database.Run("DELETE FROM epcs_audit_logical_access WHERE user_id BETWEEN 97100 AND 97199");
            Database.Run("DELETE FROM epcs_audit_certificates WHERE user_id BETWEEN 97100 AND 97199");
            Database.Run("DELETE FROM epcs_signing_certificate WHERE user_id BETWEEN 97100 AND 97199");
            Database.Run("DELETE FROM user_provider_xref WHERE user_id BETWEEN 97100 AND 97199");
            Database.Run("DELETE FROM provider_practice_mstr WHERE provider_id = @p", new SmartParam("@p", Provider));
        }

        private static string Stored(string column, int user)
        {
            using (DatabaseClient db = Database.Open())
            using (var sdt = new SmartDataTable("SELECT " + column + " FROM user_epcs WHERE user_id = @u", db, new SmartParam("@u", user)))
                return sdt.DataTable.Rows[0][0].ToString();
        }

        private static int Audits(int user, int successful)
        {
            using (DatabaseClient db = Database.Open())
            using (var sdt = new SmartDataTable("SELECT audit_id FROM epcs_audit_logical_access WHERE user_id = @u AND successful = @s", db,
                new SmartParam("@u", user), new SmartParam("@s", successful)))
                return sdt.DataTable.Rows.Count;
        }

        [Fact]
        public void RegistrarIsEnabledThenDisabledStoredEncryptedAndAudited()
        {
            Assert.Equal(ePCSAccess.AccessStatusEnum.NotSet, ePCSAccess.GetRegistrarStatus(Reg1));

            Assert.Equal(ePCSResultCodesEnum.SUCCESS, ePCSAccess.EnableRegistrar(Reg1, Admin, Admin).ResultCode);
            Assert.Equal(ePCSAccess.AccessStatusEnum.Enabled, ePCSAccess.GetRegistrarStatus(Reg1));
            Assert.Equal(ePCSAccess.AccessStatusEnum.Disabled, ePCSAccess.GetPrescriberStatus(Reg1));
            Assert.NotEqual("1", Stored("registrar", Reg1));

            ePCSAccess.DisableRegistrar(Reg1, Admin, Admin);
            Assert.Equal(ePCSAccess.AccessStatusEnum.Disabled, ePCSAccess.GetRegistrarStatus(Reg1));
            Assert.Equal(2, Audits(Reg1, 1));
        }

        [Fact]
        public void AValueEncryptedForAnotherUserReadsAsNotSet()
        {
            ePCSAccess.EnableRegistrar(Reg1, Admin, Admin);
            ePCSAccess.EnableRegistrar(Reg2, Admin, Admin);
            Database.Run("UPDATE user_epcs SET registrar = (SELECT registrar FROM user_epcs WHERE user_id = @r1) WHERE user_id = @r2",
                new SmartParam("@r1", Reg1), new SmartParam("@r2", Reg2));

            Assert.Equal(ePCSAccess.AccessStatusEnum.NotSet, ePCSAccess.GetRegistrarStatus(Reg2));
        }

        [Fact]
        public void TwoActiveRegistrarsEnableAPrescriber()
        {
            ePCSAccess.EnableRegistrar(Reg1, Admin, Admin);
            ePCSAccess.EnableRegistrar(Reg2, Admin, Admin);

            Assert.Equal(ePCSResultCodesEnum.SUCCESS, ePCSAccess.EnablePrescriber(User, Reg1, Reg1, Reg2).ResultCode);
            Assert.Equal(ePCSAccess.AccessStatusEnum.Enabled, ePCSAccess.GetPrescriberStatus(User));
            Assert.Equal(ePCSAccess.AccessStatusEnum.Disabled, ePCSAccess.GetRegistrarStatus(User));
        }

        [Fact]
        public void PrescriberChangesBreakingTheTwoRegistrarRuleAreRefusedAndAudited()
        {
            ePCSAccess.EnableRegistrar(Reg1, Admin, Admin);

            Assert.Equal(ePCSResultCodesEnum.FAILURE_USER1_CANNOT_SET_OWN_STATUS, ePCSAccess.EnablePrescriber(Reg1, Reg1, Reg1, Reg2).ResultCode);
            Assert.Equal(ePCSResultCodesEnum.FAILURE_USER1_AND_USER2_CANNOT_BE_SAME, ePCSAccess.EnablePrescriber(User, Reg1, Reg1, Reg1).ResultCode);
            Assert.Equal(ePCSResultCodesEnum.FAILURE_USER2_NOT_A_REGISTRAR, ePCSAccess.EnablePrescriber(User, Reg1, Reg1, Reg2).ResultCode);
            Assert.Equal(ePCSResultCodesEnum.FAILURE_USER1_NOT_A_REGISTRAR, ePCSAccess.EnablePrescriber(User, Reg2, Reg2, Reg1).ResultCode);

            Assert.Equal(ePCSAccess.AccessStatusEnum.NotSet, ePCSAccess.GetPrescriberStatus(User));
            Assert.Equal(3, Audits(User, 0));
            Assert.Equal(1, Audits(Reg1, 0));
        }

        [Fact]
        public void APrescriberWithTheDeaNumberOfTheirOwnProviderPassesTheDeaCheck()
        {
            Database.Run("INSERT INTO provider_practice_mstr (provider_id, practice_id, dea_nbr) VALUES (@p, '0971', '')", new SmartParam("@p", Provider));
            Database.Run("INSERT INTO user_provider_xref (enterprise_id, practice_id, user_id, provider_id, relationship_id) VALUES ('T0971', '0971', @u, @p, (SELECT relationship_id FROM user_provider_relationship WHERE relationship_desc = 'Self'))",
                new SmartParam("@u", User), new SmartParam("@p", Provider));

            Assert.Equal(ePCSResultCodesEnum.FAILURE_USER_HAS_NO_DEA_NUMBER, ePCSAccess.HasDeaNumber(User, "0971").ResultCode);
            Database.Run("UPDATE provider_practice_mstr SET dea_nbr = 'AB1234563' WHERE provider_id = @p", new SmartParam("@p", Provider));
            Assert.Equal(ePCSResultCodesEnum.SUCCESS, ePCSAccess.HasDeaNumber(User, "0971").ResultCode);
        }

        [Fact]
        public void DeletingAUsersSigningCertificateIsAudited()
        {
            Database.Run("INSERT INTO epcs_signing_certificate (user_id, enterprise_id, practice_id, certificate, password) VALUES (@u, 'T0971', '0971', 'stored', 'stored')",
                new SmartParam("@u", User));

            ePCSCertificate.DeleteCertificateForUser(User, "T0971", "0971", Admin);

            using (DatabaseClient db = Database.Open())
            using (var sdt = new SmartDataTable("SELECT audit_type, successful, created_by FROM epcs_audit_certificates WHERE user_id = @u", db, new SmartParam("@u", User)))
            {
                Assert.Equal(1, sdt.DataTable.Rows.Count);
                Assert.Equal((int)ePCSAudit.AuditTypeEnum.UserDeletedSigningCertificate, Convert.ToInt32(sdt.DataTable.Rows[0]["audit_type"]));
                Assert.Equal(1, Convert.ToInt32(sdt.DataTable.Rows[0]["successful"]));
                Assert.Equal(Admin, Convert.ToInt32(sdt.DataTable.Rows[0]["created_by"]));
            }
        }
    }
}
