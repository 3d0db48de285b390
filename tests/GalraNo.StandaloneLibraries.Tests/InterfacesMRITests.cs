using System;
using GalraNo.Interfaces.MRI.Channels;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Helpers;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class InterfacesMRITests
    {
        [Fact]
        public void ServiceNamesCarryTheDatabaseServerAndGiveTheMonitorNameAndChannel()
        {
            string main = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber(@"SRV\SQL", "Db", 1);
            Assert.Equal("SRV#SQL.Db.1.RosettaService", main);

            Assert.Equal("SRV#SQL.Db.1.RosettaMonitorService", RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(main));
            Assert.Equal("Db", RosettaServiceNameHelper.GetDatabaseNameFromMainServiceName(main));
            Assert.Equal("1", RosettaServiceNameHelper.GetInstanceNumberFromMainServiceName(main));
            Assert.Equal(@"SRV\SQL", RosettaDatabaseNameHelper.GetDatabaseServerNameFromSegment(
                RosettaServiceNameHelper.GetServerSegmentFromMainServiceName(main)));

            RosettaChannelInfo channel = new MainServiceChannelInfoBuilder(main).CreateChannelInfo();
            Assert.Equal("ipc://SRV#SQL.Db.1.RosettaServiceServer/RosettaServerCommunication.rem", channel.FullChannelAddress);
            Assert.Equal("SRV#SQL.Db.1.RosettaServiceClient", channel.ClientChannelName);
        }

        [Fact]
        public void ServerSegmentWithDotsStillParses()
        {
            string main = RosettaServiceNameHelper.GetMainServiceNameFromDatabaseServerAndNumber("db.example.local", "Prod", 2);
            Assert.Equal("db.example.local", RosettaServiceNameHelper.GetServerSegmentFromMainServiceName(main));
            Assert.Equal("Prod", RosettaServiceNameHelper.GetDatabaseNameFromMainServiceName(main));
        }

        [Fact]
        public void NameWithoutEnoughSegmentsIsRejected()
        {
            Assert.ThrowsAny<ArgumentException>(() => RosettaServiceNameHelper.GetServerSegmentFromMainServiceName("RosettaService"));
        }
    }
}
