/*
 * Checks that the factory turns one install configuration into three service entries, in the order
 * main service, monitor service and FTP service. The test builds a configuration with GetConfig,
 * passes it to GetServiceInstallInfoList, and then asserts each entry's name, executable path,
 * credentials, startup type and dependencies by list index.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.WindowsService;
using GalraNo.Interfaces.MRI.Core;
using Rhino.Mocks;
using System.IO;
using System.Collections.Generic;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.WindowsService
{
    /// <summary>
    /// Test fixture for the <see cref="ServiceInstallInfoListFactory"/>.
    /// </summary>
    [TestFixture]
    public class TestServiceInstallInfoListFactory
    {
        /// <summary>
        /// Install configuration.
        /// </summary>
        private RosettaInstallConfiguration config = new RosettaInstallConfiguration();

        /// <summary>
        /// System under test.
        /// </summary>
        private ServiceInstallInfoListFactory sut = new ServiceInstallInfoListFactory();

        /// <summary>
        /// Test Get Service Install Info List.
        /// </summary>
        [Test]
        public void Test_Get_Service_Install_Info_List()
        {
            this.config = this.GetConfig();

            // The assertions below index the result directly, so the list must hold at least three
            // entries in this order.
            var infoList = this.sut.GetServiceInstallInfoList(this.config);

            // Verify rosetta service.
            Assert.AreEqual(infoList[0].DependentServices.Count, 1);
            // The main service lists the monitor service's name as its only dependent.
            Assert.AreEqual(infoList[0].DependentServices[0], "MyServer.MyDatabase.2.RosettaMonitorService");
            // The expected path joins the install path with the executable name, giving
            // c:\TestPath\ followed by the main service's executable.
            Assert.AreEqual(infoList[0].FilePath, Path.Combine(this.config.InstallPath, MainRosettaService.ServiceExe));
            Assert.AreEqual(infoList[0].ServiceCredentials, this.config.WindowsCredentials);
            // The expected names join the configuration's Server, Database and InstanceNumber with
            // dots before the service name, e.g. MyServer, MyDatabase and 2 give
            // MyServer.MyDatabase.2.RosettaService.
            Assert.AreEqual(infoList[0].ServiceDisplayName, "MyServer.MyDatabase.2.RosettaService");
            Assert.AreEqual(infoList[0].ServiceName, "MyServer.MyDatabase.2.RosettaService");
            // Only the main service takes its credentials and startup type from the configuration.
            Assert.AreEqual(infoList[0].StartUpType, this.config.StartUpType);

            // Verify monitor service.
            Assert.AreEqual(infoList[1].DependentServices.Count, 0);
            Assert.AreEqual(infoList[1].FilePath, Path.Combine(this.config.InstallPath, RosettaMonitorService.ServiceExe));
            // The monitor service runs as LocalSystem with Manual startup even though the
            // configuration asks for a User account and Automatic startup.
            Assert.AreEqual(infoList[1].ServiceCredentials.AccountType, WindowsServiceAccountType.LocalSystem);
            Assert.AreEqual(infoList[1].ServiceDisplayName, "MyServer.MyDatabase.2.RosettaMonitorService");
            Assert.AreEqual(infoList[1].ServiceName, "MyServer.MyDatabase.2.RosettaMonitorService");
            Assert.AreEqual(infoList[1].StartUpType, WindowsServiceStartupType.Manual);

            // Verify FTP service.
            Assert.AreEqual(infoList[2].DependentServices.Count, 0);
            Assert.AreEqual(infoList[2].FilePath, Path.Combine(this.config.InstallPath, RosettaFTPService.ServiceExe));
            // The FTP service gets the same fixed LocalSystem account and Manual startup as the
            // monitor service.
            Assert.AreEqual(infoList[2].ServiceCredentials.AccountType, WindowsServiceAccountType.LocalSystem);
            Assert.AreEqual(infoList[2].ServiceDisplayName, "MyServer.MyDatabase.2.RosettaFTPService");
            Assert.AreEqual(infoList[2].ServiceName, "MyServer.MyDatabase.2.RosettaFTPService");
            Assert.AreEqual(infoList[2].StartUpType, WindowsServiceStartupType.Manual);
        }

        /// <summary>
        /// Setup the install configurations. 
        /// </summary>
        private RosettaInstallConfiguration GetConfig()
        {
            // User credentials and Automatic startup differ from the fixed values given to the
            // monitor and FTP services, so the assertions can tell which settings come from the
            // configuration.
            return new RosettaInstallConfiguration
            {
                DatabaseConnection = new DatabaseConnectionInfo
                {
                    Database = "MyDatabase",
                    Server = "MyServer",
                },
                InstallPath = @"c:\TestPath",
                StartUpType = WindowsServiceStartupType.Automatic,
                InstanceNumber = 2,
                WindowsCredentials = new WindowsCredentials
                {
                    AccountType = WindowsServiceAccountType.User,
                    UserName = "TestUser",
                    Password = "TestPassword",
                },
            };
        }
	}
}
