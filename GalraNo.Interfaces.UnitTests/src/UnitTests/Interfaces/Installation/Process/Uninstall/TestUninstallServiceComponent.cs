/*
 * Checks UninstallServiceComponent by giving it a mocked service name factory and a mocked service
 * installer, then calling Execute or Revert and inspecting the returned OperationResult. Each test
 * builds the component, calls LoadConfiguration with the shared configuration, and only then calls
 * Execute, so the factory expectation written against that configuration object is the one that
 * answers. The tests require several behaviours. A null constructor argument throws
 * ArgumentNullException. A null name list or an exception from the factory becomes a Failed result
 * with error text instead of escaping Execute. Every listed service gets an UnInstall call even
 * after some fail, and progress events are raised.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Uninstall
{
    using System;
    using System.Collections.Generic;
    using global::GalraNo.Interfaces.Installation.Contracts.Core;
    using global::GalraNo.Interfaces.Installation.Contracts.WindowsService;
    using global::GalraNo.Interfaces.Installation.Contracts.Configuration;
    using global::GalraNo.Interfaces.Installation.Process.Uninstall;
    using NUnit.Framework;
    using Rhino.Mocks;

    /// <summary>
    /// Tests the uninstall service component
    /// </summary>
    [TestFixture]
    public class TestUninstallServiceComponent
    {
        /// <summary>
        /// Gets services names to be uninstalled.
        /// </summary>
        private IServiceNameListFactory serviceNameFactory;

        /// <summary>
        /// Installs or uninstalls windows services.
        /// </summary>
        private IRosettaServiceInstaller rosettaServiceInstaller;

        /// <summary>
        /// Stores configuration information.
        /// </summary>
        private RosettaInstallConfiguration config;

        /// <summary>
        /// The system under test.
        /// </summary>
        private UninstallServiceComponent sut;

        /// <summary>
        /// Sets up testing environment.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.serviceNameFactory = MockRepository.GenerateMock<IServiceNameListFactory>();
            this.rosettaServiceInstaller = MockRepository.GenerateMock<IRosettaServiceInstaller>();
            // A real configuration rather than a mock, created fresh before each test, so a
            // service name set in one test never carries into another.
            this.config = new RosettaInstallConfiguration();
        }

        /// <summary>
        /// Test make sure exception is thrown when service name factory is null.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Service_Name_Factory_Throws_Exception()
        {
            // Only the constructor runs here; the test passes solely if it throws
            // ArgumentNullException for the missing factory, so LoadConfiguration and Execute are
            // never reached.
            this.sut = new UninstallServiceComponent(null, this.rosettaServiceInstaller);
        }

        /// <summary>
        /// Test make sure exception is thrown when service installer is null.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Service_Installer_Throws_Exception()
        {
            // Same check as above, this time with the installer argument null and a valid factory.
            this.sut = new UninstallServiceComponent(this.serviceNameFactory, null);
        }

        /// <summary>
        /// Test Execute when service name factory returns null list of services.
        /// </summary>
        [Test]
        public void Test_Execute_Fails_When_Service_Name_Factory_Returns_Null()
        {
            // The factory is mocked, so this name does not change which list comes back; it just
            // gives the configuration a realistic value.
            this.config.SelectedMainServiceName = "Salt.Teevee.RosettaService";

            // Return(null) makes GetServiceNameList yield no list at all, which Execute has to
            // turn into a Failed result rather than iterating over it.
            this.serviceNameFactory.Expect(s => s.GetServiceNameList(this.config)).Return(null);
            this.sut = new UninstallServiceComponent(this.serviceNameFactory, this.rosettaServiceInstaller);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.AreNotEqual(result.Error, string.Empty);
        }

        /// <summary>
        /// Test Execute handles unexpected exception.
        /// </summary>
        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            string exceptionMessage = "Wrong, sir. Wrong.";
            this.config.SelectedMainServiceName = "Salt.Teevee.RosettaService";

            // The factory throws instead of returning; the message text set above is what the
            // assertion later looks for inside result.Error.
            this.serviceNameFactory.Expect(s => s.GetServiceNameList(this.config)).Throw(new Exception(exceptionMessage));
            this.sut = new UninstallServiceComponent(this.serviceNameFactory, this.rosettaServiceInstaller);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // Contains rather than equality lets the component wrap the original message in its
            // own wording, as long as the text survives.
            Assert.IsTrue(result.Error.Contains(exceptionMessage));
        }

        /// <summary>
        /// Test Execute.
        /// </summary>
        [Test]
        public void Test_Execute()
        {
            List<string> serviceList = this.GetServiceList();
            this.config.SelectedMainServiceName = "Salt.Teevee.RosettaService";

            this.serviceNameFactory.Expect(s => s.GetServiceNameList(this.config)).Return(serviceList);
            // Arg<string>.Is.Anything with Repeat.Any lets this one expectation answer every
            // UnInstall call with Succeeded, whatever the name and however many calls there are.
            this.rosettaServiceInstaller.Expect(r => r.UnInstall(Arg<string>.Is.Anything)).Return(new OperationResult() { Status = OperationStatus.Succeeded }).Repeat.Any();
            // ProgressHelper records each ProgressChanged call in EventCalls; it has to be
            // subscribed before Execute or the events raised during it would not be counted.
            ProgressHelper progressHelper = new ProgressHelper();
            this.sut = new UninstallServiceComponent(this.serviceNameFactory, this.rosettaServiceInstaller);
            this.sut.LoadConfiguration(this.config);
            this.sut.ProgressChanged += new EventHandler<ProgressEventArgs>(progressHelper.ProgressHelper_ProgressUpdated);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            // One assertion per name from GetServiceList; they index 0 to 3, so the list must keep
            // at least four entries or these lines throw.
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[0]));
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[1]));
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[2]));
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[3]));
            // Only at least one progress event is required, not one per service or any particular
            // sequence of percentages.
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        /// <summary>
        /// Test Execute when one or more of the service uninstalls fails.
        /// </summary>
        [Test]
        public void Test_Execute_When_One_Or_More_Service_Uninstalls_Fails()
        {
            List<string> serviceList = this.GetServiceList();
            OperationResult success = this.GetSuccessResult();
            OperationResult faiure = this.GetFailureResult();
            this.config.SelectedMainServiceName = "Salt.Teevee.RosettaService";

            this.serviceNameFactory.Expect(s => s.GetServiceNameList(this.config)).Return(serviceList);
            // The pattern success, failure, failure, success checks that a failed uninstall at
            // index 1 does not stop the loop and that the last service is still attempted.
            this.rosettaServiceInstaller.Expect(r => r.UnInstall(serviceList[0])).Return(success);
            this.rosettaServiceInstaller.Expect(r => r.UnInstall(serviceList[1])).Return(faiure);
            this.rosettaServiceInstaller.Expect(r => r.UnInstall(serviceList[2])).Return(faiure);
            this.rosettaServiceInstaller.Expect(r => r.UnInstall(serviceList[3])).Return(success);
            ProgressHelper progressHelper = new ProgressHelper();
            this.sut = new UninstallServiceComponent(this.serviceNameFactory, this.rosettaServiceInstaller);
            this.sut.LoadConfiguration(this.config);
            this.sut.ProgressChanged += new EventHandler<ProgressEventArgs>(progressHelper.ProgressHelper_ProgressUpdated);

            OperationResult result = this.sut.Execute();

            // Two of four uninstalls succeeded, yet the overall status must be Failed: any single
            // failure decides the result.
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.AreNotEqual(result.Error, string.Empty);
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[0]));
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[1]));
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[2]));
            this.rosettaServiceInstaller.AssertWasCalled(r => r.UnInstall(serviceList[3]));
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        /// <summary>
        /// Test Revert
        /// </summary>
        [Test]
        public void Test_Revert()
        {
            // No expectations are set and Execute is never called, so the test requires Revert to
            // succeed on its own without touching the mocks' return values.
            this.sut = new UninstallServiceComponent(this.serviceNameFactory, this.rosettaServiceInstaller);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
        }

        /// <summary>
        /// Gets service list to be used for testing.
        /// </summary>
        /// <returns>List of service names.</returns>
        private List<string> GetServiceList()
        {
            // The names are arbitrary; tests rely only on there being four distinct entries in
            // this order.
            List<string> serviceList = new List<string>();

            serviceList.Add("Service1");
            serviceList.Add("Service2");
            serviceList.Add("Service3");
            serviceList.Add("Service4");

            return serviceList;
        }

        /// <summary>
        /// Gets operation result to be used for testing.
        /// </summary>
        /// <returns>Successfull operation result.</returns>
        private OperationResult GetSuccessResult()
        {
            OperationResult result = new OperationResult() { Status = OperationStatus.Succeeded };

            return result;
        }

        /// <summary>
        /// Gets operation result to be used for testing.
        /// </summary>
        /// <returns>Failure operation result.</returns>
        private OperationResult GetFailureResult()
        {
            // Unlike the success result, this one carries a non-empty Error text alongside the
            // Failed status.
            OperationResult result = new OperationResult() { Status = OperationStatus.Failed, Error = "Problems" };

            return result;
        }
    }
}
