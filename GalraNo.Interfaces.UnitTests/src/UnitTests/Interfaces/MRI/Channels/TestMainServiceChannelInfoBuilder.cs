using GalraNo.Interfaces.MRI.Channels;
using NUnit.Framework;
using GalraNo.Interfaces.MRI.Contracts.Channels;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Channels
{
	[TestFixture]
	public class TestMainServiceChannelInfoBuilder
	{
		/// <summary>
		/// Assigned inside each test, since there is no SetUp method.
		/// </summary>
		MainServiceChannelInfoBuilder sut;

		[Test]
		public void Test_Main_Service_Channel_Info_Builder1()
		{
			sut = new MainServiceChannelInfoBuilder("Frak");

			var channelInfo = sut.CreateChannelInfo();

			Assert.AreEqual(channelInfo.ClientChannelName, "FrakClient");
			Assert.AreEqual(channelInfo.FullChannelAddress, "ipc://FrakServer/RosettaServerCommunication.rem");
			Assert.AreEqual(channelInfo.ObjectURI, "RosettaServerCommunication.rem");
			Assert.AreEqual(channelInfo.ServerChannelName, "FrakServer");
		}

		[Test]
		public void Test_Main_Service_Channel_Info_Builder2()
		{
			sut = new MainServiceChannelInfoBuilder("Recalcitrant");

			var channelInfo = sut.CreateChannelInfo();

			Assert.AreEqual(channelInfo.ClientChannelName, "RecalcitrantClient");
			Assert.AreEqual(channelInfo.FullChannelAddress, "ipc://RecalcitrantServer/RosettaServerCommunication.rem");
			Assert.AreEqual(channelInfo.ObjectURI, "RosettaServerCommunication.rem");
			Assert.AreEqual(channelInfo.ServerChannelName, "RecalcitrantServer");
		}
	}
}
