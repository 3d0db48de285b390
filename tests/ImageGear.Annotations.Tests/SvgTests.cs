using System;
using System.ComponentModel;
using System.IO;
using System.Resources;
using System.Text;
using A;
using ImageGear.Core;
using ImageGear.Formats;
using SharpVectors.Runtime;
using Xunit;

namespace ImageGear.Annotations.Tests
{
    // 047: the SVG reader's pieces (document, elements, style sheets, text paths, embedded bitmaps).
    // The library's SVG format class and its element factory are not in the files, and the element
    // attributes are named in the hidden string table: an SVG is followed to where it stops.
    public class SvgTests
    {
        private const string Svg =
            "<?xml version=\"1.0\"?><svg xmlns=\"http://www.w3.org/2000/svg\" width=\"40\" height=\"20\">" +
            "<rect x=\"2\" y=\"3\" width=\"10\" height=\"5\" fill=\"red\"/></svg>";

        // An SVG made here is given to the core to rasterise: no format of the registry
        // claims it (no part holds the SVG format), so the load stops at detection. The SVG reader's
        // document reads it; an element's geometry stops at the hidden string table.
        [Fact]
        public void AnSvgStopsAtDetectionAndItsGeometryAtTheHiddenStringTable()
        {
            var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(Encoding.UTF8.GetBytes(Svg)), 0));
            Assert.Equal(ImGearErrorCodes.CANT_DETECT_FORMAT, refused.ErrorCode);

            var document = new JWD(null);
            document.ZR("file:///drawing.svg", new MemoryStream(Encoding.UTF8.GetBytes(Svg)));
            Assert.Equal("40", document.DocumentElement.GetAttribute("width"));
            Assert.Equal("rect", document.DocumentElement.FirstChild.LocalName);

            var use = new OMD(string.Empty, "use", document.DocumentElement.NamespaceURI, document);
            Assert.Throws<MissingManifestResourceException>(() => use.PG);
        }

        // The reader's resolver lets its handlers rewrite a relative address and answer an entity
        // before the framework fetches it.
        [Fact]
        public void TheResolverAsksItsHandlersFirst()
        {
            var resolver = new DYD();
            resolver.A += relative => relative.Replace("old", "new");
            var answer = new MemoryStream();
            resolver.B += (uri, role, type) => uri.AbsolutePath.EndsWith("svg11.dtd") ? answer : null;

            Uri resolved = resolver.ResolveUri(new Uri("http://example.invalid/a/"), "old.css");
            Assert.Equal("http://example.invalid/a/new.css", resolved.AbsoluteUri);
            Assert.Same(answer, resolver.GetEntity(new Uri("http://example.invalid/svg11.dtd"), null, typeof(Stream)));
        }

        // An embedded bitmap is written as base64 text and read back through its type converter.
        [Fact]
        public void AnEmbeddedBitmapRoundTripsThroughItsConverter()
        {
            TypeConverter converter = TypeDescriptor.GetConverter(typeof(EmbeddedBitmapData));
            var data = new EmbeddedBitmapData(new MemoryStream(new byte[] { 0x89, 0x50, 0x4E, 0x47 }));

            string text = (string)converter.ConvertTo(data, typeof(string));
            var back = (EmbeddedBitmapData)converter.ConvertFrom(text);

            Assert.Equal("iVBORw==", text);
            Assert.Equal(new byte[] { 0x89, 0x50, 0x4E, 0x47 }, back.Stream.ToArray());
        }
    }
}
