/*
 * Tests StaticAgentHelper's sorting of agent names. The string forms of DicomAgent, McAgent and
 * LabAgent from StaticAgentNames must count as static agents, while "FileImportAgent" must not.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Processing;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
	[TestFixture]
	public class TestStaticAgentHelper
	{
		[Test]
		public void Test_Is_Static_Agent()
		{
			Assert.IsTrue(StaticAgentHelper.IsStaticAgent(StaticAgentNames.DicomAgent.ToString()));
			Assert.IsTrue(StaticAgentHelper.IsStaticAgent(StaticAgentNames.McAgent.ToString()));
			Assert.IsTrue(StaticAgentHelper.IsStaticAgent(StaticAgentNames.LabAgent.ToString()));
			Assert.IsFalse(StaticAgentHelper.IsStaticAgent("FileImportAgent"));
		}

		[Test]
		public void Test_Is_Static_Lab_Agent()
		{
			// Only LabAgent counts as a static lab agent; the other two static agents and an
			// unknown name must all be rejected.
			Assert.IsTrue(StaticAgentHelper.IsStaticLabAgent(StaticAgentNames.LabAgent.ToString()));
			Assert.IsFalse(StaticAgentHelper.IsStaticLabAgent(StaticAgentNames.DicomAgent.ToString()));
			Assert.IsFalse(StaticAgentHelper.IsStaticLabAgent(StaticAgentNames.McAgent.ToString()));
			Assert.IsFalse(StaticAgentHelper.IsStaticLabAgent("FileImportAgent"));
		}
	}
}
