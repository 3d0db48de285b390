/*
 * NUnit tests for UpdateBackUpComponent, using Rhino Mocks to stand in for the file system
 * manager, the copier factory and the file list copier it is given. The Execute tests expect this
 * order: check whether the backup path exists, create it only when it is missing, ask the factory
 * for a Copy copier, and run that copier's Copy. The Revert tests expect the factory to be asked
 * for a Revert copier, which is then run. Every test calls LoadConfiguration before Execute or
 * Revert. The tests check that thrown exceptions and failed copy results come back as FAILURE
 * results, and they count ProgressChanged events.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    using System;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem.Update;
    using GalraNo.Interfaces.Installation.Process.Update;
    using NUnit.Framework;
    using Rhino.Mocks;

    /// <summary>
    /// SetUp builds a fresh set of mocks before every test, so expectations and recorded calls from
    /// one test never carry into another.
    /// </summary>
    [TestFixture]
    public class TestUpdateBackUpComponent
    {
        /// <summary>
        /// Assigned inside each test rather than in SetUp, because the constructor tests need to
        /// pass null arguments.
        /// </summary>
        private UpdateBackUpComponent sut;
        private IUpdateFileListCopierFactory copierFactory;
        private IFileSystemManager fileSystemManager;
        /// <summary>
        /// A real configuration object, not a mock. The factory expectations match on this exact
        /// instance, so it must be the one handed to LoadConfiguration.
        /// </summary>
        private RosettaInstallConfiguration config;
        /// <summary>
        /// The factory mock hands this copier back only in tests that stub GetFileCopier to return
        /// it. Otherwise it is never reached.
        /// </summary>
        private IFileListCopier fileListCopier;

        [SetUp]
        public void SetUp()
        {
            this.copierFactory = MockRepository.GenerateMock<IUpdateFileListCopierFactory>();
            this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            this.config = new RosettaInstallConfiguration();
            this.fileListCopier = MockRepository.GenerateMock<IFileListCopier>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            // The constructor itself must throw, so the assignment never completes. The
            // ExpectedException attribute makes the test pass only on ArgumentNullException.
            this.sut = new UpdateBackUpComponent(
                 null,
                this.copierFactory);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Copier_Factory_Throws_Exception()
        {
            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                null);
        }

        [Test]
        public void Test_Create_Back_Up_Directory_Handles_Unexpected_Exception()
        {
            // The backup path sits under the install path. Only the backup path is used in the
            // file system expectations.
            string installPath = "c:\\Path1\\Path2";
            string backupPath = "c:\\Path1\\Path2\\XyZ";
            string expectedErrorMessage = "Columbo";

            this.config.InstallPath = installPath;
            this.config.BackUpPath = backupPath;

            // The very first file system step throws, so nothing after it should run. The factory
            // is left unstubbed in this test.
            this.fileSystemManager
                .Expect(f => f.DirectoryExists(backupPath))
                .Throw(new Exception(expectedErrorMessage));

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);

            // Execute must not let the exception escape. It has to return a result instead.
            OperationResult result = this.sut.Execute();

            this.fileSystemManager.AssertWasCalled(f => f.DirectoryExists(backupPath));
            // This proves the failure stopped the sequence before directory creation.
            this.fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(backupPath));

            Assert.AreEqual(result.Status, OperationStatus.FAILURE);
            // Contains rather than equality is used, so the component may wrap the exception text
            // in a longer message.
            Assert.IsTrue(result.Error.Contains(expectedErrorMessage));
        }

        [Test]
        public void Test_Copy_Files_Handles_Unexpected_Exception()
        {
            string installPath = "c:\\Path1\\Path2";
            string backupPath = "c:\\Path1\\Path2\\XyZ";
            string expectedErrorMessage = "Strativari";

            this.config.InstallPath = installPath;
            this.config.BackUpPath = backupPath;

            // Reporting the directory as already present means CreateDirectory is expected to be
            // skipped, as the assertion below checks.
            this.fileSystemManager
                .Expect(f => f.DirectoryExists(backupPath))
                .Return(true);

            this.copierFactory
                .Expect(c => c.GetFileCopier(this.config, UpdateAction.Copy))
                .Return(this.fileListCopier);

            // The failure is moved to the last step, so every earlier step is expected to have run
            // once.
            this.fileListCopier
                .Expect(f => f.Copy())
                .Throw(new Exception(expectedErrorMessage));

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = this.sut.Execute();

            this.fileSystemManager.AssertWasCalled(f => f.DirectoryExists(backupPath));
            this.fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(backupPath));

            this.copierFactory.AssertWasCalled(c => c.GetFileCopier(this.config, UpdateAction.Copy));

            this.fileListCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.FAILURE);
            Assert.IsTrue(result.Error.Contains(expectedErrorMessage));
        }

        [Test]
        public void Test_Execute_Returns_Failure_When_File_Copy_Returns_Failure()
        {
            string installPath = "c:\\Path1\\Path2";
            string backupPath = "c:\\Path1\\Path2\\XyZ";
            // ProgressHelper collects each ProgressChanged call in EventCalls, and the tests count
            // these calls.
            ProgressHelper helper = new ProgressHelper();

            FileListActionResult rosettaCopyResult = this.GetFailureFileCopyResult();

            this.config.InstallPath = installPath;
            this.config.BackUpPath = backupPath;

            // A missing directory is the case that should trigger CreateDirectory.
            this.fileSystemManager
                .Expect(f => f.DirectoryExists(backupPath))
                .Return(false);

            this.copierFactory
                .Expect(c => c.GetFileCopier(this.config, UpdateAction.Copy))
                .Return(this.fileListCopier);

            this.fileListCopier
                .Expect(f => f.Copy())
                .Return(rosettaCopyResult);

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);
            // The subscription is made after LoadConfiguration and before Execute, so every event
            // raised during Execute is counted.
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

            OperationResult result = this.sut.Execute();

            this.fileSystemManager.AssertWasCalled(f => f.DirectoryExists(backupPath));
            this.fileSystemManager.AssertWasCalled(f => f.CreateDirectory(backupPath));

            this.copierFactory.AssertWasCalled(c => c.GetFileCopier(this.config, UpdateAction.Copy));

            this.fileListCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.FAILURE);
            // Here the copier's error text is expected to be passed through exactly, unlike the
            // exception tests which only check Contains.
            Assert.AreEqual(result.Error, rosettaCopyResult.Error);
            // Two progress events are expected even though the copy fails, so the failure must not
            // cut off either notification.
            Assert.AreEqual(helper.EventCalls.Count, 2);
        }

        [Test]
        public void Test_Execute()
        {
            string installPath = "c:\\Path1\\Path2";
            string backupPath = "c:\\Path1\\Path2\\XyZ";
            ProgressHelper helper = new ProgressHelper();

            FileListActionResult rosettaCopyResult = this.GetSuccessFileCopyResult();

            this.config.InstallPath = installPath;
            this.config.BackUpPath = backupPath;

            this.fileSystemManager
                .Expect(f => f.DirectoryExists(backupPath))
                .Return(false);

            this.copierFactory
                .Expect(c => c.GetFileCopier(this.config, UpdateAction.Copy))
                .Return(this.fileListCopier);

            this.fileListCopier
                .Expect(f => f.Copy())
                .Return(rosettaCopyResult);

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

            OperationResult result = this.sut.Execute();

            this.fileSystemManager.AssertWasCalled(f => f.DirectoryExists(backupPath));
            this.fileSystemManager.AssertWasCalled(f => f.CreateDirectory(backupPath));

            this.copierFactory.AssertWasCalled(c => c.GetFileCopier(this.config, UpdateAction.Copy));

            this.fileListCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.SUCCESS);
            // Success also yields exactly two events, the same count as the failing copy.
            Assert.AreEqual(helper.EventCalls.Count, 2);
        }

        [Test]
        public void Test_Revert_Handles_Unexpected_Exception()
        {
            string expectedErrorMessage = "Galileo";

            // The Revert copier request throws, so no copier exists to run. The paths are left
            // unset because this test does not check the file system manager.
            this.copierFactory
                .Expect(c => c.GetFileCopier(this.config, UpdateAction.Revert))
                .Throw(new Exception(expectedErrorMessage));

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);

            // Revert must return a FAILURE result rather than throw.
            OperationResult result = this.sut.Revert();
            
            this.copierFactory.AssertWasCalled(c => c.GetFileCopier(this.config, UpdateAction.Revert));
            // The factory never returned the copier, so this confirms Copy is not called by some
            // other route.
            this.fileListCopier.AssertWasNotCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.FAILURE);
            Assert.IsTrue(result.Error.Contains(expectedErrorMessage));
        }

        [Test]
        public void Test_Revert_Returns_Failure_When_File_Copy_Returns_Failure()
        {
            // Unlike Execute, these Revert tests set no file system expectations. Only the factory
            // and copier are scripted.
            this.copierFactory
                .Expect(c => c.GetFileCopier(this.config, UpdateAction.Revert))
                .Return(this.fileListCopier);

            ProgressHelper helper = new ProgressHelper();

            FileListActionResult rosettaCopyResult = this.GetFailureFileCopyResult();

            this.fileListCopier
                .Expect(f => f.Copy())
                .Return(rosettaCopyResult);

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

            OperationResult result = this.sut.Revert();

            this.copierFactory.AssertWasCalled(c => c.GetFileCopier(this.config, UpdateAction.Revert));

            this.fileListCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.FAILURE);
            Assert.AreEqual(result.Error, rosettaCopyResult.Error);
            // Revert raises one progress event, compared with two for Execute, even when the copy
            // fails.
            Assert.AreEqual(helper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Revert()
        {
            this.copierFactory
                .Expect(c => c.GetFileCopier(this.config, UpdateAction.Revert))
                .Return(this.fileListCopier);

            ProgressHelper helper = new ProgressHelper();

            FileListActionResult rosettaCopyResult = this.GetSuccessFileCopyResult();

            this.fileListCopier
                .Expect(f => f.Copy())
                .Return(rosettaCopyResult);

            this.sut = new UpdateBackUpComponent(
                this.fileSystemManager,
                this.copierFactory);
            this.sut.LoadConfiguration(this.config);
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

            OperationResult result = this.sut.Revert();

            this.copierFactory.AssertWasCalled(c => c.GetFileCopier(this.config, UpdateAction.Revert));

            this.fileListCopier.AssertWasCalled(f => f.Copy());

            Assert.AreEqual(result.Status, OperationStatus.SUCCESS);
            // The successful Revert raises the same single event as the failing one.
            Assert.AreEqual(helper.EventCalls.Count, 1);
        }

        /// <summary>
        /// A successful copy result carries an empty error, so it adds nothing for the component to
        /// report.
        /// </summary>
        private FileListActionResult GetSuccessFileCopyResult()
        {
            return new FileListActionResult
            {
                Error = string.Empty,
                Status = OperationStatus.SUCCESS
            };
        }

        /// <summary>
        /// The fixed "Problems" text lets the failure tests compare the returned Error for exact
        /// equality.
        /// </summary>
        private FileListActionResult GetFailureFileCopyResult()
        {
            return new FileListActionResult
            {
                Error = "Problems",
                Status = OperationStatus.FAILURE
            };
        }
    }
}
