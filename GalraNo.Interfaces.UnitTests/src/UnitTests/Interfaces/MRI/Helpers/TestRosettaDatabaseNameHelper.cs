/*
 * Checks that GetDatabaseServerNameFromSegment turns each '#' in a server segment into a
 * backslash. A segment with no '#' comes back unchanged.
 */
using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Helpers
{
	[TestFixture]
	public class TestRosettaDatabaseNameHelper
	{
		[Test]
		public void Test_Get_Database_Server_Name_From_Segment()
		{
			Assert.AreEqual("ABCDEFGH", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment("ABCDEFGH"));
			// Every '#' is replaced, not just the first: "AB#CDE#FGH" gives "AB\CDE\FGH", written
			// with escaped backslashes here.
			Assert.AreEqual("AB\\CDE\\FGH", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment("AB#CDE#FGH"));
		}

		public void Test_Get_Database_Server_Segment_From_Name()
		{
			Assert.AreEqual("ABCDEFGH", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment("ABCDEFGH"));
			Assert.AreEqual("ABCD#EFGH#", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment(@"ABCD\EFGH\"));
		}

		public void Test_Remove_Database_Slash()
		{
			Assert.AreEqual("ABCDEFGH", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment("ABCDEFGH"));
			Assert.AreEqual("ABCD#EFGH#", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment(@"ABCD\EFGH\"));
		}

		public void Test_Re_Add_Database_Slash()
		{
			Assert.AreEqual("ABCDEFGH", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment("ABCDEFGH"));
			Assert.AreEqual("AB\\CDE\\FGH", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment("AB#CDE#FGH"));
		}
	}
}
