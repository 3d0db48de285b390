using GalraNo.Interfaces.MRI.Channels;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Channels
{
	[TestFixture]
	public class TestMonitorServiceChannelInfoBuilder
	{
		/// <summary>
		/// Each test builds its own instance before use; no SetUp resets it.
		/// </summary>
		MonitorServiceChannelInfoBuilder sut;

		[Test]
		public void Test_Monitor_Service_Channel_Info_Builder1()
		{
			sut = new MonitorServiceChannelInfoBuilder("Ilk");

			var channelInfo = sut.CreateChannelInfo();

			Assert.AreEqual(channelInfo.ClientChannelName, "IlkClient");
			Assert.AreEqual(channelInfo.FullChannelAddress, "ipc://IlkServer/MonitorServerCommunication.rem");
			Assert.AreEqual(channelInfo.ObjectURI, "MonitorServerCommunication.rem");
			Assert.AreEqual(channelInfo.ServerChannelName, "IlkServer");
		}

		[Test]
		public void Test_Monitor_Service_Channel_Info_Builder2()
		{
			// The lowercase name "reticent" is kept exactly as given in every derived value, so
			// the builder must not change its case.
			sut = new MonitorServiceChannelInfoBuilder("reticent");

			var channelInfo = sut.CreateChannelInfo();

			Assert.AreEqual(channelInfo.ClientChannelName, "reticentClient");
			Assert.AreEqual(channelInfo.FullChannelAddress, "ipc://reticentServer/MonitorServerCommunication.rem");
			Assert.AreEqual(channelInfo.ObjectURI, "MonitorServerCommunication.rem");
			Assert.AreEqual(channelInfo.ServerChannelName, "reticentServer");
		}
	}
}
