/*
 * Tests that ExcludeConfigFileListProvider filters the list from a wrapped IFileListProvider mock.
 * It removes the installer application, its manifest and the manager config file. SetUp supplies
 * eight names, three of them to be removed, and the single test checks the five survivors and
 * their order.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
	using GalraNo.Interfaces.Installation.FileSystem;
	using GalraNo.Interfaces.Installation.Helpers;
	using NUnit.Framework;
	using Rhino.Mocks;
	using System.Collections.Generic;
	using GalraNo.Interfaces.Installation.Contracts.FileSystem;

	[TestFixture]
	public class TestExcludeConfigFileListProvider
	{
		#region Fields (3)

		ExcludeConfigFileListProvider sut;

		IFileListProvider fileListProvider;
		List<string> fileList;

		#endregion fields

		#region Setup/Teardown

		[SetUp]
		public void SetUp()
		{
			fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
			// The config name is lower-cased, so the match on it must not depend on the casing of
			// the constant itself.
			fileList = new List<string>()
			{
				"File1",
                ExcludeApplicationFileListProvider.InstallApplicationManifestFileName,
                "File2", "File3",
                ExcludeApplicationFileListProvider.InstallApplicationFileName,
                "File4", ConfigFileHelper.RosettaManagerConfigFilename.ToLower(),
				"File5"
			};

			fileListProvider.Expect(f => f.GetFileList()).Return(fileList);

			sut = new ExcludeConfigFileListProvider(fileListProvider);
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
			Assert.AreEqual(result.Count, 5);

			// The survivors come from source indices 0, 2, 3, 5 and 7, that is File1 to File5 in
			// their original order.
			Assert.AreEqual(result[0], this.fileList[0]);
			Assert.AreEqual(result[1], this.fileList[2]);
			Assert.AreEqual(result[2], this.fileList[3]);
			Assert.AreEqual(result[3], this.fileList[5]);
			Assert.AreEqual(result[4], this.fileList[7]);
		}
		#endregion Public Methods
	}
}
