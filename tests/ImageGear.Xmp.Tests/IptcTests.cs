using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.IPTC;
using Xunit;

namespace ImageGear.Xmp.Tests
{
    // 073: the IPTC accessor's record 7 (pre-object data) datasets.
    public class IptcTests
    {
        private static ImGearMetadataLeaf Record7Leaf(ImGearIPTCMetadata iptc, ImGearIPTCRecord7PreObjDatasetTags tag)
        {
            var tree = (ImGearMetadataTree)typeof(ImGearFormatMetadata)
                .GetField("MetadataTree", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(iptc);
            var record = (ImGearMetadataTree)tree.Children.LookUp(7);
            return record.Children.LookUpLeaf((int)tag);
        }

        // The size datasets are stored under the pre-object data format, as the size mode is.
        [Fact]
        public void TheRecord7SizesAreStoredAsPreObjectData()
        {
            var iptc = new ImGearIPTCMetadata();
            iptc.SizeMode = ImGearIPTCSizeMode.Known;
            iptc.MaxSubfileSize = 4096;
            iptc.ObjectDataSizeAnnounced = 2048;
            iptc.MaximumObjectDataSize = 1024;

            Assert.Equal(ImGearMetadataFormats.IPTCPreObjectData, Record7Leaf(iptc, ImGearIPTCRecord7PreObjDatasetTags.SizeMode).Format);
            Assert.Equal(ImGearMetadataFormats.IPTCPreObjectData, Record7Leaf(iptc, ImGearIPTCRecord7PreObjDatasetTags.MaxSubfileSize).Format);
            Assert.Equal(ImGearMetadataFormats.IPTCPreObjectData, Record7Leaf(iptc, ImGearIPTCRecord7PreObjDatasetTags.ObjectDataSizeAnnounced).Format);
            Assert.Equal(ImGearMetadataFormats.IPTCPreObjectData, Record7Leaf(iptc, ImGearIPTCRecord7PreObjDatasetTags.MaximumObjectDataSize).Format);
            Assert.Equal(4096UL, iptc.MaxSubfileSize);
        }
    }
}
