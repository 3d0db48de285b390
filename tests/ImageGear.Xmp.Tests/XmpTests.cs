using System;
using System.IO;
using System.Reflection;
using System.Text;
using System.Xml;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Xmp.Tests
{
    // The metadata accessors register only behind the licence check, which refuses here (no key). The
    // tests begin behind it: the XMP accessor is put into the format list's own store of metadata
    // accessors, as ImGearSimplifiedMetadata.Initialize registers it, and the packet is read and written
    // by the toolkit's XMP codec, as a TIFF load and save do.
    public class XmpTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Codecs = Assembly.Load("App.Core");
        private static readonly Assembly Accessors = Assembly.Load("ImageGear.Formats.XMP");
        private static readonly Type XmpCodec = Codecs.GetType("App.Core.XmpCodec", true);

        private const string Packet =
            "<?xpacket begin=\"\uFEFF\" id=\"W5M0MpCehiHzreSzNTczkc9d\"?>" +
            "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\">" +
            "<rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">" +
            "<rdf:Description rdf:about=\"\" xmlns:xmp=\"http://ns.adobe.com/xap/1.0/\">" +
            "<xmp:CreatorTool>Scanner 7</xmp:CreatorTool>" +
            "</rdf:Description>" +
            "<rdf:Description rdf:about=\"\" xmlns:dc=\"http://purl.org/dc/elements/1.1/\">" +
            "<dc:subject><rdf:Bag><rdf:li>claims</rdf:li><rdf:li>scan</rdf:li></rdf:Bag></dc:subject>" +
            "\n<dc:date><rdf:Seq><rdf:li>2026-03-14</rdf:li></rdf:Seq></dc:date>" +
            "</rdf:Description>" +
            "</rdf:RDF>" +
            "</x:xmpmeta>" +
            "<?xpacket end=\"w\"?>";

        [Fact]
        public void RegisteringTheMetadataAccessorsIsRefusedWithoutALicence()
        {
            var refused = Assert.Throws<ImGearException>(() => ImGearSimplifiedMetadata.Initialize());
            Assert.StartsWith("Licensing Error", refused.Message);
        }

        // XMP metadata is read and written. The packet is read into a metadata tree on a TIFF
        // page's metadata, taken from there through the page's XMP accessor and set back through it, and
        // written back from the page as a packet holding the same properties.
        [Fact]
        public void AnXmpPacketIsReadIntoAMetadataTreeAndWrittenBack()
        {
            RegisterXmpAccessor();
            ImGearMetadataHead read = TiffHead();
            ImGearMetadataTree tree = (ImGearMetadataTree)XmpCodec.GetMethod("ParseXmpTree", Any)
                .Invoke(null, new object[] { new MemoryStream(Encoding.UTF8.GetBytes(Packet)) });
            XmpCodec.GetMethod("SetXmpTree", Any).Invoke(null, new object[] { read, tree });

            ImGearFormatMetadata accessor = read.XMP;
            Assert.Equal("ImGearXMPMetadataRoot", accessor.GetType().Name);
            Assert.Same(accessor, read.XMP);

            read.XMP = accessor;
            var packet = (byte[])XmpCodec.GetMethod("SerializeXmp", Any).Invoke(null, new object[] { FindXmpTree(read) });

            var document = new XmlDocument();
            document.LoadXml(Encoding.UTF8.GetString(packet));
            var names = new XmlNamespaceManager(document.NameTable);
            names.AddNamespace("x", "adobe:ns:meta/");
            names.AddNamespace("rdf", "http://www.w3.org/1999/02/22-rdf-syntax-ns#");
            names.AddNamespace("xmp", "http://ns.adobe.com/xap/1.0/");
            names.AddNamespace("dc", "http://purl.org/dc/elements/1.1/");
            Assert.Equal("Scanner 7", document.SelectSingleNode("/x:xmpmeta/rdf:RDF/rdf:Description/xmp:CreatorTool", names).InnerText);
            XmlNodeList subjects = document.SelectNodes("/x:xmpmeta/rdf:RDF/rdf:Description/dc:subject/rdf:Bag/rdf:li", names);
            Assert.Equal(new[] { "claims", "scan" }, new[] { subjects[0].InnerText, subjects[1].InnerText });
        }

        // The typed schema properties of the page's XMP accessor read the tree the codec builds.
        [Fact]
        public void TheTypedSchemasReadThePacketTheCodecRead()
        {
            RegisterXmpAccessor();
            ImGearMetadataHead head = TiffHead();
            ImGearMetadataTree tree = (ImGearMetadataTree)XmpCodec.GetMethod("ParseXmpTree", Any)
                .Invoke(null, new object[] { new MemoryStream(Encoding.UTF8.GetBytes(Packet)) });
            XmpCodec.GetMethod("SetXmpTree", Any).Invoke(null, new object[] { head, tree });

            var xmp = (ImageGear.Formats.XMP.ImGearXMPMetadataRoot)head.XMP;

            Assert.Equal("Scanner 7", xmp.Basic.CreatorTool.Value);
            var subject = xmp.DublinCore.Subject;
            Assert.Equal(new[] { "claims", "scan" }, new[] { subject[0].Value, subject[1].Value });
            Assert.Equal("2026-03-14", xmp.DublinCore.Date[0].ToString());
        }

        // The Dynamic Media track number reads the packet's xmpDM:trackNumber.
        [Fact]
        public void TheDynamicMediaTrackNumberReadsTheTrackNumber()
        {
            RegisterXmpAccessor();
            ImGearMetadataHead head = TiffHead();
            string packet =
                "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\">" +
                "<rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">" +
                "<rdf:Description rdf:about=\"\" xmlns:xmpDM=\"http://ns.adobe.com/xmp/1.0/DynamicMedia/\">" +
                "<xmpDM:album>Dictation</xmpDM:album>\n<xmpDM:trackNumber>7</xmpDM:trackNumber>" +
                "</rdf:Description>" +
                "</rdf:RDF>" +
                "</x:xmpmeta>";
            ImGearMetadataTree tree = (ImGearMetadataTree)XmpCodec.GetMethod("ParseXmpTree", Any)
                .Invoke(null, new object[] { new MemoryStream(Encoding.UTF8.GetBytes(packet)) });
            XmpCodec.GetMethod("SetXmpTree", Any).Invoke(null, new object[] { head, tree });

            var xmp = (ImageGear.Formats.XMP.ImGearXMPMetadataRoot)head.XMP;

            Assert.Equal("Dictation", xmp.DynamicMedia.Album.Value);
            Assert.Equal(7, xmp.DynamicMedia.TrackNumber.Value);
        }

        // A packet written without whitespace between the properties of a description keeps every
        // property.
        [Fact]
        public void PropertiesWithNoWhitespaceBetweenThemAreAllRead()
        {
            RegisterXmpAccessor();
            ImGearMetadataHead head = TiffHead();
            string packet =
                "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\">" +
                "<rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">" +
                "<rdf:Description rdf:about=\"\" xmlns:xmp=\"http://ns.adobe.com/xap/1.0/\">" +
                "<xmp:CreatorTool>Scanner 7</xmp:CreatorTool><xmp:Label>claims</xmp:Label><xmp:Nickname>scan</xmp:Nickname>" +
                "</rdf:Description>" +
                "</rdf:RDF>" +
                "</x:xmpmeta>";
            ImGearMetadataTree tree = (ImGearMetadataTree)XmpCodec.GetMethod("ParseXmpTree", Any)
                .Invoke(null, new object[] { new MemoryStream(Encoding.UTF8.GetBytes(packet)) });
            XmpCodec.GetMethod("SetXmpTree", Any).Invoke(null, new object[] { head, tree });

            var xmp = (ImageGear.Formats.XMP.ImGearXMPMetadataRoot)head.XMP;

            Assert.Equal("Scanner 7", xmp.Basic.CreatorTool.Value);
            Assert.Equal("claims", xmp.Basic.Label.Value);
            Assert.Equal("scan", xmp.Basic.Nickname.Value);
        }

        // Setting no accessor takes the XMP off the page.
        [Fact]
        public void SettingNoXmpAccessorRemovesTheXmpFromThePage()
        {
            RegisterXmpAccessor();
            ImGearMetadataHead head = TiffHead();
            ImGearMetadataTree tree = (ImGearMetadataTree)XmpCodec.GetMethod("ParseXmpTree", Any)
                .Invoke(null, new object[] { new MemoryStream(Encoding.UTF8.GetBytes(Packet)) });
            XmpCodec.GetMethod("SetXmpTree", Any).Invoke(null, new object[] { head, tree });

            head.XMP = null;

            Assert.Null(FindXmpTree(head));
            Assert.Null(head.XMP);
        }

        private static ImGearMetadataHead TiffHead()
        {
            var head = new ImGearMetadataHead();
            head.Child = new ImGearMetadataTree(ImGearMetadataFormats.TIF, (int)ImGearMetadataFormats.TIF);
            return head;
        }

        private static ImGearMetadataTree FindXmpTree(ImGearMetadataHead head)
        {
            return (ImGearMetadataTree)XmpCodec.GetMethod("FindXmpTree", Any).Invoke(null, new object[] { head });
        }

        private static void RegisterXmpAccessor()
        {
            ImGearFileFilters filters = ImGearFileFormats.Filters;
            if (typeof(ImGearFileFilters).GetMethod("FindMetadata", Any).Invoke(filters, new object[] { ImGearMetadataFormats.XMP }) != null)
                return;
            object manager = Activator.CreateInstance(Accessors.GetType("ImageGear.Formats.MetadataManager.ImGearXMPMetadataManager", true), true);
            typeof(ImGearFileFilters).GetMethod("AddMetadata", Any).Invoke(filters, new[] { manager });
        }
    }
}
