using System.Reflection;
using ImageGear.Formats.XMP;
using Xunit;

namespace ImageGear.Xmp.Tests
{
    // 073/234: an XMP date may stop at the minutes and go straight on to its zone offset.
    public class XmpDateTests
    {
        private static ImGearXMPDate Parse(string text)
        {
            MethodInfo parse = typeof(ImGearXMPDate).GetMethod("Parse", BindingFlags.NonPublic | BindingFlags.Static);
            return (ImGearXMPDate)parse.Invoke(null, new object[] { text });
        }

        [Fact]
        public void ADateWithMinutesAndAZoneReadsTheZone()
        {
            ImGearXMPDate date = Parse("2008-05-12T10:30+05:00");

            Assert.Equal(10, date.Hour.Value);
            Assert.Equal(30, date.Minute.Value);
            Assert.Null(date.Second);
            Assert.Equal(5, date.ZoneOffsetHour.Value);
            Assert.Equal(0, date.ZoneOffsetMinute.Value);
        }

        [Fact]
        public void AWestZoneWithHalfAnHourReadsItsMinutes()
        {
            ImGearXMPDate date = Parse("2008-05-12T10:30:00-03:30");

            Assert.Equal(-3, date.ZoneOffsetHour.Value);
            Assert.Equal(30, date.ZoneOffsetMinute.Value);
        }

        [Fact]
        public void ADateWithFewMillisecondsKeepsThreeFractionDigits()
        {
            ImGearXMPDate date = new ImGearXMPDate(new System.DateTime(2009, 3, 7, 14, 5, 9, 45, System.DateTimeKind.Utc));

            Assert.Equal("2009-03-07T14:05:09.045", date.ToString());
        }
    }
}
