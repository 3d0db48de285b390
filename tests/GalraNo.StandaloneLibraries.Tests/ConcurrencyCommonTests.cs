using GalraNo.Shared.Concurrency.common;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class ConcurrencyCommonTests
    {
        // A payer with no minutes per unit set gives no units under any rounding code.
        [Fact]
        public void AnesthesiaUnitsWithoutMinutesPerUnitAreZero()
        {
            Assert.Equal(0m, new NGConcurrencyCommon().GetAnesUnitsByRounding(37, 0, "1", ""));
        }
    }
}
