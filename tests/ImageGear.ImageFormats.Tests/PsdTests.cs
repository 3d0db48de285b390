using System;
using System.IO;
using System.Linq;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's PSD codec: a Photoshop document with one layer is read (its layer record, the layer's
    // pixels and the composite image), and a page is saved as PSD and read back.
    public class PsdTests
    {
        private const int Width = 3, Height = 2;

        // The composite image: RGB, row by row from the top.
        private static readonly byte[] Composite =
        {
            10, 20, 30,   40, 50, 60,   70, 80, 90,
            15, 25, 35,   45, 55, 65,   75, 85, 255,
        };

        // The layer: 2 x 2 pixels, its top left corner at column 1 of row 0.
        private static readonly byte[] Layer =
        {
            1, 2, 3,   4, 5, 6,
            7, 8, 9,   100, 110, 120,
        };

        private static byte[] Planes(byte[] picture, int channels)
        {
            int pixels = picture.Length / channels;
            var planes = new byte[picture.Length];
            for (int c = 0; c < channels; c++)
                for (int i = 0; i < pixels; i++)
                    planes[c * pixels + i] = picture[i * channels + c];
            return planes;
        }

        // A channel's rows stored ZIP-compressed with prediction (compression 3): each row holds the
        // differences of its samples, the whole in one zlib stream (header, deflate data, Adler-32).
        private static byte[] ZipWithPrediction(byte[] plane, int width)
        {
            var predicted = (byte[])plane.Clone();
            for (int i = plane.Length - 1; i >= 0; i--)
                if (i % width != 0)
                    predicted[i] = (byte)(plane[i] - plane[i - 1]);
            var zlib = new MemoryStream();
            zlib.WriteByte(0x78); zlib.WriteByte(0x9C);
            using (var deflate = new System.IO.Compression.DeflateStream(zlib, System.IO.Compression.CompressionMode.Compress, true))
                deflate.Write(predicted, 0, predicted.Length);
            uint a = 1, b = 0;
            foreach (byte value in predicted) { a = (a + value) % 65521; b = (b + a) % 65521; }
            uint adler = (b << 16) | a;
            zlib.Write(new[] { (byte)(adler >> 24), (byte)(adler >> 16), (byte)(adler >> 8), (byte)adler }, 0, 4);
            return zlib.ToArray();
        }

        // A PSD file (the public layout, big-endian): the file header, empty colour mode data and
        // image resources, the layer and mask information with one layer record ("Sky", its
        // channels ZIP-compressed with prediction), then the composite image data, raw, channel
        // after channel.
        private static byte[] PsdFile()
        {
            var layers = new MemoryStream();
            var l = new BinaryWriter(layers);
            Action<BinaryWriter, int> u16 = (w, v) => { w.Write((byte)(v >> 8)); w.Write((byte)v); };
            Action<BinaryWriter, int> u32 = (w, v) => { u16(w, v >> 16); u16(w, v & 0xFFFF); };
            u16(l, 1);
            u32(l, 0); u32(l, 1); u32(l, 2); u32(l, 3);
            byte[] layerPlanes = Planes(Layer, 3);
            var zipped = new byte[3][];
            for (int c = 0; c < 3; c++)
                zipped[c] = ZipWithPrediction(new ArraySegment<byte>(layerPlanes, c * 4, 4).ToArray(), 2);
            u16(l, 3);
            for (int c = 0; c < 3; c++) { u16(l, c); u32(l, 2 + zipped[c].Length); }
            l.Write(Encoding.ASCII.GetBytes("8BIMnorm"));
            l.Write((byte)255); l.Write((byte)0); l.Write((byte)0); l.Write((byte)0);
            u32(l, 4 + 4 + 4);
            u32(l, 0); u32(l, 0);
            l.Write((byte)3); l.Write(Encoding.ASCII.GetBytes("Sky"));
            for (int c = 0; c < 3; c++) { u16(l, 3); l.Write(zipped[c]); }
            byte[] layerInfo = layers.ToArray();

            var file = new MemoryStream();
            var w2 = new BinaryWriter(file);
            w2.Write(Encoding.ASCII.GetBytes("8BPS")); u16(w2, 1); w2.Write(new byte[6]);
            u16(w2, 3); u32(w2, Height); u32(w2, Width); u16(w2, 8); u16(w2, 3);
            u32(w2, 0);
            u32(w2, 0);
            u32(w2, 4 + layerInfo.Length + 4);
            u32(w2, layerInfo.Length);
            w2.Write(layerInfo);
            u32(w2, 0);
            u16(w2, 0);
            w2.Write(Planes(Composite, 3));
            return file.ToArray();
        }

        // The header the format reads with its options asking for one layer (-1: the composite).
        private static object Header(IImGearFormat psd, object stream, int layer)
        {
            object options = Pages.Call(psd, "GetOptions");
            options.GetType().GetField("ki").SetValue(options, layer);
            return Pages.Call(psd, "DecodeHeader", stream, 0, true, options);
        }

        [Fact]
        public void APsdLayerIsReadWithItsRecordAndPixels()
        {
            IImGearFormat psd = Pages.Format("ImageFormats.PsdCodec");
            Assert.Equal(ImGearFormats.PSD, psd.ID);
            byte[] file = PsdFile();
            Assert.True((bool)Pages.Call(psd, "CanBeDetected", Pages.Stream(file)));

            // The layer record, as the header's metadata gives it: its name and its bounds.
            object stream = Pages.Stream(file);
            object header = Header(psd, stream, 0);
            var metadata = (ImGearMetadataTree)header.GetType().GetProperty("Metadata").GetValue(header);
            ImGearMetadataTree layers = null, record = null, bounds = null;
            foreach (ImGearMetadataNode node in metadata.Children)
                if (node.Tag == 2111) layers = (ImGearMetadataTree)node;
            foreach (ImGearMetadataNode node in layers.Children)
                if (node.Tag == 1126) record = (ImGearMetadataTree)node;
            foreach (ImGearMetadataNode node in record.Children)
            {
                if (node.Tag == 1150) bounds = (ImGearMetadataTree)node;
                if (node.Tag == 10) Assert.Equal("Sky", ((ImGearMetadataLeaf)node).Data);
            }
            Assert.Equal(1u, ((ImGearMetadataLeaf)bounds.Children[0]).Data);
            Assert.Equal(3u, ((ImGearMetadataLeaf)bounds.Children[2]).Data);

            // The selected layer's pixels; then the composite image without a selected layer.
            ImGearRasterPage page = Pages.Make(2, 2, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            Pages.Call(psd, "DecodePixels", page, stream, header);
            Assert.Equal(Layer, Pages.Pixels(page));

            stream = Pages.Stream(file);
            header = Header(psd, stream, -1);
            page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            Pages.Call(psd, "DecodePixels", page, stream, header);
            Assert.Equal(Composite, Pages.Pixels(page));

            // A layer the file does not hold.
            var missing = Assert.Throws<ImGearException>(() => Header(psd, Pages.Stream(file), 1));
            Assert.Equal(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, missing.ErrorCode);
        }

        // Saved through the core's format list as PSD, raw and run-length coded,
        // the page reads back with the same pixels.
        [Fact]
        public void APageSavedAsPsdReadsBackWithTheSamePixels()
        {
            IImGearFormat psd = Pages.Format("ImageFormats.PsdCodec");
            Pages.Registered(psd, () =>
            {
                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(psd, PsdFile(), page);
                Assert.Equal(Composite, Pages.Pixels(page));

                foreach (ImGearCompressions compression in new[] { ImGearCompressions.NONE, ImGearCompressions.RLE })
                {
                    var saved = new MemoryStream();
                    ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                        (ImGearSavingFormats)((int)ImGearFormats.PSD | ((int)compression << 16)));
                    ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                    Pages.Read(psd, saved.ToArray(), back);
                    Assert.Equal(Composite, Pages.Pixels(back));
                }
            });
        }
    }
}
