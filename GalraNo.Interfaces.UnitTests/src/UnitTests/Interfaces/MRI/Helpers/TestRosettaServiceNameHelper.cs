/*
 * Checks RosettaServiceNameHelper, which reads and builds names of the form
 * server.database.instance.RosettaService. The server segment may itself hold dots and '#', so the
 * database, instance and prefix must be found counting from the right end. The third case in most
 * tests uses such a dotted server segment to catch left-to-right parsing. The builders join parts
 * with dots and do not escape '#' or '.' in the server.
 */
using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Helpers
{
	[TestFixture]
	public class TestRosettaServiceNameHelper
	{
		[Test]
		public void Test_Get_Monitor_Service_Name_From_Main_Service_Name()
		{
			// Only the trailing "RosettaService" is swapped for "RosettaMonitorService";
			// everything before it is kept as is.
			var monitorServiceName = RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName("DBServer.Database1.1.RosettaService");
			Assert.AreEqual(monitorServiceName, "DBServer.Database1.1.RosettaMonitorService");

			monitorServiceName = RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName("DBServer2.Database2.1.RosettaService");
			Assert.AreEqual(monitorServiceName, "DBServer2.Database2.1.RosettaMonitorService");

			// The extra dot in the server part must not change the result; the swap still touches
			// only the last segment.
			monitorServiceName = RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName("DBServer.Server2.Database2.1.RosettaService");
			Assert.AreEqual(monitorServiceName, "DBServer.Server2.Database2.1.RosettaMonitorService");
		}

		[Test]
		public void Test_Get_FTP_Service_Name_From_Main_Service_Name()
		{
			var ftpServiceName = RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName("DBServer.Database1.2.RosettaService");
			Assert.AreEqual(ftpServiceName, "DBServer.Database1.2.RosettaFTPService");

			ftpServiceName = RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName("DBServer2.Database2.2.RosettaService");
			Assert.AreEqual(ftpServiceName, "DBServer2.Database2.2.RosettaFTPService");

			// Same suffix swap for FTP, with the dotted server "Server.ServerContnd" kept whole.
			ftpServiceName = RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName("Server.ServerContnd.Database2.2.RosettaService");
			Assert.AreEqual(ftpServiceName, "Server.ServerContnd.Database2.2.RosettaFTPService");
		}

		[Test]
		public void Test_Get_Database_Prefix_From_Main_Service_Name()
		{
			// The prefix is everything before the final ".RosettaService" segment, i.e. server,
			// database and instance.
			var prefix = RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName("DBServer.Database2.3.RosettaService");
			Assert.AreEqual(prefix, "DBServer.Database2.3");

			prefix = RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName("DBServer2.Database2.3.RosettaService");
			Assert.AreEqual(prefix, "DBServer2.Database2.3");

			// Here the prefix spans five segments, "ServerA.ServerB.Database2.3", so it cannot be
			// a fixed number of dot-separated parts from the left.
			prefix = RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName("ServerA.ServerB.Database2.3.RosettaService");
			Assert.AreEqual(prefix, "ServerA.ServerB.Database2.3");
		}

		[Test]
		public void Test_Get_Database_Name_From_Main_Service_Name()
		{
			// The database name is the third segment from the end. Splitting
			// "DBServ.ServerContind.Database3.1.RosettaService" on '.' gives five parts with
			// "Database3" at index 2, whereas the second part from the left would give
			// "ServerContind".
			var databaseName = RosettaServiceNameHelper.GetDatabaseNameFromMainServiceName("DBServer.Database1.1.RosettaService");
			Assert.AreEqual(databaseName, "Database1");

			databaseName = RosettaServiceNameHelper.GetDatabaseNameFromMainServiceName("DBServer2.Database2.1.RosettaService");
			Assert.AreEqual(databaseName, "Database2");

			databaseName = RosettaServiceNameHelper.GetDatabaseNameFromMainServiceName("DBServ.ServerContind.Database3.1.RosettaService");
			Assert.AreEqual(databaseName, "Database3");
		}

		[Test]
		public void Test_Get_Instance_Number_From_Main_Service_Name()
		{
			// The instance number is returned as a string, taken from the segment just before
			// "RosettaService".
			var instanceNumber = RosettaServiceNameHelper.GetInstanceNumberFromMainServiceName("DBServer.Database1.3.RosettaService");
			Assert.AreEqual(instanceNumber, "3");

			instanceNumber = RosettaServiceNameHelper.GetInstanceNumberFromMainServiceName("DBServer2.Database2.2.RosettaService");
			Assert.AreEqual(instanceNumber, "2");

			instanceNumber = RosettaServiceNameHelper.GetInstanceNumberFromMainServiceName("DBServ.ServerContind.Database3.1.RosettaService");
			Assert.AreEqual(instanceNumber, "1");
		}

		[Test]
		public void Test_Get_Server_Segment_From_Main_Service_Name()
		{
			// The server segment is everything before the database name, returned without any '#'
			// conversion.
			var serverSegment = RosettaServiceNameHelper.GetServerSegmentFromMainServiceName("DBServer.Database1.2.RosettaService");
			Assert.AreEqual(serverSegment, "DBServer");

			serverSegment = RosettaServiceNameHelper.GetServerSegmentFromMainServiceName("DBServer2.Database2.2.RosettaService");
			Assert.AreEqual(serverSegment, "DBServer2");

			serverSegment = RosettaServiceNameHelper.GetServerSegmentFromMainServiceName("dbhost-33#sql2008.Database2.2.RosettaService");
			Assert.AreEqual(serverSegment, "dbhost-33#sql2008");

			// A dot inside the server, as in "dbhost-33.example#sql2008", stays part of the server
			// segment, again because parsing counts from the right.
			serverSegment = RosettaServiceNameHelper.GetServerSegmentFromMainServiceName("dbhost-33.example#sql2008.Database2.2.RosettaService");
			Assert.AreEqual(serverSegment, "dbhost-33.example#sql2008");
		}

		[Test]
		public void Test_Get_Main_Service_Name_From_Database_Server_And_Number()
		{
			// The name is built as server + "." + database + "." + number + ".RosettaService",
			// with the integer written in decimal.
			var mainServiceName = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber("DBServer", "Database1", 2);
			Assert.AreEqual(mainServiceName, "DBServer.Database1.2.RosettaService");

			mainServiceName = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber("DBSer#ver2", "Database2", 1);
			Assert.AreEqual(mainServiceName, "DBSer#ver2.Database2.1.RosettaService");

			// '#' and '.' in the server argument are copied verbatim, so the result parses back
			// with the same server segment.
			mainServiceName = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber("DBSer.DBSer#ver2", "Database3", 4);
			Assert.AreEqual(mainServiceName, "DBSer.DBSer#ver2.Database3.4.RosettaService");
		}

		[Test]
		public void Test_Get_Environment_String_From_Database_Server_And_Number()
		{
			// Gives the main service name without its ".RosettaService" suffix, e.g.
			// "DBServer.Database1.2", matching what the prefix parser returns for that name.
			var environmentString = RosettaServiceNameHelper.GetEnvironmentStringFromDatabaseServerAndNumber("DBServer", "Database1", 2);
			Assert.AreEqual(environmentString, "DBServer.Database1.2");

			environmentString = RosettaServiceNameHelper.GetEnvironmentStringFromDatabaseServerAndNumber("DBServer2", "Database2", 1);
			Assert.AreEqual(environmentString, "DBServer2.Database2.1");

			environmentString = RosettaServiceNameHelper.GetEnvironmentStringFromDatabaseServerAndNumber("DBSer.ver2", "Database3", 3);
			Assert.AreEqual(environmentString, "DBSer.ver2.Database3.3");
		}
	}
}
