namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process
{
    using System.Collections.Generic;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.Process;
    using NUnit.Framework;
    using Rhino.Mocks;

    [TestFixture]
    public class TestBaseProcess
    {
        /// <summary>
        /// Defining System Under Test
        /// </summary>
        private BaseProcessHelper sut;

        /// <summary>
        /// Define mock Dependencies for SUT
        /// </summary>
        private IProcessComponent component1, component2, component3;

        /// <summary>
        /// Valid ProcessConfiguration for passing into BaseProcess.LoadConfiguration
        /// </summary>
        private RosettaInstallConfiguration config;

        /// <summary>
        /// Setup the test environment
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.component1 = MockRepository.GenerateMock<IProcessComponent>();
            this.component2 = MockRepository.GenerateMock<IProcessComponent>();
            this.component3 = MockRepository.GenerateMock<IProcessComponent>();

            this.config = new RosettaInstallConfiguration();

            // Three components, so the failure tests can fail the last one after two steps have
            // already succeeded.
            this.sut = new BaseProcessHelper(new List<IProcessComponent>() { this.component1, this.component2, this.component3 });
            // Loaded once here; each test then checks that every component received this same
            // configuration object.
            this.sut.LoadConfiguration(this.config);
        }

        /// <summary>
        /// Validate that when BaseProcess.Execute() is called and each process succeeds without a problem
        /// the BaseProcess.Execute() method returns a DeploymentProcessState with succeeded PROCESSSTATUS
        /// </summary>
        [Test]
        public void Test_Execute_Success()
        {
            // Every component needs a stubbed result, because a Rhino Mocks dynamic mock returns
            // null for calls with no expectation.
            this.component1.Expect(c => c.Execute()).Return(this.GetSuccessResult());
            this.component2.Expect(c => c.Execute()).Return(this.GetSuccessResult());
            this.component3.Expect(c => c.Execute()).Return(this.GetSuccessResult());

            DeploymentProcessState actual = this.sut.Execute();

            Assert.AreEqual(actual.Status, DeploymentProcessStateStatus.Succeeded);

            this.component1.AssertWasCalled(c => c.Execute());
            this.component2.AssertWasCalled(c => c.Execute());
            this.component3.AssertWasCalled(c => c.Execute());
            this.component1.AssertWasCalled(c => c.LoadConfiguration(config));
            this.component2.AssertWasCalled(c => c.LoadConfiguration(config));
            this.component3.AssertWasCalled(c => c.LoadConfiguration(config));
        }

        /// <summary>
        /// Validate that when BaseProcess.Execute() is called and a process fails (in this case the third process)
        /// The BaseProcess.Execute() method returns a DeploymentProcessState that has a reverted status
        /// </summary>
        [Test]
        public void Test_Execute_Failure_Followed_By_Revert_Success()
        {
            this.component1.Expect(c => c.Execute()).Return(this.GetSuccessResult());
            this.component2.Expect(c => c.Execute()).Return(this.GetSuccessResult());
            // Only the last step fails, so rollback must cover steps that succeeded as well as the
            // one that failed.
            this.component3.Expect(c => c.Execute()).Return(this.GetFailureResult());

            // The failing component is expected to be reverted too, not just the ones that
            // completed.
            this.component1.Expect(c => c.Revert()).Return(this.GetSuccessResult());
            this.component2.Expect(c => c.Revert()).Return(this.GetSuccessResult());
            this.component3.Expect(c => c.Revert()).Return(this.GetSuccessResult());

            DeploymentProcessState actual = this.sut.Execute();

            Assert.AreEqual(actual.Status, DeploymentProcessStateStatus.Reverted);
            // The failed step's Error text is expected to be copied into the process log.
            Assert.IsTrue(actual.Log.Contains("Iceberg!"));

            this.component1.AssertWasCalled(c => c.Execute());
            this.component2.AssertWasCalled(c => c.Execute());
            this.component3.AssertWasCalled(c => c.Execute());

            this.component1.AssertWasCalled(c => c.Revert());
            this.component2.AssertWasCalled(c => c.Revert());
            this.component3.AssertWasCalled(c => c.Revert());

            this.component1.AssertWasCalled(c => c.LoadConfiguration(config));
            this.component2.AssertWasCalled(c => c.LoadConfiguration(config));
            this.component3.AssertWasCalled(c => c.LoadConfiguration(config));
        }

        /// <summary>
        /// Validate that when BaseProcess.Execute() is called and a process fails (in this case the third process)
        /// The BaseProcess.Execute() method returns a DeploymentProcessState that has a reverted status
        /// This case tests when revert fails (should return an RevertFailed DeploymentStateProcess)
        /// </summary>
        [Test]
        public void Test_Execute_Failure_Followed_By_Revert_Failure()
        {
            this.component1.Expect(c => c.Execute()).Return(this.GetSuccessResult());
            this.component2.Expect(c => c.Execute()).Return(this.GetSuccessResult());
            this.component3.Expect(c => c.Execute()).Return(this.GetFailureResult());

            this.component1.Expect(c => c.Revert()).Return(this.GetSuccessResult());
            // A middle revert fails while the first and third succeed; the asserts below require
            // all three reverts to run regardless.
            this.component2.Expect(c => c.Revert()).Return(this.GetFailureResult());
            this.component3.Expect(c => c.Revert()).Return(this.GetSuccessResult());

            DeploymentProcessState actual = this.sut.Execute();

            Assert.AreEqual(actual.Status, DeploymentProcessStateStatus.RevertFailed);
            // Two entries: one for the failed Execute of component3 and one for the failed Revert
            // of component2; successful steps add none.
            Assert.AreEqual(actual.Log.Count, 2);
            Assert.IsTrue(actual.Log.Contains("Iceberg!"));

            this.component1.AssertWasCalled(c => c.Execute());
            this.component2.AssertWasCalled(c => c.Execute());
            this.component3.AssertWasCalled(c => c.Execute());

            this.component1.AssertWasCalled(c => c.Revert());
            this.component2.AssertWasCalled(c => c.Revert());
            this.component3.AssertWasCalled(c => c.Revert());

            this.component1.AssertWasCalled(c => c.LoadConfiguration(config));
            this.component2.AssertWasCalled(c => c.LoadConfiguration(config));
            this.component3.AssertWasCalled(c => c.LoadConfiguration(config));
        }

        /// <summary>
        /// Valid OperationResult when things succeed
        /// </summary>
        /// <returns></returns>
        private OperationResult GetSuccessResult()
        {
            // Error is left unset; only failures carry text.
            return new OperationResult() { Status = OperationStatus.Succeeded };
        }

        /// <summary>
        /// Valid OperationResult when things fail
        /// </summary>
        /// <returns></returns>
        private OperationResult GetFailureResult()
        {
            // Fixed error text that the tests look for in the process log.
            return new OperationResult() { Status = OperationStatus.Failed, Error = "Iceberg!" };
        }
    }
}
