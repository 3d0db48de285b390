/*
 * Checks that RosettaChannelInfoSetProvider maps each service name in a RosettaServiceSet to the
 * channel info of the matching builder. The main name goes to MainServiceChannelInfoBuilder, the
 * FTP name to FTPServiceChannelInfoBuilder and the monitor name to
 * MonitorServiceChannelInfoBuilder. The expected values come from those builders rather than from
 * literals.
 */
using GalraNo.Interfaces.MRI.Channels;
using NUnit.Framework;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Contracts.Services;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Channels
{
	[TestFixture]
	public class TestRosettaChannelInfoSetProvider
	{
		RosettaChannelInfoSetProvider sut;

		[SetUp]
		public void SetUp()
		{
			// A fresh provider is created before every test.
			sut = new RosettaChannelInfoSetProvider();
		}

		[Test]
		public void Test_Get_Channel_Info_Set()
		{
			var rosettaServiceSet = GetServiceSet1();

			RosettaChannelInfoSet channelInfoSet = sut.GetChannelInfoSet(rosettaServiceSet);

			// Each builder gets the name of its own service, so if the provider fed a name to the
			// wrong builder, the channel names or object URI would differ.
			var mainServiceBuilder = new MainServiceChannelInfoBuilder(rosettaServiceSet.MainServiceName);
			var ftpServiceBuilder = new FTPServiceChannelInfoBuilder(rosettaServiceSet.FTPServiceName);
			var monitorServiceBuilder = new MonitorServiceChannelInfoBuilder(rosettaServiceSet.MonitorServiceName);
			
			Test_Are_Equal(channelInfoSet.FTPService, ftpServiceBuilder.CreateChannelInfo());
			Test_Are_Equal(channelInfoSet.MainService, mainServiceBuilder.CreateChannelInfo());
			Test_Are_Equal(channelInfoSet.MonitorService, monitorServiceBuilder.CreateChannelInfo());
		}

		/// <summary>
		/// Compares the four properties one by one instead of comparing the two objects.
		/// </summary>
		void Test_Are_Equal(RosettaChannelInfo channel1, RosettaChannelInfo channel2)
		{
			Assert.AreEqual(channel1.ClientChannelName, channel2.ClientChannelName);
			Assert.AreEqual(channel1.FullChannelAddress, channel2.FullChannelAddress);
			Assert.AreEqual(channel1.ObjectURI, channel2.ObjectURI);
			Assert.AreEqual(channel1.ServerChannelName, channel2.ServerChannelName);
		}

		RosettaServiceSet GetServiceSet1()
		{
			// Three distinct names, so swapping any two entries in the provider's output makes the
			// channel names mismatch.
			var rosettaServiceSet = new RosettaServiceSet { MainServiceName = "Maple", FTPServiceName = "Oak", MonitorServiceName = "Chestnut" };

			return rosettaServiceSet;
		}
	}
}
