/*
 * Tests how WindowsCredentialsHelper chooses the user name and password from a WindowsCredentials
 * value, based on AccountType. For InputCredentials, both the user name and the password come back
 * as stored. For LocalSystem, the password comes back empty, while the user name matches the
 * stored one.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Helpers
{
    #region NameSpaces

    using NUnit.Framework;
    using GalraNo.Interfaces.Installation.Contracts.WindowsService;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Helpers;

    #endregion

    [TestFixture]
    public class TestWindowsCredentialsHelper
    {
        [Test]
        public void Test_Get_User_Name_With_Local_Service()
        {
            WindowsCredentials credentials = new WindowsCredentials()
            {
                AccountType = WindowsServiceAccountType.LocalSystem,
                UserName = "LOCALSYSTEM",
                Password = "Pass1"
            };

            // The stored UserName equals the expected value, so this passes whether the helper
            // returns the stored name or a fixed account name for LocalSystem.
            Assert.AreEqual(WindowsCredentialsHelper.GetUserName(credentials), "LOCALSYSTEM");
        }

        [Test]
        public void Test_Get_User_Name_With_User_Account()
        {
            WindowsCredentials credentials = new WindowsCredentials()
            {
                AccountType = WindowsServiceAccountType.InputCredentials,
                UserName = "User1",
                Password = "Pass1"
            };

            Assert.AreEqual(WindowsCredentialsHelper.GetUserName(credentials), "User1");
        }

        [Test]
        public void Test_Get_Password_With_Local_Service()
        {
            WindowsCredentials credentials = new WindowsCredentials()
            {
                AccountType = WindowsServiceAccountType.LocalSystem,
                UserName = "LOCALSYSTEM",
                Password = "Pass1"
            };

            // A password of "Pass1" is stored but an empty string is expected, so for LocalSystem
            // the helper must drop the stored password.
            Assert.AreEqual(WindowsCredentialsHelper.GetPassword(credentials), string.Empty);
        }

        [Test]
        public void Test_Get_Password_With_User_Account()
        {
            WindowsCredentials credentials = new WindowsCredentials()
            {
                AccountType = WindowsServiceAccountType.InputCredentials,
                UserName = "User1",
                Password = "Pass1"
            };

            Assert.AreEqual(WindowsCredentialsHelper.GetPassword(credentials), "Pass1");
        }
    }
}
