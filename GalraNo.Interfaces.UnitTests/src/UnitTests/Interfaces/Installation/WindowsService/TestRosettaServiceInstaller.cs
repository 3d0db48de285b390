/*
 * Tests RosettaServiceInstaller, which wraps IWindowsServiceManager. Install forwards a
 * ServiceInstallInfo to InstallService, UnInstall forwards a service name to UninstallService, and
 * each turns the returned WindowsServiceInstallResult into an OperationResult. A Success status
 * maps to Success. The InvalidState and InsufficientAccess statuses map to Error, with the
 * manager's message contained in Error. The install tests pin the whole argument list, including
 * OwnProcess, ErrorHandleType.Ignore, the literal false and null arguments, and the dependencies
 * as an array.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.WindowsService
{
    #region NameSpaces

    using System.Collections.Generic;
    using NUnit.Framework;
    using Rhino.Mocks;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.WindowsService;
    using GalraNo.Interfaces.Installation.Helpers;
    using GalraNo.Interfaces.Installation.WindowsService;

    #endregion

    [TestFixture]
    public class TestRosettaServiceInstaller
    {
        #region Member Vars

        private IWindowsServiceManager serviceManager;
        private RosettaServiceInstaller sut;

        #endregion

        [SetUp]
        public void SetUp()
        {
            this.serviceManager = MockRepository.GenerateMock<IWindowsServiceManager>();
        }

        #region Constructor Tests

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Service_Manager_Throws_Exception()
        {
            this.sut = new RosettaServiceInstaller(null);
        }

        #endregion

        [Test]
        public void Test_Install_When_Install_Fails()
        {
            ServiceInstallInfo serviceInfo = this.GetServiceInstallInfo();
            // Credentials go through the same helper the installer is checked against. With
            // InputCredentials this gives User1 and Pass1, the only values the expectation
            // accepts.
            string userName = WindowsCredentialsHelper.GetUserName(serviceInfo.ServiceCredentials);
            string password = WindowsCredentialsHelper.GetPassword(serviceInfo.ServiceCredentials);

            // The mock returns this InvalidState result only when every argument matches. A change
            // in how the installer fills any argument alters what this test actually exercises.
            this.serviceManager.Expect(s => s.InstallService(serviceInfo.ServiceName, serviceInfo.ServiceDisplayName,
                                                                   serviceInfo.FilePath, WindowsServiceType.OwnProcess,
                                                                   ErrorHandleType.Ignore, serviceInfo.StartUpType,
                                                                   false, userName, password, null, null,
                                                                   serviceInfo.DependentServices.ToArray())).
                Return(new WindowsServiceInstallResult()
                {
                    Status = WindowsServiceInstallStatus.InvalidState,
                    Error = "The men need shoes."
                });

            this.sut = new RosettaServiceInstaller(this.serviceManager);

            OperationResult result = this.sut.Install(serviceInfo);

            Assert.AreEqual(result.Status, OperationStatus.Error);
            // Contains, rather than equality, allows the installer to add its own text around the
            // manager's error message.
            Assert.IsTrue(result.Error.Contains("The men need shoes."));
        }

        [Test]
        public void Test_Install_When_Install_Succeeds()
        {
            ServiceInstallInfo serviceInfo = this.GetServiceInstallInfo();
            string userName = WindowsCredentialsHelper.GetUserName(serviceInfo.ServiceCredentials);
            string password = WindowsCredentialsHelper.GetPassword(serviceInfo.ServiceCredentials);

            this.serviceManager.Expect(s => s.InstallService(serviceInfo.ServiceName, serviceInfo.ServiceDisplayName,
                                                                   serviceInfo.FilePath, WindowsServiceType.OwnProcess,
                                                                   ErrorHandleType.Ignore, serviceInfo.StartUpType,
                                                                   false, userName, password, null, null,
                                                                   serviceInfo.DependentServices.ToArray())).
                Return(new WindowsServiceInstallResult()
                {
                    Status = WindowsServiceInstallStatus.Success,
                });

            this.sut = new RosettaServiceInstaller(this.serviceManager);

            OperationResult result = this.sut.Install(serviceInfo);

            Assert.AreEqual(result.Status, OperationStatus.Success);
        }

        [Test]
        public void Test_Uninstall_When_Uninstall_Fails()
        {
            // The name is passed straight to UninstallService, and the mocked InsufficientAccess
            // result must surface as Error carrying mockedError.
            string serviceName = "Plinko";
            string mockedError = "That was not nice and easy.";

            this.serviceManager.Expect(s => s.UninstallService(serviceName)).
                Return(new WindowsServiceInstallResult()
                {
                    Status = WindowsServiceInstallStatus.InsufficientAccess,
                    Error = mockedError
                });

            this.sut = new RosettaServiceInstaller(this.serviceManager);

            OperationResult result = this.sut.UnInstall(serviceName);

            Assert.AreEqual(result.Status, OperationStatus.Error);
            Assert.IsTrue(result.Error.Contains(mockedError));
        }

        [Test]
        public void Test_Uninstall_When_Uninstall_Succeeds()
        {
            string serviceName = "Plinko";

            this.serviceManager.Expect(s => s.UninstallService(serviceName)).
                Return(new WindowsServiceInstallResult()
                {
                    Status = WindowsServiceInstallStatus.Success,
                });

            this.sut = new RosettaServiceInstaller(this.serviceManager);

            OperationResult result = this.sut.UnInstall(serviceName);

            // A Success result from UninstallService must map to a Success OperationResult.
            Assert.AreEqual(result.Status, OperationStatus.Success);
        }

        /// <summary>
        /// Uses InputCredentials so WindowsCredentialsHelper passes the user name and password
        /// through. It lists one dependency, which reaches the mock as a one-element array.
        /// </summary>
        private ServiceInstallInfo GetServiceInstallInfo()
        {
            return new ServiceInstallInfo()
            {
                ServiceCredentials = new WindowsCredentials()
                {
                    AccountType = WindowsServiceAccountType.InputCredentials,
                    Password = "Pass1",
                    UserName = "User1"
                },
                DependentServices = new List<string>() { "Dependency" },
                FilePath = "FilePath",
                ServiceDisplayName = "Marshalade",
                ServiceName = "Pinky",
                StartUpType = WindowsServiceStartupType.Automatic
            };
        }
    }
}
