using System;
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.FileSystem.Install;
using GalraNo.Interfaces.Installation.Process.Install;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    #region Class - TestInstallFileComponent

    /// <summary>
    /// Tests the install file component.
    /// </summary>
    [TestFixture]
    public class TestInstallFileComponent
    {
        #region SetUp

        /// <summary>
        /// Sets up for the tests.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            // Fresh mocks are made before every test, so expectations and recorded calls from one
            // test cannot affect another test's AssertWasCalled checks.
            copierFactory = MockRepository.GenerateMock<IInstallFileListCopierFactory>();
            deleterFactory = MockRepository.GenerateMock<IFileListDeleterFactory>();
            fileCopier = MockRepository.GenerateMock<IFileListCopier>();
            fileDeleter = MockRepository.GenerateMock<IFileListDeleter>();
        }

        #endregion

        #region Tests

        /// <summary>
        /// Tests the constructor throws when given a null file list copier factory.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Copier_Factory_Throws_Exception()
        {
            // ExpectedException makes the test pass only if the constructor throws
            // ArgumentNullException, so the assignment to sut never finishes.
            sut = new InstallFileComponent(null, deleterFactory);
        }

        /// <summary>
        /// Tests the constructor throws when given a null file list deleter factory.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Deleter_Factory_Throws_Exception()
        {
            sut = new InstallFileComponent(copierFactory, null);
        }

        /// <summary>
        /// Tests that Execute properly handles exceptions.
        /// </summary>
        [Test]
        public void Test_Execute_Handles_Exception()
        {
            // The factory returns fileCopier only when it is passed this exact configuration
            // object, and Copy then throws. Execute must return a result instead of letting the
            // exception escape, or the test fails at the call itself.
            copierFactory.Expect(f => f.GetFileCopier(configuration)).Return(fileCopier);
            fileCopier.Expect(f => f.Copy()).Throw(new Exception("bramble"));

            sut = new InstallFileComponent(copierFactory, deleterFactory);
            sut.LoadConfiguration(configuration);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // The exception message has to appear in the returned error text; lowercasing both
            // sides makes the check ignore case.
            Assert.IsTrue(result.Error.ToLower().Contains("bramble"));

            copierFactory.AssertWasCalled(f => f.GetFileCopier(configuration));
            fileCopier.AssertWasCalled(f => f.Copy());
        }

        /// <summary>
        /// Tests that Execute when copy returns failure.
        /// </summary>
        [Test]
        public void Test_Execute_When_Copy_Returns_Failure()
        {
            copierFactory.Expect(f => f.GetFileCopier(configuration)).Return(fileCopier);
            // Copy returns a Failed result with a non-empty error, instead of throwing, to check
            // that a reported failure is also mapped to Failed.
            fileCopier.Expect(f => f.Copy()).Return(GetFileListFailureResult());

            sut = new InstallFileComponent(copierFactory, deleterFactory);
            sut.LoadConfiguration(configuration);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.AreNotEqual(result.Error, String.Empty);

            copierFactory.AssertWasCalled(f => f.GetFileCopier(configuration));
            fileCopier.AssertWasCalled(f => f.Copy());
        }

        /// <summary>
        /// Tests that Execute was successful.
        /// </summary>
        [Test]
        public void Test_Execute()
        {
            copierFactory.Expect(f => f.GetFileCopier(configuration)).Return(fileCopier);
            fileCopier.Expect(f => f.Copy()).Return(GetFileListSuccessResult());
            // The handler is attached before Execute so that any progress events raised during the
            // copy reach it.
            var reporter = new ProgressHelper();

            sut = new InstallFileComponent(copierFactory, deleterFactory);
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += reporter.ProgressHelper_ProgressUpdated;
            
            var result = sut.Execute();

            // A Complete copy result should map to a Complete operation status.
            Assert.AreEqual(result.Status, OperationStatus.Complete);

            copierFactory.AssertWasCalled(f => f.GetFileCopier(configuration));
            fileCopier.AssertWasCalled(f => f.Copy());
        }

        /// <summary>
        /// Tests that Revert properly handles exceptions.
        /// </summary>
        [Test]
        public void Test_Revert_Handles_Exception()
        {
            // In each Revert test, Execute runs first with a failing copy, so Revert is exercised
            // after a copy that did not fully succeed.
            var copyResult = GetFileListFailureResult();
            copierFactory.Expect(f => f.GetFileCopier(configuration)).Return(fileCopier);
            fileCopier.Expect(f => f.Copy()).Return(copyResult);
            deleterFactory.Expect(d => d.GetFileDeleter(configuration)).Return(fileDeleter);
            // The thrown Exception has no message, so the test can only check that Revert's error
            // is non-empty, not its wording.
            fileDeleter.Expect(f => f.Delete()).Throw(new Exception());

            sut = new InstallFileComponent(copierFactory, deleterFactory);
            sut.LoadConfiguration(configuration);
            // Execute's own result is ignored here; it only sets up the state that Revert works
            // from, and the copier assertions below confirm that it ran.
            sut.Execute();

            var result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.AreNotEqual(result.Error, String.Empty);

            copierFactory.AssertWasCalled(f => f.GetFileCopier(configuration));
            fileCopier.AssertWasCalled(f => f.Copy());
            deleterFactory.AssertWasCalled(d => d.GetFileDeleter(configuration));
            fileDeleter.AssertWasCalled(f => f.Delete());
        }

        /// <summary>
        /// Tests that Revert when deleter returns failure.
        /// </summary>
        [Test]
        public void Test_Revert_When_Deleter_Returns_Failure()
        {
            var copyResult = GetFileListFailureResult();
            var deleteResult = GetFileListFailureResult();
            copierFactory.Expect(f => f.GetFileCopier(configuration)).Return(fileCopier);
            fileCopier.Expect(f => f.Copy()).Return(copyResult);
            deleterFactory.Expect(d => d.GetFileDeleter(configuration)).Return(fileDeleter);
            fileDeleter.Expect(f => f.Delete()).Return(deleteResult);
            

            sut = new InstallFileComponent(copierFactory, deleterFactory);
            sut.LoadConfiguration(configuration);
            sut.Execute();

            var result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // The deleter's error text ("Everything You Are Doing Is Bad") must be carried into
            // Revert's error, compared without regard to case.
            Assert.IsTrue(result.Error.ToLower().Contains(deleteResult.Error.ToLower()));

            copierFactory.AssertWasCalled(f => f.GetFileCopier(configuration));
            fileCopier.AssertWasCalled(f => f.Copy());
            deleterFactory.AssertWasCalled(d => d.GetFileDeleter(configuration));
            fileDeleter.AssertWasCalled(f => f.Delete());
        }

        /// <summary>
        /// Tests Revert.
        /// </summary>
        [Test]
        public void Test_Revert()
        {
            var copyResult = GetFileListFailureResult();
            // Only the delete result differs from the previous test, so the Complete status
            // asserted below depends on the deleter succeeding, even though the copy failed.
            var deleteResult = GetFileListSuccessResult();
            copierFactory.Expect(f => f.GetFileCopier(configuration)).Return(fileCopier);
            fileCopier.Expect(f => f.Copy()).Return(copyResult);
            deleterFactory.Expect(d => d.GetFileDeleter(configuration)).Return(fileDeleter);
            fileDeleter.Expect(f => f.Delete()).Return(deleteResult);

            sut = new InstallFileComponent(copierFactory, deleterFactory);
            sut.LoadConfiguration(configuration);
            sut.Execute();

            var result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Complete);

            copierFactory.AssertWasCalled(f => f.GetFileCopier(configuration));
            fileCopier.AssertWasCalled(f => f.Copy());
            deleterFactory.AssertWasCalled(d => d.GetFileDeleter(configuration));
            fileDeleter.AssertWasCalled(f => f.Delete());
        }

        #endregion

        #region Helpers

        /// <summary>
        /// Gets the file list failure result.
        /// </summary>
        private FileListActionResult GetFileListFailureResult()
        {
            // The fixed error text is non-empty, which the AreNotEqual and Contains checks on
            // Error depend on.
            return new FileListActionResult()
                       {
                           Status = OperationStatus.Failed,
                           CompletedFiles = fileList2,
                           Error = "Everything You Are Doing Is Bad"
                       };
        }

        /// <summary>
        /// Gets the file list success result.
        /// </summary>
        private FileListActionResult GetFileListSuccessResult()
        {
            // Error is left unset here, because a successful result carries no error text.
            return new FileListActionResult()
                       {
                           Status = OperationStatus.Complete,
                           CompletedFiles = fileList2
                       };
        }

        /// <summary>
        /// Gets the failure result.
        /// </summary>
        private OperationResult GetFailureResult()
        {
            return new OperationResult()
                       {
                           Status = OperationStatus.Failed,
                           Error = "The Joyfulness Is Over"
                       };
        }


        /// <summary>
        /// Gets the success result.
        /// </summary>
        private OperationResult GetSuccessResult()
        {
            return new OperationResult()
                       {
                           Status = OperationStatus.Complete
                       };
        }


        #endregion

        #region Fields


        /// <summary>
        /// Reassigned in every test that builds a component, so no component state is carried
        /// between tests.
        /// </summary>
        InstallFileComponent sut;
        

        IInstallFileListCopierFactory copierFactory;
        IFileListDeleterFactory deleterFactory;
        IFileListCopier fileCopier;
        IFileListDeleter fileDeleter;
        /// <summary>
        /// SetUp does not reset this field, so the same instance serves every test, and every
        /// expectation matches against that one object.
        /// </summary>
        RosettaInstallConfiguration configuration = new RosettaInstallConfiguration()
                                                        {
                                                            InstallPath = "Path"
                                                        };

        List<string> fileList = new List<string>() { "File1", "File2", "File3" };
        List<string> fileList2 = new List<string>() { "File4", "File5", "File6" };
        #endregion
    }

    #endregion
}
