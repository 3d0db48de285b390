/*
 * Unit tests for the helper that turns an agent-config UpgradeResult into a readable activity
 * report and an OperationResult, and copies database connection details into a DSNConnectionInfo.
 * The report starts with "Upgrade Activity: ". With no activities it ends in "None." and a
 * newline; otherwise a line break follows, and each activity adds "Description : Indicator" and a
 * line break, in list order. The same report is appended to the error of a failed result, so these
 * assertions fix the exact format.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.AgentsConfigUpgrade.Contracts;
using GalraNo.Interfaces.Installation.RosettaConfig;
using NUnit.Framework;
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.RosettaConfig
{
    [TestFixture]
    public class TestRosettaConfigUpgrader
    {
        private RosettaConfigUpgrader sut;

        [SetUp]
        public void SetUp()
        {
            // The helper has no dependencies, so one parameterless instance per test is enough.
            sut = new RosettaConfigUpgrader();
        }

        [Test]
        public void Test_Get_Upgrade_Activity_String_With_No_Activities()
        {
            //Given
            UpgradeResult upgradeResult = new UpgradeResult();

            //When
            //Then
            Assert.AreEqual("Upgrade Activity: None." + Environment.NewLine, sut.GetUpgradeActivityString(upgradeResult));
        }

        [Test]
        public void Test_Get_Upgrade_Activity_String_With_One_Activity()
        {
            //Given
            UpgradeResult upgradeResult = new UpgradeResult()
            {
                UpgradeActivities = new List<UpgradeActivity>()
                {
                    GetOkActivity()
                }
            };

            //When
            //Then
            Assert.AreEqual("Upgrade Activity: \r\nUpgraded Something. : Ok\r\n", sut.GetUpgradeActivityString(upgradeResult));
        }

        [Test]
        public void Test_Get_Upgrade_Activity_String_With_Multiple_Activites()
        {
            //Given
            UpgradeResult upgradeResult = new UpgradeResult()
            {
                UpgradeActivities = new List<UpgradeActivity>()
                {
                    GetOkActivity(),
                    GetErrorActivity(),
                    GetWarningActivity()
                }
            };

            //When
            //Then
            Assert.AreEqual("Upgrade Activity: \r\nUpgraded Something. : Ok\r\nProblem. : Error\r\nUpgraded. : Warning\r\n", sut.GetUpgradeActivityString(upgradeResult));
        }

        [Test]
        public void Test_Get_Result_From_Upgrade_Result_With_Success()
        {
            //Given
            UpgradeResult upgradeResult = new UpgradeResult()
            {
                UpgradeActivities = new List<UpgradeActivity>()
                {
                    GetOkActivity()
                }
            };

            //When
            Contracts.Core.OperationResult result = sut.GetResultFromUpgradeResult(upgradeResult);

            //Then
            Assert.AreEqual(result.Status, Contracts.Core.OperationStatus.Successful);
        }

        [Test]
        public void Test_Get_Result_From_Upgrade_Result_With_Failure()
        {
            //Given
            UpgradeResult upgradeResult = new UpgradeResult()
            {
                Status = UpgradeResult.UpgradeResultStatus.Failed,
                UpgradeActivities = new List<UpgradeActivity>()
                {
                    GetErrorActivity()
                }
            };

            //When
            Contracts.Core.OperationResult result = sut.GetResultFromUpgradeResult(upgradeResult);

            //Then
            Assert.AreEqual(result.Status, Contracts.Core.OperationStatus.Failed);
            // The fixed prefix is joined to the report with no separator, so the error reads
            // "...Agent Config.Upgrade Activity: " followed by the activity lines.
            Assert.AreEqual(result.Error, "Error Upgrading Agent Config." + "Upgrade Activity: " + "\r\nProblem. : Error\r\n");
        }

        [Test]
        public void Test_Create_DSN_Connection_Info()
        {
            //Given
            Contracts.Configuration.DatabaseConnectionInfo connection = new Contracts.Configuration.DatabaseConnectionInfo()
                                                                        {
                                                                            Database = "BackToTheFuture1",
                                                                            DSN = "BackToTheFuture2",
                                                                            Password = "Heavy",
                                                                            Server = "BackToTheFuture3",
                                                                            Username = "Doc"
                                                                        };

            //When
            DSNConnectionInfo createdConnection = RosettaConfigUpgrader.CreateDSNConnectionInfo(connection);

            //Then
            Assert.AreEqual(createdConnection.Database, connection.Database);
            Assert.AreEqual(createdConnection.DSN, connection.DSN);
            Assert.AreEqual(createdConnection.Password, connection.Password);
            Assert.AreEqual(createdConnection.Server, connection.Server);
            Assert.AreEqual(createdConnection.Username, connection.Username);
        }

        /// <summary>
        /// Each helper gives a distinct description and indicator, so the report tests can tell the
        /// activities apart and check their order.
        /// </summary>
        private UpgradeActivity GetOkActivity()
        {
            return new UpgradeActivity()
            {
                ActivityIndicator = ActivityIndicator.Ok,
                Description = "Upgraded Something."
            };
        }

        private UpgradeActivity GetWarningActivity()
        {
            return new UpgradeActivity()
            {
                ActivityIndicator = ActivityIndicator.Warning,
                Description = "Upgraded."
            };
        }

        private UpgradeActivity GetErrorActivity()
        {
            return new UpgradeActivity()
            {
                ActivityIndicator = ActivityIndicator.Error,
                Description = "Problem."
            };
        }
    }
}
