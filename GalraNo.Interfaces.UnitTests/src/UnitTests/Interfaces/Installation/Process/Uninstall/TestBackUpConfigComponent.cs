/*
 * NUnit tests for BackUpConfigComponent, with its IFileSystemManager replaced by a Rhino Mocks
 * mock. Before each test, SetUp builds a configuration holding an install path and a backup path
 * and works out the expected source and destination with ConfigFileHelper.CreateFullConfigPath. It
 * then constructs the component and loads that configuration. The tests expect a null file system
 * to be rejected and Revert to report success. They expect Execute to copy the config file from
 * the install location to the backup location, and a copy exception to come back as a Failed
 * result carrying the exception's message.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Uninstall;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Uninstall
{
    [TestFixture]
    public class TestBackUpConfigComponent
    {
        #region Setup

        /// <summary>
        /// The paths only reach the mocked manager and the path helper, so no real drive is used.
        /// </summary>
        private string installPath = @"x:\b" ;
        private string backupPath = "y:\\a";

        private BackUpConfigComponent sut;
        private RosettaInstallConfiguration config;
        private IFileSystemManager fileSystem;

        private string expectedSourcePath;
        private string expectedDestinationPath ;



        [SetUp]
        public void SetUp ()
        {
            // Using the same helper as the component keeps these expectations independent of the
            // exact file name it appends.
            expectedSourcePath = ConfigFileHelper.CreateFullConfigPath ( installPath ) ;
            expectedDestinationPath = ConfigFileHelper.CreateFullConfigPath ( backupPath ) ;
            fileSystem = MockRepository.GenerateMock <IFileSystemManager> ();
            config = new RosettaInstallConfiguration
                              {
                                  InstallPath = installPath, 
                                  ConfigBackUpPath = backupPath
                              } ;

            
            // Configuration is loaded here, ahead of any Execute or Revert call in the tests
            // below.
            sut = new BackUpConfigComponent ( fileSystem );
            sut.LoadConfiguration ( config );

        }

        #endregion

        #region Constructor

        [Test]
        [ExpectedException (typeof ( ArgumentNullException ) )]
        public void Test_Null_File_System_Throws_Exception ()
        {
            // The instance built in SetUp is replaced and unused in this test.
            sut = new BackUpConfigComponent ( null );
        }

        #endregion

        #region Revert Tests

        [Test]
        public void Test_Revert ()
        {
            OperationResult actual = sut.Revert ();
            Assert.AreEqual ( actual.Status , OperationStatus.Success );
        }

        #endregion

        #region Execute Tests

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception ()
        {
            // The expectation matches only these exact arguments, and the "Zipper" marker lets the
            // test find the message in Error.
            fileSystem.Expect ( f => f.CopyFile ( expectedSourcePath , expectedDestinationPath , true ) )
                      .Throw ( new Exception ( "Zipper" ) );

            
            OperationResult actual = sut.Execute ();

            Assert.AreEqual ( actual.Status , OperationStatus.Failed );
            Assert.IsTrue ( actual.Error.Contains ( "Zipper" ) );
        }

        [Test]
        public void Test_Execute ()
        {
            OperationResult actual = sut.Execute ();

            // This checks both paths and the true flag, proving the copy runs from install to
            // backup location and not the reverse.
            fileSystem.AssertWasCalled ( f => f.CopyFile ( expectedSourcePath, expectedDestinationPath, true ) );
            Assert.AreEqual ( actual.Status , OperationStatus.Success );

        }

        #endregion

    }
}
