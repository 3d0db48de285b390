using System;
using System.Runtime.Serialization;
using ImageGear.Core;
using ImageGear.TWAIN;
using Xunit;

namespace ImageGear.Twain.Tests
{
    // The scanner screen (025) opens its device with OpenSource and scans with AcquireToDoc. The
    // TWAIN object is built behind the licence check, which refuses here (no key), so the job is
    // followed on an object made without its constructor, as a licensed program would hold it.
    public class AcquireTests
    {
        [Fact]
        public void TheTwainObjectIsRefusedWithoutALicence()
        {
            var refused = Assert.Throws<ImGearException>(() => new ImGearTWAIN());
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
        }

        // A scan needs an open source: before the open, and after an open that failed in the
        // data source manager, AcquireToDoc refuses before it sets up any capability. Listing the
        // devices and opening one both start with the data source manager, TWAIN_32.dll, which
        // this machine does not have; the listing reports that failure, not a failed close of the
        // manager it never opened. (With a source open, the capability setup would go on to
        // kernel32's GlobalLock for its native containers.)
        [Fact]
        public void AcquireToDocNeedsAnOpenSourceWhichTheTwainManagerOpens()
        {
            var twain = (ImGearTWAIN)FormatterServices.GetUninitializedObject(typeof(ImGearTWAIN));
            GC.SuppressFinalize(twain);

            var closed = Assert.Throws<ImGearException>(() => twain.AcquireToDoc(-1));
            Assert.Equal(ImGearErrorCodes.TWAIN_FAILURE, closed.ErrorCode);
            Assert.Equal("Data Source is not open.", closed.Message);

            var list = Assert.Throws<DllNotFoundException>(() => twain.DataSources);
            Assert.Contains("TWAIN_32", list.Message);
            var open = Assert.Throws<DllNotFoundException>(() => twain.OpenSource("Scanner"));
            Assert.Contains("TWAIN_32", open.Message);

            var stillClosed = Assert.Throws<ImGearException>(() => twain.AcquireToDoc(-1));
            Assert.Equal(ImGearErrorCodes.TWAIN_FAILURE, stillClosed.ErrorCode);
        }
    }
}
