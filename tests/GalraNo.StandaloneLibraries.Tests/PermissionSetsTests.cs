using GalraNo.Shared.PermissionSets;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class PermissionSetsTests
    {
        [Fact]
        public void IniStringEncryptionRoundTrips()
        {
            var engine = new EncryptionEngines();
            string plain = "Server=SQL01;Uid=epm;Pwd=s3cret!";

            string stored = engine.EncryptINIString(plain);

            Assert.NotEqual(plain, stored);
            Assert.Matches("^[0-9A-F]+$", stored);
            Assert.Equal(plain, engine.DecryptedINIString(stored));
        }

        [Fact]
        public void MergedSystemTokenGrantsItsBitsAndOverridesReplaceAllButClearedTokens()
        {
            var set = new PermissionSet();
            Assert.False(set.ViewPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.False(set.OperationAllowed(5));

            // '@' (64) is no permission; 'G' (64 + view 1 + add 2 + update 4).
            set.MergePermissionString(0, PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, "@@@G@G");

            Assert.True(set.ViewPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.True(set.AddPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.True(set.UpdatePermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.False(set.DeletePermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.False(set.PrintPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.True(set.OperationAllowed(5));
            Assert.False(set.OperationAllowed(4));

            // '1' leaves a token as it is; any other character replaces it ('Q' = 64 + view 1 + print 16).
            set.MergeOverRides(0, PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, "111@1Q");

            Assert.True(set.ViewPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.False(set.UpdatePermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.True(set.PrintPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 5));
            Assert.False(set.ViewPermission(PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, 3));
            Assert.False(set.OperationAllowed(3));

            set.ClearPermissions();
            Assert.False(set.OperationAllowed(5));
        }

        [Fact]
        public void OperationsPastTheSystemTokensAreNotAllowed()
        {
            var set = new PermissionSet();
            set.MergePermissionString(3, PERMISSION_TOKEN_TYPE.SYSTEM_TOKEN, new string('G', 250));

            Assert.True(set.OperationAllowed(999));
            Assert.False(set.OperationAllowed(1000));
        }
    }
}
