/*
 * Checks two path helpers in ServiceProviderHelper. CleanManagementObjectPath strips the double
 * quotes around an executable path, and GetContainingDirectory returns the part before the last
 * backslash, with no trailing separator.
 */
using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Services
{
	[TestFixture]
	public class TestDefaultWindowsServiceProvider
	{
		[Test]
		public void Test_Clean_Management_Object_Path()
		{
			// In a verbatim string "" is one quote character, so the input is the path wrapped in
			// a quote at each end.
			var cleanString = ServiceProviderHelper.CleanManagementObjectPath(@"""C:\code_NGMain\Main\Bin\FTPService.exe""");
			Assert.AreEqual(cleanString, @"C:\code_NGMain\Main\Bin\FTPService.exe");
			
			cleanString = ServiceProviderHelper.CleanManagementObjectPath(@"""C:\code_NGMain\Main\Bin\RosettaInterfaceMonitor.exe""");
			Assert.AreEqual(cleanString, @"C:\code_NGMain\Main\Bin\RosettaInterfaceMonitor.exe");
		}

		[Test]
		public void Test_Get_Containing_Directory()
		{
			// Only the file name after the last backslash is removed; the inner folders are kept.
			var directoryString = ServiceProviderHelper.GetContainingDirectory(@"C:\code_NGMain\Main\Bin\FTPService.exe");
			Assert.AreEqual(directoryString, @"C:\code_NGMain\Main\Bin");
			
			directoryString = ServiceProviderHelper.GetContainingDirectory(@"C:\code_NGMain\Main\Bin\RosettaInterfaceMonitor.exe");
			Assert.AreEqual(directoryString, @"C:\code_NGMain\Main\Bin");
		}
	}
}
