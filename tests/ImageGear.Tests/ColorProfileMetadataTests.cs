using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Tests
{
    // Metadata needs no licence: the common accessor finds the embedded ICC profile under the
    // node path of each file format.
    public class ColorProfileMetadataTests
    {
        private static byte[] ProfileOf(ImGearMetadataTree file)
        {
            var head = new ImGearMetadataHead(file.Format);
            head.Child = file;
            return head.Common.ColorProfile;
        }

        [Fact]
        public void JpegProfileIsReadFromTheApp2Segment()
        {
            byte[] profile = { 1, 2, 3, 4 };
            var file = new ImGearMetadataTree(ImGearMetadataFormats.JPG, 0);
            var app2 = new ImGearMetadataTree(ImGearMetadataFormats.JPG, (int)ImGearJPEGTagIDs.APP2);
            app2.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.JPG, (int)ImGearJPEGTagIDs.ICCPROFILEDATA, profile, null, false));
            file.Children.Add(app2);

            byte[] read = ProfileOf(file);

            Assert.Equal(profile, read);
            Assert.NotSame(profile, read);
        }

        [Fact]
        public void PngProfileIsReadFromTheIccpChunkAndOtherChunksGiveNone()
        {
            byte[] profile = { 9, 8, 7 };
            var file = new ImGearMetadataTree(ImGearMetadataFormats.PNG, 0);
            var iccp = new ImGearMetadataTree(ImGearMetadataFormats.PNG, (int)ImGearPNGTagIDs.ICC_PROFILE);
            iccp.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PNG, (int)ImGearPNGTagIDs.ICCP_DATA, profile, null, false));
            file.Children.Add(iccp);
            Assert.Equal(profile, ProfileOf(file));

            var other = new ImGearMetadataTree(ImGearMetadataFormats.PNG, 0);
            other.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.PNG, (int)ImGearPNGTagIDs.ICCP_DATA, profile, null, false));
            Assert.Null(ProfileOf(other));
        }
    }
}
