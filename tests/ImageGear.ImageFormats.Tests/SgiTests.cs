using System;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's SGI codec: a Silicon Graphics image is read into a page and the page saved as SGI again.
    public class SgiTests
    {
        private const int Width = 3, Height = 2;

        // The picture the test draws: RGB, row by row from the top, left to right.
        private static readonly byte[] Picture =
        {
            10, 20, 30,   40, 50, 60,   70, 80, 90,
            15, 25, 35,   45, 55, 65,   75, 85, 255,
        };

        // An SGI file (the public layout: a 512-byte big-endian header with magic 474, then with
        // verbatim storage the planes one after another, each with its rows from the bottom up).
        private static byte[] SgiFile(byte[] picture)
        {
            var file = new MemoryStream();
            var w = new BinaryWriter(file);
            Action<int> u16 = v => { w.Write((byte)(v >> 8)); w.Write((byte)v); };
            Action<int> u32 = v => { u16(v >> 16); u16(v & 0xFFFF); };
            u16(474); w.Write((byte)0); w.Write((byte)1); u16(3);
            u16(Width); u16(Height); u16(3);
            u32(0); u32(255); u32(0);
            w.Write(new byte[80]); u32(0); w.Write(new byte[404]);
            for (int z = 0; z < 3; z++)
                for (int row = Height - 1; row >= 0; row--)
                    for (int x = 0; x < Width; x++)
                        w.Write(picture[(row * Width + x) * 3 + z]);
            return file.ToArray();
        }

        // The file is loaded through the core's format list (which asks the licence
        // check for the page, refused here), read into a page behind the check, and the page saved
        // through the format list as SGI: its pixels read back unchanged.
        [Fact]
        public void AnSgiImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat sgi = Pages.Format("ImageFormats.SgiCodec");
            Assert.Equal(ImGearFormats.SGI, sgi.ID);
            byte[] file = SgiFile(Picture);

            Pages.Registered(sgi, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(sgi, file, page);
                Assert.Equal(Picture, Pages.Pixels(page));

                foreach (ImGearCompressions compression in new[] { ImGearCompressions.NONE, ImGearCompressions.RLE })
                {
                    var saved = new MemoryStream();
                    ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                        (ImGearSavingFormats)((int)ImGearFormats.SGI | ((int)compression << 16)));
                    ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                    Pages.Read(sgi, saved.ToArray(), back);
                    Assert.Equal(Picture, Pages.Pixels(back));
                }
            });
        }

        // A page loaded from an SGI file keeps the file's header as its metadata (as CreatePage gives
        // it); saved with the other storage, the new file's header names the storage its data has.
        [Theory]
        [InlineData(ImGearCompressions.RLE, ImGearCompressions.NONE)]
        [InlineData(ImGearCompressions.NONE, ImGearCompressions.RLE)]
        public void AnSgiPageLoadedWithOneStorageIsSavedWithTheOther(ImGearCompressions loaded, ImGearCompressions saved)
        {
            IImGearFormat sgi = Pages.Format("ImageFormats.SgiCodec");
            ImGearRasterPage drawn = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            Pages.Read(sgi, SgiFile(Picture), drawn);
            byte[] file = Pages.Write(sgi, drawn, loaded);

            ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            Pages.Read(sgi, file, page);
            object header = Pages.Call(sgi, "DecodeHeader", Pages.Stream(file), 0, true, Pages.Call(sgi, "GetOptions"));
            page.Metadata.Child = (ImGearMetadataNode)header.GetType().GetProperty("Metadata", Pages.Any).GetValue(header);

            ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            Pages.Read(sgi, Pages.Write(sgi, page, saved), back);
            Assert.Equal(Picture, Pages.Pixels(back));
        }
    }
}
