using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using GalraNo.RT.MaintenanceObject;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class MaintenanceObjectTests
    {
        [Fact]
        public void SettingsTreeSurvivesSerializationAndIsFoundById()
        {
            var settings = new Maintenance();
            var master = new MasterClearinghouse { Id = "M1" };
            var house = new Clearinghouse { Id = "C1", Batch = true };
            var payer = new Payer { Id = "P1" };
            payer.ExternalPayers.Add(new ExternalPayer { Id = "X9" });
            house.Payers.Add(payer);
            master.Clearinghouses.Add(house);
            settings.MasterClearinghouses.Add(master);
            settings.BillingAccounts.Add(new BillingAccount { Id = "B1" });

            Maintenance copy;
            using (var ms = new MemoryStream())
            {
                var formatter = new BinaryFormatter();
                formatter.Serialize(ms, settings);
                ms.Position = 0;
                copy = (Maintenance)formatter.Deserialize(ms);
            }

            var copiedMaster = (MasterClearinghouse)copy.MasterClearinghouses.Item("M1");
            var copiedHouse = (Clearinghouse)copiedMaster.Clearinghouses.Item("C1");
            Assert.True(copiedHouse.Batch);
            var copiedPayer = (Payer)copiedHouse.Payers.Item("P1");
            Assert.True(copiedPayer.ExternalPayers.Exists("X9"));
            Assert.False(copiedPayer.ExternalPayers.Exists("x9"));
            Assert.Null(copiedHouse.Payers.Item("P2"));
            Assert.True(copy.BillingAccounts.Exists("B1"));
        }
    }
}
