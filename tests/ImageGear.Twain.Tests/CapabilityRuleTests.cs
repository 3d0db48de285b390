using System;
using System.Reflection;
using ImageGear.TWAIN;
using Xunit;

namespace ImageGear.Twain.Tests
{
    // The rules the capability setup of a scan rests on: the item type each capability is sent
    // with, and the TWAIN fixed-point numbers of resolutions, frames and FIX32 capabilities.
    public class CapabilityRuleTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Library = typeof(ImGearTWAIN).Assembly;

        private static string ItemType(ImGearCapabilities capability)
        {
            MethodInfo dataType = typeof(ImGearCap).GetMethod("EnumDataType", Any);
            return dataType.Invoke(null, new object[] { capability }).ToString();
        }

        [Fact]
        public void ScanCapabilitiesAreSentWithTheirTwainItemTypes()
        {
            // The feeder switches are booleans; the transfer count is signed, so -1 ("all pages")
            // can be set; the image capabilities read before each transfer are unsigned codes.
            Assert.Equal("TW_BOOL", ItemType(ImGearCapabilities.CAP_FEEDERENABLED));
            Assert.Equal("TW_BOOL", ItemType(ImGearCapabilities.CAP_AUTOFEED));
            Assert.Equal("TW_INT16", ItemType(ImGearCapabilities.CAP_XFERCOUNT));
            Assert.Equal("TW_UINT16", ItemType(ImGearCapabilities.ICAP_XFERMECH));
            Assert.Equal("TW_UINT16", ItemType(ImGearCapabilities.ICAP_COMPRESSION));
            Assert.Equal("TW_UINT16", ItemType(ImGearCapabilities.ICAP_PIXELTYPE));
            Assert.Equal("TW_FIX32", ItemType(ImGearCapabilities.ICAP_XRESOLUTION));
            Assert.Equal("TW_FRAME", ItemType(ImGearCapabilities.ICAP_FRAMES));
        }

        private static object Fix32(double value)
        {
            Type fix32 = Library.GetType("ImageGear.TWAIN.TW_FIX32");
            object boxed = Activator.CreateInstance(fix32);
            fix32.GetMethod("FromDouble", Any).Invoke(boxed, new object[] { value });
            return boxed;
        }

        private static T Field<T>(object boxed, string name)
        {
            return (T)boxed.GetType().GetField(name, Any).GetValue(boxed);
        }

        [Fact]
        public void FixedPointNumbersRoundToTheNearestStepOnBothSidesOfZero()
        {
            object oneAndHalf = Fix32(1.5);
            Assert.Equal((short)1, Field<short>(oneAndHalf, "Whole"));
            Assert.Equal((ushort)32768, Field<ushort>(oneAndHalf, "Frac"));

            // A negative value keeps its sign in the whole part and the fraction on top of it.
            object minusHalf = Fix32(-0.5);
            Assert.Equal((short)-1, Field<short>(minusHalf, "Whole"));
            Assert.Equal((ushort)32768, Field<ushort>(minusHalf, "Frac"));

            foreach (double value in new[] { -100.3, -1000.0, 0.0, 299.7, 1200.25 })
            {
                object fixedPoint = Fix32(value);
                double back = (double)fixedPoint.GetType().GetMethod("ToDouble", Any).Invoke(fixedPoint, null);
                Assert.True(Math.Abs(back - value) <= 0.5 / 65536, value + " read back as " + back);
            }
        }
    }
}
