using System;
using System.Threading;
using ImageGear.Core;
using ImageGear.Display;
using Xunit;

namespace ImageGear.Tests
{
    public class LicenceTests
    {
        // Every page is created through the core licence check: without a solution name, and with
        // one but no licence key on the machine, the library refuses.
        [Fact]
        public void PagesAndDisplaysAreRefusedWithoutALicence()
        {
            var noName = Assert.Throws<ImGearException>(() =>
                new ImGearRasterPage(2, 2, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new[] { 8, 8, 8 }, true));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, noName.ErrorCode);

            ImGearLicense.SetSolutionName("Tests");
            var noKey = Assert.Throws<ImGearException>(() =>
                new ImGearRasterPage(2, 2, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new[] { 8, 8, 8 }, true));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, noKey.ErrorCode);

            // The page display checks the same licence when it is set up.
            var display = Assert.Throws<ImGearException>(() => new ImGearPageDisplay());
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, display.ErrorCode);
        }

        // A refusal must not leave the licence lock held: after a thread that was refused has
        // ended, a check on another thread is refused the same way, not failed on a dead lock.
        [Fact]
        public void ARefusalOnOneThreadLeavesLaterChecksRefusingOnOthers()
        {
            for (int i = 0; i < 2; i++)
            {
                Exception caught = null;
                var thread = new Thread(() =>
                {
                    try { new ImGearRasterPage(1, 1, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true); }
                    catch (Exception e) { caught = e; }
                });
                thread.Start();
                Assert.True(thread.Join(10000));
                var refused = Assert.IsType<ImGearException>(caught);
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
            }
        }
    }
}
