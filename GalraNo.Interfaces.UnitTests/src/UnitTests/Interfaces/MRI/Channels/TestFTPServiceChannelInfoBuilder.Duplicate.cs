using GalraNo.Interfaces.MRI.Channels;
using NUnit.Framework;
using GalraNo.Interfaces.MRI.Contracts.Channels;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Channels
{
	[TestFixture]
	public class TestFTPServiceChannelInfoBuilder
	{
		/// <summary>
		/// Shared field, but with no SetUp each test must assign a new builder before calling it.
		/// </summary>
		FTPServiceChannelInfoBuilder sut;

		[Test]
		public void Test_FTP_Service_Channel_Info_Builder1()
		{
			sut = new FTPServiceChannelInfoBuilder("Mochi");

			var channelInfo = sut.CreateChannelInfo();

			Assert.AreEqual(channelInfo.ClientChannelName, "MochiClient");
			Assert.AreEqual(channelInfo.FullChannelAddress, "ipc://MochiServer/FTPServerCommunication.rem");
			Assert.AreEqual(channelInfo.ObjectURI, "FTPServerCommunication.rem");
			Assert.AreEqual(channelInfo.ServerChannelName, "MochiServer");
		}
		
		[Test]
		public void Test_FTP_Service_Channel_Info_Builder2()
		{
			// A second base name shows the output follows the input rather than being fixed.
			sut = new FTPServiceChannelInfoBuilder("Raisonne");

			var channelInfo = sut.CreateChannelInfo();

			Assert.AreEqual(channelInfo.ClientChannelName, "RaisonneClient");
			Assert.AreEqual(channelInfo.FullChannelAddress, "ipc://RaisonneServer/FTPServerCommunication.rem");
			Assert.AreEqual(channelInfo.ObjectURI, "FTPServerCommunication.rem");
			Assert.AreEqual(channelInfo.ServerChannelName, "RaisonneServer");
		}
	}
}
