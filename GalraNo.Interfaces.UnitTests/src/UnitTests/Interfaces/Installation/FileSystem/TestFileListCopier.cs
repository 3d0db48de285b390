/*
 * NUnit tests for FileListCopier, with Rhino Mocks standing in for the file system manager and the
 * file list provider. The constructor tests check that each null argument throws
 * ArgumentNullException. The Copy tests cover a missing source or destination directory, a null
 * file list, the copy calls made for each file, and progress events. Each Copy test follows the
 * same order: set expectations on the mocks, construct sut, call Copy, then inspect the result's
 * Status, CompletedFiles and Error.
 */
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
  [TestFixture]
  public class TestFileListCopier
  {
    private IFileSystemManager fileSystem;
    private IFileListProvider fileListProvider;
    private FileListCopier sut;
    /// <summary>
    /// The literal values Path1 and Path2 appear in the expected error messages and expected copy
    /// paths below, so changing them means updating those strings too.
    /// </summary>
    private string path1 = "Path1";
    private string path2 = "Path2";

    /// <summary>
    /// The five entries matter: the copy test checks both their order and count, and the progress
    /// test's 20-percent steps come from dividing by five.
    /// </summary>
    private System.Collections.Generic.List<string> fileList =
      new System.Collections.Generic.List<string> {"file1", "file2", "file3", "file4", "file5"};

    [SetUp]
    public void SetUp()
    {
      // SetUp runs before every test, so each test gets fresh mocks and no expectations or
      // recorded calls carry over between tests.
      fileSystem = MockRepository.GenerateMock<IFileSystemManager>();
      fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
    }

    [Test]
    [ExpectedException(typeof(System.ArgumentNullException))]
    public void Test_Null_File_System_Manager_Throws_Exception()
    {
      // The constructor itself must throw; the ExpectedException attribute makes the test pass
      // only if ArgumentNullException escapes.
      sut = new FileListCopier(null, fileListProvider, path1, path2);
    }

    [Test]
    [ExpectedException(typeof(System.ArgumentNullException))]
    public void Test_Null_File_List_Provider_Throws_Exception()
    {
      sut = new FileListCopier(fileSystem, null, path1, path2);
    }

    [Test]
    [ExpectedException(typeof(System.ArgumentNullException))]
    public void Test_Null_Source_Directory_Throws_Exception()
    {
      sut = new FileListCopier(fileSystem, fileListProvider, null, path2);
    }

    [Test]
    [ExpectedException(typeof(System.ArgumentNullException))]
    public void Test_Null_Destination_Directory_Throws_Exception()
    {
      sut = new FileListCopier(fileSystem, fileListProvider, path1, null);
    }

    [Test]
    public void Test_Non_Existent_Source_Directory_Returns_Error()
    {
      // Only the source is missing here, so the test isolates the source check from the
      // destination check.
      fileSystem.Expect(f => f.DirectoryExists(path1)).Return(false);
      fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
      fileListProvider.Expect(p => p.GetFileList()).Return(fileList);
      sut = new FileListCopier(fileSystem, fileListProvider, path1, path2);
      var actual = sut.Copy();
      Assert.AreEqual(actual.Status, OperationStatus.ERROR);
      // A count of zero shows that no file is reported as completed once the directory check
      // fails.
      Assert.AreEqual(actual.CompletedFiles.Count, 0);
      // The expected substring includes the System.Exception prefix, so Error must carry more than
      // the bare message text.
      Assert.IsTrue(actual.Error.Contains("System.Exception: Source Path (Path1) does not exist."));
    }

    [Test]
    public void Test_Non_Existent_Destination_Directory_Returns_Error()
    {
      fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
      fileSystem.Expect(f => f.DirectoryExists(path2)).Return(false);
      fileListProvider.Expect(p => p.GetFileList()).Return(fileList);
      sut = new FileListCopier(fileSystem, fileListProvider, path1, path2);
      var actual = sut.Copy();
      Assert.AreEqual(actual.Status, OperationStatus.ERROR);
      Assert.AreEqual(actual.CompletedFiles.Count, 0);
      Assert.IsTrue(actual.Error.Contains("System.Exception: Destination Path (Path2) does not exist."));
    }

    [Test]
    public void Test_File_List_Provider_Returning_Null_File_List_Returns_Error()
    {
      fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
      fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
      // Both directories exist, so the only fault left is the null list, which must produce an
      // error result rather than an exception.
      fileListProvider.Expect(p => p.GetFileList()).Return(null);
      sut = new FileListCopier(fileSystem, fileListProvider, path1, path2);
      var actual = sut.Copy();
      Assert.AreEqual(actual.Status, OperationStatus.ERROR);
      Assert.AreEqual(actual.CompletedFiles.Count, 0);
      Assert.IsTrue(actual.Error.Contains("list is null"));
    }

    [Test]
    public void Test_Copy_Copies_Files()
    {
      fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
      fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
      fileListProvider.Expect(p => p.GetFileList()).Return(fileList);
      sut = new FileListCopier(fileSystem, fileListProvider, path1, path2);
      var actual = sut.Copy();
      Assert.AreEqual(actual.Status, OperationStatus.SUCCESS);
      Assert.AreEqual(actual.CompletedFiles.Count, 5);
      Assert.AreEqual(actual.CompletedFiles[0], fileList[0]);
      Assert.AreEqual(actual.CompletedFiles[1], fileList[1]);
      Assert.AreEqual(actual.CompletedFiles[2], fileList[2]);
      Assert.AreEqual(actual.CompletedFiles[3], fileList[3]);
      Assert.AreEqual(actual.CompletedFiles[4], fileList[4]);

      // With a generated mock, CopyFile does nothing. These checks confirm that each path is
      // joined with a backslash and that the third argument is true.
      fileSystem.AssertWasCalled(f => f.CopyFile(@"Path1\file1", @"Path2\file1", true));
      fileSystem.AssertWasCalled(f => f.CopyFile(@"Path1\file2", @"Path2\file2", true));
      fileSystem.AssertWasCalled(f => f.CopyFile(@"Path1\file3", @"Path2\file3", true));
      fileSystem.AssertWasCalled(f => f.CopyFile(@"Path1\file4", @"Path2\file4", true));
      fileSystem.AssertWasCalled(f => f.CopyFile(@"Path1\file5", @"Path2\file5", true));
    }

    [Test]
    public void Test_Copy_Updates_Progress()
    {
      fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
      fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
      fileListProvider.Expect(p => p.GetFileList()).Return(fileList);
      // The tester collects each raised progress event in EventCalls, which is read below in
      // order.
      var tester = new ProgressHelper();
      sut = new FileListCopier(fileSystem, fileListProvider, path1, path2);

      // The handler must be subscribed before Copy runs, or no events would be recorded.
      sut.ProgressChanged += tester.ProgressHelper_ProgressUpdated;

      var actual = sut.Copy();

      Assert.AreEqual(actual.Status, OperationStatus.SUCCESS);
      // One event per file. The percentage is files done over total times 100, so 1 of 5 gives 20
      // and 5 of 5 gives 100, with CurrentStateInfo left empty each time.
      Assert.AreEqual(tester.EventCalls.Count, 5);

      Assert.AreEqual(tester.EventCalls[0].CurrentStateInfo, string.Empty);
      Assert.AreEqual(tester.EventCalls[0].PercentComplete, 20);

      Assert.AreEqual(tester.EventCalls[1].CurrentStateInfo, string.Empty);
      Assert.AreEqual(tester.EventCalls[1].PercentComplete, 40);

      Assert.AreEqual(tester.EventCalls[2].CurrentStateInfo, string.Empty);
      Assert.AreEqual(tester.EventCalls[2].PercentComplete, 60);

      Assert.AreEqual(tester.EventCalls[3].CurrentStateInfo, string.Empty);
      Assert.AreEqual(tester.EventCalls[3].PercentComplete, 80);

      Assert.AreEqual(tester.EventCalls[4].CurrentStateInfo, string.Empty);
      Assert.AreEqual(tester.EventCalls[4].PercentComplete, 100);
    }
  }
}
