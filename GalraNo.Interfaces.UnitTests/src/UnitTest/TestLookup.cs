/*
 * Tests Lookup methods against the test database: table existence, the enterprise chart enrollment
 * flag, user ids linked to a provider, notification group members and whether a user is active.
 * Each test gets a Lookup built on its own test agent, plus a separate agent and a freshly added
 * person that TearDown removes. Several expected values, such as user ids 77 to 79 and 74 to 76
 * and the notification group id, must already be present in the test database.
 */
namespace GalraNo.Interfaces.UnitTest
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;
    using GalraNo.Data;
    using GalraNo.Interfaces.Common;
    using NUnit.Framework;

    [TestFixture]
    public class TestLookup
    {
        private Lookup sut;
        private AgentInfo agentInfo;
        private Guid personId;

        [SetUp]
        public void Init()
        {
            sut = new Lookup(Helpers.CreateTestAgentInfo());
            DBHelpers.RemovePatient(Helpers.LastName); // make sure this patient isn't hanging around from a previous test run

            this.agentInfo = Helpers.CreateTestAgentInfo();
            // The new person's id is kept so that TearDown deletes exactly this record.
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            DBHelpers.RemovePerson(this.personId);
        }

        [Test]
        public void DoesTableExists_ReturnsTrue_If_Table_Exists()
        {
            // The table patient_ has to exist in the test schema for this check to pass.
            Assert.IsTrue(sut.DoesTableExists("patient_"));
        }

        [Test]
        public void DoesTableExists_ReturnsFalse_If_Table_Does_Not_Exist()
        {
            Assert.IsFalse(sut.DoesTableExists("doesNotExist"));
        }

        [Test]
        public void PatientFlagForEnterpriseChartEnrollment_Should_Return_False_When_EnterpriseChart_is_Off()
        {
            // The static enterpriseChartInd is cleared first because a static field keeps its
            // value across tests run in the same process.
            ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "N");
            Assert.That("N", Is.EqualTo(Lookup.GetPatientFlagForEnterpriseChartEnrollment(this.agentInfo, "00001", this.personId)));

        }

        [Test]
        public void PatientFlagForEnterpriseChartEnrollment_Should_Return_False_When_EnterpriseChart_is_On_AndPatientOptedOut()
        {
            ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "Y");
            DBHelpers.SetPersonEnterpriseChart(personId, "N");
            // With the enterprise chart on and the person set to N, the result only has to differ
            // from Y.
            Assert.That("Y", Is.Not.EqualTo(Lookup.GetPatientFlagForEnterpriseChartEnrollment(this.agentInfo, "00001", this.personId)));
        }

        [Test]
        public void PatientFlagForEnterpriseChartEnrollment_Should_Return_True_When_EnterpriseChart_is_On()
        {
            ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "Y");
            DBHelpers.SetPersonEnterpriseChart(personId, "Y");
            Assert.That("Y", Is.EqualTo(Lookup.GetPatientFlagForEnterpriseChartEnrollment(this.agentInfo, "00001", this.personId)));
        }

        /// <summary>
        /// Sets Lookup's private static enterpriseChartInd to null through reflection; if no field
        /// with that name and binding exists, the exception makes the calling test fail plainly.
        /// </summary>
        public static void ResetEnterpriseFlag()
        {
            FieldInfo fieldInfo = typeof(Lookup).GetField("enterpriseChartInd", BindingFlags.Static | BindingFlags.NonPublic);
            if (fieldInfo == null)
            {
                throw new Exception("Failed to access private member enterpriseChartInd");
            }

            // A static field is set with a null target object.
            fieldInfo.SetValue(null, null);
        }

        [Test]
        public void Test_Get_User_ID_From_Provider_ID_Self1()
        {
            var agentInfo = Helpers.CreateTestAgentInfo();
            // The static overload takes the agent explicitly; both overloads are expected to map
            // DBHelpers.ProviderId to user 79.
            var userId = Lookup.GetUserIDFromProviderIDSelf(agentInfo, DBHelpers.ProviderId);
            Assert.AreEqual(userId, 79);
        }

        [Test]
        public void Test_Get_User_ID_From_Provider_ID_Self2()
        {
            var userId = sut.GetUserIDFromProviderIDSelf(DBHelpers.ProviderId);
            Assert.AreEqual(userId, 79);
        }

        [Test]
        public void Test_Get_User_ID_From_Provider_ID_Self_Returns_Null_Appropriately()
        {
            // Guid.Empty matches no provider, so the expected result is null rather than 0.
            var userId = sut.GetUserIDFromProviderIDSelf(Guid.Empty);
            Assert.IsNull(userId);
        }

        [Test]
        public void Test_Get_User_ID_From_Provider_ID_Self3()
        {
            var agentInfo = Helpers.CreateTestAgentInfo();
            // This overload also takes "00001" and "0001" and is expected to give the same user
            // 79.
            var userId = Lookup.GetUserIDFromProviderIDSelf(agentInfo, DBHelpers.ProviderId, "00001", "0001");
            Assert.AreEqual(userId, 79);
        }

        [Test]
        public void Test_Get_User_ID_From_Provider_ID_Self4()
        {
            var userId = sut.GetUserIDFromProviderIDSelf(DBHelpers.ProviderId, "00001", "0001");
            Assert.AreEqual(userId, 79);
        }

        [Test]
        public void Test_Get_User_ID_From_Provider_ID_Self_Returns_Null_Appropriately2()
        {
            var userId = sut.GetUserIDFromProviderIDSelf(Guid.Empty, "00001", "0001");
            Assert.IsNull(userId);
        }
        
        [Test]
        public void Test_Get_User_IDs_From_Provider_ID()
        {
            // The message lists both the expected and the received ids, so a count failure shows
            // which users differ; the three Contains checks make the order irrelevant.
            var userIds = sut.GetUserIDsFromProviderID(DBHelpers.ProviderId, "00001", "0001").ToList();
            var expectedValues = new List<int>() { 77, 78, 79 };
            var message = "Wrong # of users from GetUserIDsFromProviderID() - expected " + string.Join(", ", expectedValues) + ", received " + string.Join(", ", userIds);
            Assert.AreEqual(3, userIds.Count, message);
            Assert.IsTrue(userIds.Contains(expectedValues[0]));
            Assert.IsTrue(userIds.Contains(expectedValues[1]));
            Assert.IsTrue(userIds.Contains(expectedValues[2]));
        }

        [Test]
        public void Test_Get_All_Notification_Group_Members_When_No_Groups_Exist()
        {
            // An empty group id is expected to yield an empty sequence.
            var users = sut.GetAllNotificationGroupMembers(String.Empty, null, "2210").ToList();
            Assert.AreEqual(users.Count, 0);
        }

        [Test]
        public void Test_Get_All_Notification_Group_Members()
        {
            // Members come back as strings, so the checks compare "74", "75" and "76".
            var users = sut.GetAllNotificationGroupMembers("ab1be0f1-40bf-41ea-9c64-2198c9dd9d2a", null, "2210").ToList();
            Assert.AreEqual(users.Count, 3);
            Assert.IsTrue(users.Contains("74"));
            Assert.IsTrue(users.Contains("75"));
            Assert.IsTrue(users.Contains("76"));
        }

        [Test]
        public void Test_Get_All_Notification_Group_Members_Respects_User_Delete_Indicator()
        {
            // Flagging user 75 as deleted should drop it from the group; the finally block
            // restores the flag so later tests still see three members and an active user.
            DBHelpers.SetUserDeleteIndicator("75", true);
            try
            {
                var users = sut.GetAllNotificationGroupMembers("ab1be0f1-40bf-41ea-9c64-2198c9dd9d2a", null, "2210").ToList();
                Assert.AreEqual(users.Count, 2);
                Assert.IsTrue(users.Contains("74"));
                Assert.IsTrue(users.Contains("76"));
            }
            finally
            {
                DBHelpers.SetUserDeleteIndicator("75", false);
            }
        }

        [Test]
        public void Test_User_Is_Active_When_User_Is_Not_Deleted()
        {
            // The indicator is reset first, so this test does not depend on what an earlier test
            // left behind.
            DBHelpers.SetUserDeleteIndicator("75", false);
            Assert.IsTrue(sut.UserIsActive(75));
        }

        [Test]
        public void Test_User_Is_Active_When_User_Is_Deleted()
        {
            DBHelpers.SetUserDeleteIndicator("75", true);
            try
            {
                Assert.IsFalse(sut.UserIsActive(75));
            }
            finally
            {
                DBHelpers.SetUserDeleteIndicator("75", false);
            }
        }
	}
}
