using System.Collections.Generic;
using System.Reflection;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.Tests;
using Xunit;

namespace ImageGear.CommonFormats.Tests
{
    // The Photoshop metadata of a TIFF (187's TiffCodec): the image resources tag (34377) and the
    // IPTC records tag (33723) are read into metadata trees on a load and written from them on a
    // save, by the codec's ImageResourceCodec and MetadataSerializer.
    public class PhotoshopMetadataTests
    {
        private static readonly System.Type Stream = Pages.Core.GetType("App.Metadata.EndianStream", true);
        private static readonly System.Type Resources = Pages.Codecs.GetType("App.Core.ImageResourceCodec", true);
        private static readonly System.Type Iptc = Pages.Codecs.GetType("App.Core.MetadataSerializer", true);

        private static object Open(byte[] bytes)
        {
            return Stream.GetMethod("OpenBytes", Pages.Any).Invoke(null, new object[] { bytes });
        }

        private static void U16(List<byte> b, int v) { b.Add((byte)(v >> 8)); b.Add((byte)v); }
        private static void U32(List<byte> b, int v) { U16(b, v >> 16); U16(b, v & 0xFFFF); }

        // One resource block with no name: "8BIM", the id, an empty name and its pad byte, the
        // size and the data, padded to an even length.
        private static void Block(List<byte> b, int id, byte[] data)
        {
            b.AddRange(Encoding.ASCII.GetBytes("8BIM"));
            U16(b, id);
            U16(b, 0);
            U32(b, data.Length);
            b.AddRange(data);
            if (data.Length % 2 == 1)
                b.Add(0);
        }

        // Resources holding an XMP packet ahead of the resolution are written back as they were read.
        [Fact]
        public void ImageResourcesWithAnXmpPacketAreWrittenBackAsRead()
        {
            byte[] xmp = Encoding.UTF8.GetBytes(
                "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\">" +
                "<rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">" +
                "<rdf:Description rdf:about=\"\" xmlns:xmp=\"http://ns.adobe.com/xap/1.0/\">" +
                "<xmp:CreatorTool>Scanner 7</xmp:CreatorTool>" +
                "</rdf:Description>" +
                "</rdf:RDF>" +
                "</x:xmpmeta>");
            var resolution = new List<byte>();
            U32(resolution, 300 << 16); U16(resolution, 1); U16(resolution, 2);
            U32(resolution, 300 << 16); U16(resolution, 1); U16(resolution, 2);
            var bytes = new List<byte>();
            Block(bytes, 1060, xmp);
            Block(bytes, 1005, resolution.ToArray());
            byte[] resources = bytes.ToArray();

            var tree = (ImGearMetadataTree)Resources.GetMethod("ReadImageResources", Pages.Any)
                .Invoke(null, new object[] { Open(resources), ImGearMetadataFormats.TIF, 34377, resources.Length });
            var written = (byte[])Resources.GetMethod("SerializeResources", Pages.Any).Invoke(null, new object[] { tree });

            Assert.Equal(resources, written);
        }

        // IPTC records are written back with their own dataset numbers and lengths: one dataset
        // that the table does not know, and a preview of 40000 bytes, which takes the extended
        // length.
        [Fact]
        public void IptcRecordsAreWrittenBackAsRead()
        {
            var bytes = new List<byte> { 0x1C, 2, 221 };
            U16(bytes, 3);
            bytes.AddRange(Encoding.ASCII.GetBytes("0:1"));
            bytes.AddRange(new byte[] { 0x1C, 2, 202 });
            U16(bytes, 0x8004);
            U32(bytes, 40000);
            for (int i = 0; i < 40000; i++)
                bytes.Add((byte)(i * 7));
            byte[] records = bytes.ToArray();

            var tree = (ImGearMetadataTree)Iptc.GetMethod("ReadMetadata", Pages.Any)
                .Invoke(null, new object[] { Open(records), ImGearMetadataFormats.TIF, 33723 });
            var written = (byte[])Iptc.GetMethod("SaveMetadata", Pages.Any).Invoke(null, new object[] { tree });

            Assert.Equal(records, written);
        }
    }
}
