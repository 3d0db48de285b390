namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.Registry;
    using GalraNo.Interfaces.Installation.Process.Install;
    using NUnit.Framework;
    using Rhino.Mocks;
    using System;

    [TestFixture]
    public class TestInstallRegistryComponent
    {
        #region Test Setup

        /// <summary>
        /// The mock is recreated in SetUp before every test, so expectations and recorded calls do
        /// not carry over between tests.
        /// </summary>
        private IClientIdRepository clientIdRepository;
        private InstallRegistryComponent sut;

        [SetUp]
        public void SetUp()
        {
            // GenerateMock gives a mock whose Expect calls both stub return values and record
            // calls, which AssertWasCalled and AssertWasNotCalled check later.
            this.clientIdRepository = MockRepository.GenerateMock<IClientIdRepository>();
        }

        #endregion Test Setup

        #region Test Methods

        // Constructor
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            // The constructor must reject a null repository, and the test passes only if
            // ArgumentNullException is thrown here.
            this.sut = new InstallRegistryComponent(null);
        }

        // Execute
        [Test]
        public void Test_Execute_Handles_Registry_Exception_Correctly()
        {
            // Arrange
            this.config.ClientId = "96";
            // "54" stands for the id already stored before install, which Revert later writes
            // back.
            this.clientIdRepository.Expect(r => r.GetClientId()).Return(this.GetSuccessRegistryResultWithValue("54"));
            // The read succeeds but the write throws, so this covers an exception raised partway
            // through Execute.
            this.clientIdRepository.Expect(r => r.SetClientId("96")).Throw(new Exception());

            // Act
            this.sut = new InstallRegistryComponent(this.clientIdRepository);
            // LoadConfiguration is always called before Execute in these tests, because the
            // configured ClientId is the value Execute writes.
            this.sut.LoadConfiguration(this.config);
            OperationResult result = this.sut.Execute();

            // Assert
            Assert.AreEqual(result.Status, OperationStatus.Error);
            // Checking the message as well as the status shows that the caught exception's details
            // are reported.
            Assert.AreNotEqual(result.Error, string.Empty);
            this.clientIdRepository.AssertWasCalled(c => c.GetClientId());
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("96"));
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception_Correctly()
        {
            // Arrange
            this.config.ClientId = "96";
            // The read throws, so Execute must stop before writing, and the final assert requires
            // that SetClientId("96") never runs.
            this.clientIdRepository.Expect(r => r.GetClientId()).Throw(new Exception());
            this.clientIdRepository.Expect(r => r.SetClientId("96")).Return(this.GetSuccessRegistryResult());

            // Act
            this.sut = new InstallRegistryComponent(this.clientIdRepository);
            this.sut.LoadConfiguration(this.config);
            OperationResult result = this.sut.Execute();

            // Assert
            Assert.AreEqual(result.Status, OperationStatus.Error);
            Assert.AreNotEqual(result.Error, string.Empty);
            this.clientIdRepository.AssertWasCalled(c => c.GetClientId());
            this.clientIdRepository.AssertWasNotCalled(c => c.SetClientId("96"));
        }

        [Test]
        public void Test_Execute_Handles_Registry_Failure_Correctly()
        {
            // Arrange
            this.config.ClientId = "96";
            this.clientIdRepository.Expect(r => r.GetClientId()).Return(this.GetSuccessRegistryResultWithValue("54"));
            // A failure result rather than an exception, so RegistryResultStatus.Failure must also
            // map to OperationStatus.Error with a message.
            this.clientIdRepository.Expect(r => r.SetClientId("96")).Return(this.GetFailureRegistryResult());

            // Act
            this.sut = new InstallRegistryComponent(this.clientIdRepository);
            this.sut.LoadConfiguration(this.config);
            OperationResult result = this.sut.Execute();

            // Assert
            Assert.AreEqual(result.Status, OperationStatus.Error);
            Assert.AreNotEqual(result.Error, string.Empty);
            this.clientIdRepository.AssertWasCalled(c => c.GetClientId());
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("96"));
        }

        [Test]
        public void Test_Execute()
        {
            // Arrange
            this.config.ClientId = "96";
            this.clientIdRepository.Expect(r => r.GetClientId()).Return(this.GetSuccessRegistryResultWithValue("54"));
            this.clientIdRepository.Expect(r => r.SetClientId("96")).Return(this.GetSuccessRegistryResult());
            ProgressHelper progress = new ProgressHelper();

            // Act
            this.sut = new InstallRegistryComponent(this.clientIdRepository);
            this.sut.LoadConfiguration(this.config);
            // Subscribing after LoadConfiguration and before Execute means only events raised
            // during Execute are counted, and at least one is required.
            this.sut.ProgressChanged += progress.ProgressHelper_ProgressUpdated;
            OperationResult result = this.sut.Execute();

            // Assert
            Assert.AreEqual(result.Status, OperationStatus.Success);
            Assert.IsTrue(progress.EventCalls.Count > 0);
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("96"));
        }

        // Revert
        [Test]
        public void Test_Revert_Correctly_Handles_Exception()
        {
            // Arrange
            this.config.ClientId = "96";
            this.clientIdRepository.Expect(r => r.GetClientId()).Return(this.GetSuccessRegistryResultWithValue("54"));
            // Repeat.Once on both SetClientId expectations separates the install write ("96") from
            // the revert write ("54"), allowing each only once.
            this.clientIdRepository.Expect(r => r.SetClientId("96")).Return(this.GetSuccessRegistryResult()).Repeat.Once();
            // The revert write throws, so Execute must still succeed while Revert returns Error
            // with a message.
            this.clientIdRepository.Expect(r => r.SetClientId("54")).Throw(new Exception()).Repeat.Once();

            // Act
            this.sut = new InstallRegistryComponent(this.clientIdRepository);
            this.sut.LoadConfiguration(this.config);
            OperationResult executeResult = this.sut.Execute();
            // Revert writes back the id read during Execute, so it is called on the same instance
            // after a successful Execute.
            OperationResult revertResult = this.sut.Revert();

            // Assert
            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            Assert.AreEqual(revertResult.Status, OperationStatus.Error);
            Assert.AreNotEqual(revertResult.Error, string.Empty);
            this.clientIdRepository.AssertWasCalled(c => c.GetClientId());
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("96"));
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("54"));
        }

        [Test]
        public void Test_Revert()
        {
            // Arrange
            this.config.ClientId = "96";
            this.clientIdRepository.Expect(r => r.GetClientId()).Return(this.GetSuccessRegistryResultWithValue("54"));
            this.clientIdRepository.Expect(r => r.SetClientId("96")).Return(this.GetSuccessRegistryResult()).Repeat.Once();
            this.clientIdRepository.Expect(r => r.SetClientId("54")).Return(this.GetSuccessRegistryResult()).Repeat.Once();
            ProgressHelper progress = new ProgressHelper();

            // Act
            this.sut = new InstallRegistryComponent(this.clientIdRepository);
            this.sut.LoadConfiguration(this.config);
            this.sut.ProgressChanged += progress.ProgressHelper_ProgressUpdated;
            OperationResult executeResult = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            // Assert
            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);
            this.clientIdRepository.AssertWasCalled(c => c.GetClientId());
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("96"));
            this.clientIdRepository.AssertWasCalled(c => c.SetClientId("54"));
            // The count covers Execute and Revert together, so at least two events in total are
            // required across both calls.
            Assert.IsTrue(progress.EventCalls.Count >= 2);
        }

        #endregion Test Methods

        #region Helper Methods

        /// <summary>
        /// A success result with no ReadValue, used as the outcome of a write.
        /// </summary>
        private RegistryResult GetSuccessRegistryResult()
        {
            return new RegistryResult()
                {
                    Status = RegistryResultStatus.Success,
                };
        }

        /// <summary>
        /// A success result carrying ReadValue, used for GetClientId to give the component the
        /// previously stored id.
        /// </summary>
        private RegistryResult GetSuccessRegistryResultWithValue(string value)
        {
            return new RegistryResult()
            {
                Status = RegistryResultStatus.Success,
                ReadValue = value,
            };
        }

        /// <summary>
        /// A failure result with error text, used as the outcome of a write that did not succeed.
        /// </summary>
        private RegistryResult GetFailureRegistryResult()
        {
            return new RegistryResult()
            {
                Status = RegistryResultStatus.Failure,
                Error = "ARROWED!",
            };
        }

        #endregion Helper Methods

        #region Test Attributes

        /// <summary>
        /// The field is initialised once per fixture instance rather than in SetUp, and NUnit
        /// reuses that instance, so the same configuration object is shared by all tests. Each test
        /// assigns ClientId "96" before using it.
        /// </summary>
        private RosettaInstallConfiguration config = new RosettaInstallConfiguration();

        #endregion Test Attributes
    }
}
