using System;
using System.IO;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's XPM codec: an X PixMap is read into an indexed page and the page saved as XPM again.
    public class XpmTests
    {
        // An XPM3 image (the public layout: a C array of strings, the values line, one line per
        // colour, one per row): three colours, one given as #RRGGBB, one by its X11 name, and the
        // transparent None.
        private const string Xpm =
            "/* XPM */\n" +
            "static char *picture[] = {\n" +
            "\"4 2 3 1\",\n" +
            "\"r c #FF0000\",\n" +
            "\"y c yellow\",\n" +
            "\". c None\",\n" +
            "\"ry..\",\n" +
            "\".yrr\"\n" +
            "};\n";

        private static readonly byte[] Indexes = { 0, 1, 2, 2, 2, 1, 0, 0 };

        // What the codec's page creation chooses for an indexed page of up to 256 colours: its rows
        // are copied in a byte a pixel.
        private static Action<object> IndexedRows(IImGearFormat xpm)
        {
            return header =>
            {
                var field = header.GetType().GetField("Decoder");
                field.SetValue(header, Delegate.CreateDelegate(field.FieldType, xpm, "m_DecodeLine_2x_BPP"));
            };
        }

        // The file is loaded through the core's format list (refused at the page's
        // licence check), read into a page behind the check (the colours by their table entry,
        // the named one from the X11 names), and saved through the format list as XPM: the file
        // written reads back with the same pixels and palette.
        [Fact]
        public void AnXpmImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat xpm = Pages.Format("ImageFormats.XpmCodec");
            Assert.Equal(ImGearFormats.XPM, xpm.ID);
            byte[] file = Encoding.ASCII.GetBytes(Xpm);

            Pages.Registered(xpm, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(4, 2, ImGearColorSpaceIDs.Indexed, new[] { 2 });
                Pages.Read(xpm, file, page, IndexedRows(xpm));
                Assert.Equal(Indexes, Pages.Pixels(page));
                Assert.Equal(255, page.DIB.Palette[0].Red);
                Assert.Equal(0, page.DIB.Palette[0].Green);
                Assert.Equal(new byte[] { 255, 255, 0 }, new[] { page.DIB.Palette[1].Red, page.DIB.Palette[1].Green, page.DIB.Palette[1].Blue });

                var saved = new MemoryStream();
                ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.XPM | ((int)ImGearCompressions.NONE << 16)));
                ImGearRasterPage back = Pages.Make(4, 2, ImGearColorSpaceIDs.Indexed, new[] { 2 });
                Pages.Read(xpm, saved.ToArray(), back, IndexedRows(xpm));
                Assert.Equal(Indexes, Pages.Pixels(back));
                Assert.Equal(page.DIB.Palette[1].Red, back.DIB.Palette[1].Red);
                Assert.Equal(page.DIB.Palette[1].Blue, back.DIB.Palette[1].Blue);
            });
        }
    }
}
