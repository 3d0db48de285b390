using System;
using System.Linq;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

using NUnit.Framework;
using Rhino.Mocks;

using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Update;
using GalraNo.Interfaces.Installation.Process.Update;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    [TestFixture]
    public class TestUpdateFileComponent
    {
        private UpdateFileComponent sut;

        /// <summary>
        /// Both mocks are recreated in SetUp, so expectations set by one test never carry into the
        /// next.
        /// </summary>
        private IUpdateFileListCopierFactory copierFactory;
        private IFileListCopier fileCopier;

        /// <summary>
        /// The same instance is handed to LoadConfiguration and named in every GetFileCopier
        /// expectation, so the factory call is matched on this configuration.
        /// </summary>
        private RosettaInstallConfiguration configuration;

        #region Setup/Teardown

        [SetUp]
        public void SetUp()
        {
            copierFactory = MockRepository.GenerateMock<IUpdateFileListCopierFactory>();
            fileCopier = MockRepository.GenerateMock<IFileListCopier>();
            configuration = new RosettaInstallConfiguration();
        }

        #endregion Setup/Teardown

        #region Tests

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Copier_Factory_Throws_Exception()
        {
            // The constructor rejects a null factory at once, before LoadConfiguration or Execute
            // can run.
            sut = new UpdateFileComponent(null);
        }

        [Test]
        public void Test_Set_File_Copier_Handles_Unexpected_Exception()
        {
            var expectedError = "Pones!";

            // The factory throws instead of returning a copier, so Execute has no copier to call
            // Copy on.
            copierFactory.Expect(c => c.GetFileCopier(configuration, UpdateAction.Upgrade)).Throw(new Exception(expectedError));

            sut = new UpdateFileComponent(copierFactory);
            sut.LoadConfiguration(configuration);
            // Execute must not rethrow; the test reads the returned result directly.
            var result = sut.Execute();

            copierFactory.AssertWasCalled(c => c.GetFileCopier(configuration, UpdateAction.Upgrade));
            Assert.AreEqual(result.Status, OperationStatus.Failure);
            // Only containment is checked, so the component may add its own wording around the
            // exception message "Pones!".
            Assert.IsTrue(result.Error.Contains(expectedError));
        }

        [Test]
        public void Test_Execute_Returns_Failure_When_File_Copier_Returns_Failure()
        {
            var expectedCopyResult = GetFailureFileCopyResult();

            copierFactory.Expect(c => c.GetFileCopier(configuration, UpdateAction.Upgrade)).Return(fileCopier);
            // The copier reports Failure with the error "Problems", which Execute is expected to
            // pass back unchanged.
            fileCopier.Expect(f => f.Copy()).Return(expectedCopyResult);

            sut = new UpdateFileComponent(copierFactory);
            sut.LoadConfiguration(configuration);
            var result = sut.Execute();

            copierFactory.AssertWasCalled(c => c.GetFileCopier(configuration, UpdateAction.Upgrade));            
            fileCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.AreEqual(result.Error, expectedCopyResult.Error);
        }

        [Test]
        public void Test_Execute()
        {
            var expectedCopyResult = GetSuccessFileCopyResult();

            copierFactory.Expect(c => c.GetFileCopier(configuration, UpdateAction.Upgrade)).Return(fileCopier);
            fileCopier.Expect(f => f.Copy()).Return(expectedCopyResult);

            sut = new UpdateFileComponent(copierFactory);
            sut.LoadConfiguration(configuration);
            var result = sut.Execute();

            copierFactory.AssertWasCalled(c => c.GetFileCopier(configuration, UpdateAction.Upgrade));
            fileCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.Success);
            // The success result carries string.Empty as its error, so Execute must not add a
            // message of its own on success.
            Assert.AreEqual(result.Error, expectedCopyResult.Error);
        }

        [Test]
        public void Test_Revert()
        {
            var helper = new ProgressHelper();

            sut = new UpdateFileComponent(copierFactory);
            sut.LoadConfiguration(configuration);
            // The handler is attached before Revert so the event raised during Revert is recorded.
            sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

            // Revert is called without any prior Execute, and no factory or copier expectations
            // are set.
            var result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            Assert.AreEqual(helper.EventCalls.Count, 1);
            Assert.AreNotEqual(helper.EventCalls[0].CurrentStateInfo, string.Empty);
            // A PercentComplete of -1 is the value the component sends for this step, together
            // with a non-empty state message.
            Assert.AreEqual(helper.EventCalls[0].PercentComplete, -1);
        }

        #endregion Tests

        #region Private Methods

        /// <summary>
        /// Builds the copy results the mocked copier returns: success with an empty error, and
        /// failure with a fixed error text.
        /// </summary>
        private FileListActionResult GetSuccessFileCopyResult()
        {
            return new FileListActionResult { Error = string.Empty, Status = OperationStatus.Success };
        }

        private FileListActionResult GetFailureFileCopyResult()
        {
            return new FileListActionResult { Error = "Problems", Status = OperationStatus.Failure};
        }

        #endregion Private Methods
    }
}
