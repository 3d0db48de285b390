using System;
using System.IO;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's IFF codec: an Amiga interleaved bitmap is read into a page and the page saved as IFF again.
    public class IffTests
    {
        private const int Width = 3, Height = 2;

        private static readonly byte[] Indexes = { 0, 1, 2, 3, 2, 1 };

        // An ILBM file (the public layout): FORM, ILBM, the BMHD chunk (3 x 2, 2 planes, not
        // compressed), a 4-colour CMAP and the BODY: each row as its planes one after another, a
        // plane's row padded to 16 bits, plane n holding bit n of each pixel's colour index.
        private static byte[] IlbmFile()
        {
            var file = new MemoryStream();
            Action<string> id = s => file.Write(Encoding.ASCII.GetBytes(s), 0, 4);
            Action<int> u32 = v => { file.WriteByte((byte)(v >> 24)); file.WriteByte((byte)(v >> 16)); file.WriteByte((byte)(v >> 8)); file.WriteByte((byte)v); };
            Action<int> u16 = v => { file.WriteByte((byte)(v >> 8)); file.WriteByte((byte)v); };
            id("FORM"); u32(4 + 28 + 20 + 16); id("ILBM");
            id("BMHD"); u32(20); u16(Width); u16(Height); u16(0); u16(0);
            file.WriteByte(2); file.WriteByte(0); file.WriteByte(0); file.WriteByte(0); u16(0); file.WriteByte(1); file.WriteByte(1); u16(Width); u16(Height);
            id("CMAP"); u32(12);
            file.Write(new byte[] { 0, 0, 0, 255, 0, 0, 0, 255, 0, 0, 0, 255 }, 0, 12);
            id("BODY"); u32(8);
            file.Write(new byte[] { 0x40, 0, 0x20, 0, 0xA0, 0, 0xC0, 0 }, 0, 8);
            return file.ToArray();
        }

        // What the codec's page creation chooses for up to four planes: 4-bit rows.
        private static Action<object> NibbleRows(IImGearFormat iff)
        {
            return header =>
            {
                var field = header.GetType().GetField("Decoder");
                field.SetValue(header, Delegate.CreateDelegate(field.FieldType, iff, "DecodeNibbles"));
            };
        }

        // The file is loaded through the core's format list (refused at the page's
        // licence check), read into a page behind the check, and saved through the format list as
        // IFF, plain and run-length coded: each file written reads back with the same pixels and
        // colour map.
        [Fact]
        public void AnIffImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat iff = Pages.Format("ImageFormats.IffFormat");
            Assert.Equal(ImGearFormats.IFF, iff.ID);
            byte[] file = IlbmFile();

            Pages.Registered(iff, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.Indexed, new[] { 4 });
                Pages.Read(iff, file, page, NibbleRows(iff));
                Assert.Equal(Indexes, Pages.Pixels(page));
                Assert.Equal(255, page.DIB.Palette[1].Red);

                foreach (ImGearCompressions compression in new[] { ImGearCompressions.NONE, ImGearCompressions.RLE })
                {
                    var saved = new MemoryStream();
                    ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                        (ImGearSavingFormats)((int)ImGearFormats.IFF | ((int)compression << 16)));
                    ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.Indexed, new[] { 4 });
                    Pages.Read(iff, saved.ToArray(), back, NibbleRows(iff));
                    Assert.Equal(Indexes, Pages.Pixels(back));
                    Assert.Equal(255, back.DIB.Palette[3].Blue);
                }
            });
        }
    }
}
