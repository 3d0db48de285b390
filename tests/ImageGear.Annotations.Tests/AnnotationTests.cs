using System;
using System.IO;
using System.Reflection;
using System.Xml.Serialization;
using ImageGear.ART.NotateXpress.Xml;
using ImageGear.ART;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Annotations.Tests
{
    // 160/266: the annotation (ART) marks and pages. Every mark is created through the ART licence check,
    // which refuses here (no key); the page, its saving and its reading begin behind it.
    public class AnnotationTests
    {
        private static readonly ImGearRectangle Box = new ImGearRectangle(10, 20, 100, 40);

        // A grey 8x8 image page with a TIFF metadata tree, as a TIFF file gives it.
        private static ImGearRasterPage Image()
        {
            const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
            var dib = (ImGearDIB)Activator.CreateInstance(typeof(ImGearDIB).Assembly.GetType("App.Metadata.ArrayDIB"), Any, null,
                new object[] { 8, 8, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true }, null);
            var image = (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), Any, null,
                new object[] { dib, null, new ImGearMetadataHead(), new ImGearOrientation(ImGearOrientationModes.TOP_LEFT), null, null }, null);
            image.Metadata.Child = new ImGearMetadataTree(ImGearMetadataFormats.TIF, 0);
            return image;
        }

        // Adding a text, a line or a rectangle to a page starts by creating the mark: each is refused
        // by the licence check before it is made.
        [Fact]
        public void TextLineAndRectangleMarksAreRefusedWithoutALicence()
        {
            var red = new ImGearRGBQuad(255, 0, 0);
            var refusals = new[]
            {
                Assert.Throws<ImGearException>(() => new ImGearARTText(Box, "Hello", red)),
                Assert.Throws<ImGearException>(() => new ImGearARTLine(new ImGearPoint(1, 2), new ImGearPoint(30, 40), red)),
                Assert.Throws<ImGearException>(() => new ImGearARTRectangle(Box, red)),
            };
            foreach (var refused in refusals)
            {
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
            }
        }

        // A page is saved as ART XML and read back from the stream (the marks it would hold
        // are refused above).
        [Fact]
        public void APageIsSavedAsXmlAndReadBack()
        {
            var page = new ImGearARTPage();
            var stream = new MemoryStream();

            ImGearART.SavePage(page, stream, 0, ImGearSavingModes.OVERWRITE, ImGearARTSaveType.XML);
            stream.Position = 0;
            ImGearARTPage back = ImGearART.LoadPage(stream, 0);

            Assert.NotNull(back);
            Assert.Equal(0, back.MarkCount);
        }

        // An XML stream holds a document of pages: a page appended after the first is read back by its
        // number, and a number past the last page reads nothing.
        [Fact]
        public void PagesAppendedToAnXmlStreamAreReadBackByNumber()
        {
            var stream = new MemoryStream();
            ImGearART.SavePage(new ImGearARTPage(), stream, 0, ImGearSavingModes.OVERWRITE, ImGearARTSaveType.XML);
            stream.Position = 0;
            ImGearART.SavePage(new ImGearARTPage(), stream, 1, ImGearSavingModes.APPEND, ImGearARTSaveType.XML);

            stream.Position = 0;
            Assert.NotNull(ImGearART.LoadPage(stream, 1));
            stream.Position = 0;
            Assert.Null(ImGearART.LoadPage(stream, 2));
        }

        // The annotations are saved with the image (its TIFF tag 32932) and read back from it.
        [Fact]
        public void APageIsSavedWithTheImageAndReadBack()
        {
            ImGearRasterPage image = Image();

            ImGearART.SavePage(new ImGearARTPage(), image);
            ImGearARTPage back = ImGearART.LoadPage(image);

            Assert.NotNull(((ImGearMetadataTree)image.Metadata.Child).Children.LookUp(32932));
            Assert.NotNull(back);
            Assert.Equal(0, back.MarkCount);
        }

        // A font node of the other annotation format is read from its XML, and the font converter reads
        // its face name (trimmed) and its size (a negative height counts as its size). Its style flags are
        // compared with the hidden string table, which stops them.
        [Fact]
        public void TheFontConverterReadsTheNameAndSizeOfAFontNode()
        {
            var font = (Font)new XmlSerializer(typeof(Font))
                .Deserialize(new StringReader("<Font Height=\"-16\" Weight=\"700\"> Arial </Font>"));
            Type converter = typeof(ImGearARTPage).Assembly.GetType("App.Annotations.FontConverter");
            object Read(string name) => converter.GetMethod(name, BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { font });

            Assert.Equal("Arial", Read("GetFontName"));
            Assert.Equal(16f, Read("GetFontSize"));
        }
    }
}
