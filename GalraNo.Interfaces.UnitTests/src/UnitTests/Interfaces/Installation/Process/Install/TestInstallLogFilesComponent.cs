#region

using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;
using NUnit.Framework;
using Rhino.Mocks;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
  [TestFixture]
  public class TestInstallLogFilesComponent
  {
    #region Constants and Fields

    private const string installPath = @"Path";
    /// <summary>
    /// The archive folder the Revert tests expect under installPath. The GetParentDirectory stub
    /// and the DeleteDirectory assertions use this exact string, so it must equal the path the
    /// component builds.
    /// </summary>
    private const string installPathFull = @"Path\LogFiles\LogArchive";
    private const string installPathFullParent = @"Path\LogFiles";
    /// <summary>
    /// The component takes this file's parent through GetParentDirectory, which the tests stub to
    /// return fiveSevenParentDirectory.
    /// </summary>
    private const string fiveSevenConfigFilePath = @"SourcePath\RosettaMgr.Exe.Config";
    private const string fiveSevenParentDirectory = @"SourcePath";

    private InstallLogFilesComponent sut;
    private IFileSystemManager fileSystemManager;

    /// <summary>
    /// NUnit reuses one fixture instance across tests, so this object and its UpgradeFromFiveSeven
    /// value carry over from test to test. That is why every test sets the flag itself before
    /// LoadConfiguration.
    /// </summary>
    private readonly RosettaInstallConfiguration configuration = new RosettaInstallConfiguration
                                                        {
                                                          InstallPath = installPath,
                                                          FiveSevenConfigFilePath = fiveSevenConfigFilePath
                                                        };

    /// <summary>
    /// These three names are returned by every listing stub; Test_Execute expects them to appear
    /// twice in CopiedFiles.
    /// </summary>
    private readonly List<string> fileList2 = new List<string>
                                      {
                                        "File4",
                                        "File5",
                                        "File6"
                                      };

    #endregion

    #region Setup/Teardown

    [SetUp]
    public void SetUp()
    {
      // A fresh mock per test means AssertWasNotCalled sees only that test's calls. Calls that are
      // not stubbed return default values (false or null), and several tests rely on that.
      fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();

      sut = new InstallLogFilesComponent(fileSystemManager);
    }

    #endregion

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_File_System_Manager_Throws_Exception()
    {
      // The constructor must reject null straight away; the instance built in SetUp plays no part
      // here.
      sut = new InstallLogFilesComponent(null);
    }

    [Test]
    public void Test_Execute_Handles_Execption_When_Source_Directory_Does_Not_Exist()
    {
      // Path.Combine gives SourcePath\LogFiles; this is the directory whose listing must never be
      // requested.
      string sourcePath = Path.Combine(fiveSevenParentDirectory, "LogFiles");
      fileSystemManager.Expect(f => f.GetParentDirectory(Arg<string>.Is.Anything)).Return(fiveSevenParentDirectory);
      // Only the archive path is stubbed to exist. The check on the source directory gets the mock
      // default of false, so the component skips copying and still reports SUCCESS.
      fileSystemManager.Expect(f => f.DirectoryExists(installPathFull)).Return(true);
      configuration.UpgradeFromFiveSeven = true;
      
      sut.LoadConfiguration(configuration);
      OperationResult response = sut.Execute();

      Assert.AreEqual(response.Status, OperationStatus.SUCCESS);
      Assert.AreEqual(sut.CopiedFiles.Count, 0);
      fileSystemManager.AssertWasNotCalled(f => f.GetAllFilesForDirectory(sourcePath));
    }

    [Test]
    public void Test_Execute_Handles_Exception_When_Copying()
    {
      // Used only in the closing assertion, which checks that CreateDirectory was not called for
      // this path.
      string destinationPath = LogFileHelper.CreateFullArchivePath(configuration.InstallPath);
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Return(true);
      fileSystemManager.Expect(f => f.GetParentDirectory(Arg<string>.Is.Anything)).Return(fiveSevenParentDirectory);
      // The listing throws. The component must catch it, return FAILED with the exception text in
      // Error, and record no copied files.
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Throw(new Exception("test handle exception"));
      configuration.UpgradeFromFiveSeven = true;

      sut.LoadConfiguration(configuration);
      OperationResult response = sut.Execute();

      Assert.AreEqual(response.Status, OperationStatus.FAILED);
      Assert.AreEqual(sut.CopiedFiles.Count, 0);
      Assert.IsTrue(response.Error.ToLower().Contains("test handle exception"));
      fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(destinationPath));
    }

    [Test]
    public void Test_Execute_Handles_Exception()
    {
      string destinationPath = LogFileHelper.CreateFullArchivePath(configuration.InstallPath);
      // The existence check throws, so Execute fails before anything is copied. The message must
      // pass through to response.Error.
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Throw(new Exception("test execute handles exception"));
      fileSystemManager.Expect(f => f.GetParentDirectory(Arg<string>.Is.Anything)).Return(fiveSevenParentDirectory);
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Return(fileList2).Repeat.Any();
      configuration.UpgradeFromFiveSeven = true;

      sut.LoadConfiguration(configuration);
      OperationResult response = sut.Execute();

      Assert.AreEqual(response.Status, OperationStatus.FAILED);
      Assert.AreEqual(sut.CopiedFiles.Count, 0);
      Assert.IsTrue(response.Error.ToLower().Contains("test execute handles exception"));
      fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(destinationPath));
    }

    [Test]
    public void Test_Execute()
    {
      string destinationPath = LogFileHelper.CreateFullArchivePath(configuration.InstallPath);
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Return(true);
      fileSystemManager.Expect(f => f.GetParentDirectory(Arg<string>.Is.Anything)).Return(fiveSevenParentDirectory);
      // With Repeat.Any, every listing call gets the same three names. A plain Expect would answer
      // only once.
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Return(fileList2).Repeat.Any();
      var progressHelper = new ProgressHelper();
      configuration.UpgradeFromFiveSeven = true;
 
      sut.LoadConfiguration(configuration);
      sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
      OperationResult response = sut.Execute();

      Assert.AreEqual(response.Status, OperationStatus.SUCCESS);
      // Six is two listings of three names each. Entries 3 to 5 repeat entries 0 to 2 in the same
      // order, as the checks below spell out.
      Assert.AreEqual(sut.CopiedFiles.Count, 6);
      Assert.AreEqual(sut.CopiedFiles[0], fileList2[0]);
      Assert.AreEqual(sut.CopiedFiles[1], fileList2[1]);
      Assert.AreEqual(sut.CopiedFiles[2], fileList2[2]);
      Assert.AreEqual(sut.CopiedFiles[3], fileList2[0]);
      Assert.AreEqual(sut.CopiedFiles[4], fileList2[1]);
      Assert.AreEqual(sut.CopiedFiles[5], fileList2[2]);
      // DirectoryExists answers true for every path here, so the archive directory counts as
      // present and must not be created.
      fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(destinationPath));
    }
    
    [Test]
    public void Test_Execute_Returns_When_Not_Upgrading_From_Five_Seven()
    {
      // With the flag off, Execute must return SUCCESS with no copying and no ProgressChanged
      // events. The mock has no stubs, so stray calls would fail silently, and the negative
      // assertions carry this test.
      configuration.UpgradeFromFiveSeven = false;
      var progressHelper = new ProgressHelper();
      sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
      sut.LoadConfiguration(configuration);

      OperationResult response = sut.Execute();

      Assert.AreEqual(OperationStatus.SUCCESS, response.Status);
      fileSystemManager.AssertWasNotCalled(f => f.CopyFile(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<bool>.Is.Anything));
      // ProgressHelper records each ProgressChanged call in EventCalls, so a count of zero means
      // the event never fired.
      Assert.AreEqual(progressHelper.EventCalls.Count, 0);
    }

    [Test]
    public void Test_Revert()
    {
      // Repeat.Any covers the existence checks made by both Execute and Revert.
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Return(true).Repeat.Any();
      fileSystemManager.Expect(f => f.GetParentDirectory(fiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);
      // Revert gets the archive folder's parent from GetParentDirectory, then deletes both the
      // archive and that parent, as the assertions below require.
      fileSystemManager.Expect(f => f.GetParentDirectory(installPathFull)).Return(installPathFullParent);
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Return(fileList2);
      configuration.UpgradeFromFiveSeven = true;

      sut.LoadConfiguration(configuration);
      sut.Execute();
      // Revert runs after Execute.
      OperationResult response = sut.Revert();

      Assert.AreEqual(response.Status, OperationStatus.SUCCESS);
      fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(installPathFull));
      fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(installPathFullParent));
    }

    [Test]
    public void Test_Revert_Returns_When_Not_Upgrading_From_Five_Seven()
    {
      configuration.UpgradeFromFiveSeven = false;
      sut.LoadConfiguration(configuration);

      // Revert runs with the flag off and without an earlier Execute. It must return SUCCESS and
      // make no file system calls at all.
      OperationResult response = sut.Revert();

      Assert.AreEqual(response.Status, OperationStatus.SUCCESS);
      fileSystemManager.AssertWasNotCalled(f => f.GetParentDirectory(Arg<string>.Is.Anything));
      fileSystemManager.AssertWasNotCalled(f => f.DirectoryExists(Arg<string>.Is.Anything));
      fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(Arg<string>.Is.Anything));
    }

    [Test]
    public void Test_Revert_Handles_Exception_While_Deleting()
    {
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Return(true).Repeat.Any();
      fileSystemManager.Expect(f => f.GetParentDirectory(fiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);
      fileSystemManager.Expect(f => f.GetParentDirectory(installPathFull)).Return(installPathFullParent);
      // The listing throws, so Execute fails. The message set here must still show up in Revert's
      // FAILED result, even though both deletions go ahead.
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Throw(new Exception("test handle exception")); 
      configuration.UpgradeFromFiveSeven = true;

      sut.LoadConfiguration(configuration);
      sut.Execute();
      OperationResult response = sut.Revert();

      Assert.AreEqual(response.Status, OperationStatus.FAILED);
      Assert.IsTrue(response.Error.ToLower().Contains("test handle exception"));
      fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(installPathFull));
      fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(installPathFullParent));
    }
    
    [Test]
    public void Test_Revert_Handles_Exception()
    {
      // The existence check throws, so Revert must fail with this message and delete nothing.
      // Deletion depends on that check, as the last test shows.
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Throw(new Exception("test revert handles exception"));
      fileSystemManager.Expect(f => f.GetParentDirectory(fiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);
      fileSystemManager.Expect(f => f.GetParentDirectory(installPathFull)).Return(installPathFullParent);
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Return(fileList2);
      configuration.UpgradeFromFiveSeven = true;

      sut.LoadConfiguration(configuration);
      sut.Execute();
      OperationResult response = sut.Revert();

      Assert.AreEqual(response.Status, OperationStatus.FAILED);
      Assert.IsTrue(response.Error.ToLower().Contains("test revert handles exception"));
      fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(installPathFull));
      fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(installPathFullParent));
    }

    [Test]
    public void Test_Revert_Handles__Target_Directory_Not_Existing()
    {
      // No directory exists, so Revert has nothing to remove. It skips both deletions and still
      // returns SUCCESS.
      fileSystemManager.Expect(f => f.DirectoryExists(Arg<string>.Is.Anything)).Return(false).Repeat.Any();
      fileSystemManager.Expect(f => f.GetParentDirectory(fiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);
      fileSystemManager.Expect(f => f.GetParentDirectory(installPathFull)).Return(installPathFullParent);
      fileSystemManager.Expect(f => f.GetAllFilesForDirectory(Arg<string>.Is.Anything)).Return(fileList2);
      configuration.UpgradeFromFiveSeven = true;

      sut.LoadConfiguration(configuration);
      sut.Execute();
      OperationResult response = sut.Revert();

      Assert.AreEqual(response.Status, OperationStatus.SUCCESS);
      fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(installPathFull));
      fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(installPathFullParent));
    }
  }
}
