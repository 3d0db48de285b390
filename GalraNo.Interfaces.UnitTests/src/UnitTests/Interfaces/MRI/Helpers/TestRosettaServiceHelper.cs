/*
 * Checks that GetRosettaEnvironmentForRosettaService builds a service set from a main service
 * summary. The main name is the summary's Name unchanged, and the monitor and FTP names replace
 * the trailing "RosettaService" with "RosettaMonitorService" and "RosettaFTPService".
 */
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Helpers
{
	[TestFixture]
	public class TestRosettaServiceHelper
	{
		[Test]
		public void Test_Get_Rosetta_Environment_For_Rosetta_Service()
		{
			var sut = RosettaServiceHelper.GetRosettaEnvironmentForRosettaService(new WindowsServiceSummary{ Name = "ServerA.DBNameB.3.RosettaService", Path = "Path"});

			Assert.AreEqual("ServerA.DBNameB.3.RosettaService", sut.MainServiceName);
			Assert.AreEqual("ServerA.DBNameB.3.RosettaMonitorService", sut.MonitorServiceName);
			// Path is set on the summary but no asserted value depends on it.
			Assert.AreEqual("ServerA.DBNameB.3.RosettaFTPService", sut.FTPServiceName);
		}
	}
}
