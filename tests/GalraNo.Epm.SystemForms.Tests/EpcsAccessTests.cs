using System;
using GalraNo.Data;
using GalraNo.DataAccess;
using GalraNo.Shared.Authentication.Tests;
using Xunit;

namespace GalraNo.Epm.SystemForms.Tests
{
    // 007 ePCSAccess: registrar and prescriber status per user, stored encrypted in user_epcs, each change audited
    // in epcs_audit_logical_access.
    public class EpcsAccessTests : IDisposable
    {
        private const int User = 97101, Reg1 = 97102, Reg2 = 97103, Admin = 97100;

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
    }
}
