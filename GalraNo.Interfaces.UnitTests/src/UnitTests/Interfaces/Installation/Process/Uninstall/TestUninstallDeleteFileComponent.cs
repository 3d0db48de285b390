/*
 * NUnit tests for UninstallDeleteFileComponent, which gets an IFileListDeleter from an
 * IFileListDeleterFactory. SetUp only creates fresh mocks of the factory and the deleter. Each
 * test sets its expectations, builds the component and loads the shared configuration before
 * acting. The tests expect Execute to ask the factory for a deleter for the loaded configuration,
 * call Delete, and pass the deleter's status through. An exception from the factory should become
 * a Failed result with its message. Revert should succeed, and deleter progress events should be
 * forwarded under the component's own state text.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Process.Uninstall;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Uninstall
{
    [TestFixture]
    class TestUninstallDeleteFileComponent
    {
        #region Setup

        private IFileListDeleterFactory fileListDeleterFactory;
        private IFileListDeleter fileListDeleter;
        private UninstallDeleteFileComponent sut;
        /// <summary>
        /// This is created with the fixture rather than in SetUp, so every test shares one empty
        /// configuration. The GetFileDeleter(config) expectations match on this argument.
        /// </summary>
        private RosettaInstallConfiguration config = new RosettaInstallConfiguration();

        

        [SetUp]
        public void SetUp ()
        {
            
            // New mocks for every test keep expectations and recorded calls from one test out of
            // the next.
            fileListDeleterFactory = MockRepository.GenerateMock < IFileListDeleterFactory >();
            fileListDeleter = MockRepository.GenerateMock < IFileListDeleter > ();
            
        }

        #endregion

        #region Constructor

        [Test]
        [ExpectedException ( typeof ( ArgumentNullException ) )]
        public void Test_Null_File_Deleter_Factory_Throws_Exception()
        {
            sut = new UninstallDeleteFileComponent ( null );
        }

        #endregion

        #region Execute Tests

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            // The factory throws before any deleter exists, which checks that Execute also catches
            // errors raised while getting the deleter.
            fileListDeleterFactory.Expect ( f => f.GetFileDeleter (config) ).Throw ( new Exception ("What") );
            sut = new UninstallDeleteFileComponent ( fileListDeleterFactory );
            sut.LoadConfiguration ( config );

            OperationResult actual = sut.Execute();

            Assert.AreEqual ( actual.Status, OperationStatus.Failed );
            Assert.IsTrue(actual.Error.Contains("What"));
            
        }

        [Test]
        public void Test_Execute_Returns_Failure_When_Delete_Fails ()
        {
            //Arrange
            FileListActionResult expected = GetFailureResult ();

            // The factory hands back the deleter mock, and that mock returns the failure result,
            // so the Failed status must come from Delete.
            fileListDeleterFactory.Expect ( f => f.GetFileDeleter ( config ) ).Return ( fileListDeleter );
            fileListDeleter.Expect ( f => f.Delete () ).Return ( expected );

            sut = new UninstallDeleteFileComponent ( fileListDeleterFactory );
            sut.LoadConfiguration ( config );

            //Act
            OperationResult actual = sut.Execute();

            //Assert
            Assert.AreEqual ( actual.Status, expected.Status );
            // These checks confirm the factory was given the loaded configuration and that Delete
            // was then called on the deleter it returned.
            fileListDeleterFactory.AssertWasCalled ( f => f.GetFileDeleter(config) );
            fileListDeleter.AssertWasCalled ( f => f.Delete () );
            
        }

        [Test]
        public void Test_Execute ()
        {
            //Arrange
            FileListActionResult expected = GetSuccessResult ();

            fileListDeleterFactory.Expect ( f => f.GetFileDeleter ( config ) ).Return ( fileListDeleter );
            fileListDeleter.Expect ( f => f.Delete () ).Return ( expected );

            sut = new UninstallDeleteFileComponent ( fileListDeleterFactory );
            sut.LoadConfiguration ( config );

            //Act
            OperationResult actual = sut.Execute ();

            //Assert
            Assert.AreEqual ( actual.Status , expected.Status );
            
        }

        #endregion

        #region Revert Tests

        [Test]
        public void Test_Revert ()
        {
            // This result is used only for its Success status. No expectations are set on either
            // mock in this test.
            FileListActionResult expected = GetSuccessResult ();

            sut = new UninstallDeleteFileComponent ( fileListDeleterFactory );
            sut.LoadConfiguration ( config );
           
            //Act
            OperationResult actual = sut.Revert ();

            //Assert
            Assert.AreEqual ( actual.Status , expected.Status );
        }

        #endregion

       #region Progress Tests

        [Test]
        public void Test_Component_Updates_Progress ()
        {
            //Arrange
            FileListActionResult expected = GetSuccessResult ();

            // The helper stores each progress event it receives in EventCalls, which the asserts
            // read in order.
            ProgressHelper progressReceiver = new ProgressHelper();
            fileListDeleterFactory.Expect ( f => f.GetFileDeleter ( config ) ).Return ( fileListDeleter );
            fileListDeleter.Expect ( f => f.Delete () ).Return ( expected );

            sut  = new UninstallDeleteFileComponent ( fileListDeleterFactory );
            sut.LoadConfiguration ( config );
            OperationResult actual = sut.Execute ();
            // The handler is attached after Execute has returned, so the test relies on the
            // component staying subscribed to the deleter's ProgressChanged event.
            sut.ProgressChanged += progressReceiver.ProgressHelper_ProgressUpdated;

            // In Rhino Mocks, "+= null" only names the event to raise. The fixture is the sender,
            // and the three events carry 30, 60 and 90 percent.
            fileListDeleter.Raise ( f => f.ProgressChanged += null, this,
                                   new ProgressEventArgs {CurrentStateInfo = "State1", PercentComplete = 30} );
            fileListDeleter.Raise ( f => f.ProgressChanged += null, this,
                                   new ProgressEventArgs {CurrentStateInfo = "State2", PercentComplete = 60} );
            fileListDeleter.Raise ( f => f.ProgressChanged += null, this,
                                  new ProgressEventArgs {CurrentStateInfo = "State3", PercentComplete = 90} );

            //Assert
            Assert.AreEqual ( actual.Status, expected.Status );
            // There must be one forwarded event per raised event. For example, State1 at 30 must
            // arrive as "Deleting Files..." at 30: the state text is replaced and the percentage
            // is kept.
            Assert.AreEqual(progressReceiver.EventCalls.Count, 3);
            Assert.AreEqual(progressReceiver.EventCalls[0].CurrentStateInfo, "Deleting Files...");
            Assert.AreEqual(progressReceiver.EventCalls[0].PercentComplete,30);

            Assert.AreEqual ( progressReceiver.EventCalls[1].CurrentStateInfo, "Deleting Files..." );
            Assert.AreEqual ( progressReceiver.EventCalls[1].PercentComplete, 60 );

            Assert.AreEqual ( progressReceiver.EventCalls[2].CurrentStateInfo, "Deleting Files..." );
            Assert.AreEqual ( progressReceiver.EventCalls[2].PercentComplete, 90 );





        }

        #endregion

        #region Helpers

        /// <summary>
        /// This builds a Success result listing completed files, and the tests compare only its
        /// Status.
        /// </summary>
        private FileListActionResult GetSuccessResult ()
        {
            FileListActionResult actionResult = new FileListActionResult
                                                    {
                                                        Status = OperationStatus.Success,
                                                        CompletedFiles = new List < string >
                                                                             {
                                                                                 "File1",
                                                                                 "File3",
                                                                                 "File3",
                                                                             }
                                                    };
            return actionResult;
        }

        /// <summary>
        /// This builds a Failed result with an error text and one completed file, and the test
        /// compares only its Status.
        /// </summary>
        private FileListActionResult GetFailureResult()
        {
            FileListActionResult actionResult = new FileListActionResult
            {
                Status = OperationStatus.Failed,
                Error = "Somethin Dun Went Rong",
                CompletedFiles = new List<string>
                                                                             {
                                                                                 "File1",
                                                                             }
            };
            return actionResult;
        }

        #endregion

    }
}
