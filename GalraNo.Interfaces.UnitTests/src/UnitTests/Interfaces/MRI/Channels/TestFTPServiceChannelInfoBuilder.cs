/*
 * Checks that FTPServiceChannelInfoBuilder derives its channel names from the prefix it is given;
 * two prefixes show the same pattern.
 */
using GalraNo.Interfaces.MRI.Channels;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Channels
{
    [TestFixture]
    public class TestFTPServiceChannelInfoBuilder
    {
        private FTPServiceChannelInfoBuilder sut;

        [Test]
        public void Test_FTP_Service_Channel_Info_Builder1()
        {
            sut = new FTPServiceChannelInfoBuilder("XxYyZ");

            var result = sut.CreateChannelInfo();

            Assert.AreEqual(result.ClientChannelName, "XxYyZClient");
            Assert.AreEqual(result.FullChannelAddress, "ipc://XxYyZServer/FTPServerCommunication.rem");
            // ObjectURI does not depend on the prefix, so both tests expect the same value.
            Assert.AreEqual(result.ObjectURI, "FTPServerCommunication.rem");
            Assert.AreEqual(result.ServerChannelName, "XxYyZServer");
        }

        [Test]
        public void Test_FTP_Service_Channel_Info_Builder2()
        {
            sut = new FTPServiceChannelInfoBuilder("Blump");

            var result = sut.CreateChannelInfo();

            Assert.AreEqual(result.ClientChannelName, "BlumpClient");
            Assert.AreEqual(result.FullChannelAddress, "ipc://BlumpServer/FTPServerCommunication.rem");
            Assert.AreEqual(result.ObjectURI, "FTPServerCommunication.rem");
            Assert.AreEqual(result.ServerChannelName, "BlumpServer");
        }


    }
}
