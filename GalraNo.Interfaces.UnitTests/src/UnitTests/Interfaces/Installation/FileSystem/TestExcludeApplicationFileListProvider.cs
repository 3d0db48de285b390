/*
 * Tests that ExcludeApplicationFileListProvider wraps another IFileListProvider and drops the
 * installer application and its manifest from the list that provider returns. SetUp seeds the
 * inner mock with five names, two of them to be excluded, and builds the wrapper around it.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
	using GalraNo.Interfaces.Installation.Contracts.Configuration;
	using GalraNo.Interfaces.Installation.Contracts.FileSystem;
	using GalraNo.Interfaces.Installation.FileSystem;
	using NUnit.Framework;
	using Rhino.Mocks;
	using System.Collections.Generic;

	[TestFixture]
	public class TestExcludeApplicationFileListProvider
	{
		#region Fields (3)
        
		ExcludeApplicationFileListProvider sut;

		IFileListProvider fileListProvider;
		List<string> fileList;

		#endregion fields



		#region Setup/Teardown

		[SetUp]
		public void SetUp()
		{
			fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
			// The excluded names sit at positions 2 and 4, among ordinary files, so the filter has
			// to remove them by name rather than by position.
			fileList = new List<string>()
			{
				"File1", "File2",
                ExcludeApplicationFileListProvider.InstallApplicationManifestFileName,
                "File3",
                ExcludeApplicationFileListProvider.InstallApplicationFileName
			};

			fileListProvider.Expect(f => f.GetFileList()).Return(fileList);

			sut = new ExcludeApplicationFileListProvider(fileListProvider);
		}

		#endregion Setup/Teardown

		#region Public Methods (1)
		[Test]
		public void Test_Get_File_List()
		{
			// Setup

			// Execute
			List<string> result = sut.GetFileList();

			// Assert
			Assert.AreEqual(result.Count, 3);

			// The remaining files keep their order: File1, File2 and File3, from source indices 0,
			// 1 and 3.
			Assert.AreEqual(result[0], this.fileList[0]);
			Assert.AreEqual(result[1], this.fileList[1]);
			Assert.AreEqual(result[2], this.fileList[3]);
		}
		#endregion Public Methods
	}
}
