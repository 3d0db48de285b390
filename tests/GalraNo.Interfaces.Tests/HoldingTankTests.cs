using GalraNo.Interfaces.HoldingTankMigrator;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    public class HoldingTankTests
    {
        [Fact]
        public void Panel_id_splits_into_code_and_alternate_triples()
        {
            LabPanelIdParser full = new LabPanelIdParser("80053^Comprehensive panel^CPT^CMP^Chem 14^L^extra");
            Assert.Equal("80053", full.Code);
            Assert.Equal("CPT", full.CodingSystem);
            Assert.Equal("CMP", full.AlternateCode);
            Assert.Equal("L", full.AlternateCodingSystem);

            LabPanelIdParser shortId = new LabPanelIdParser("CBC^Blood count");
            Assert.Equal("Blood count", shortId.Description);
            Assert.Equal("", shortId.CodingSystem);
        }
    }
}
