// PSD (Photoshop document) codec: the parts its file uses and does not declare, written from its
// callers and the public Photoshop file layout (file header, colour mode data, image resources,
// layer and mask information, image data).
namespace ImageFormats
{
    using System;
    using System.Collections;
    using App.Core;
    using App.Metadata;
    using Codecs;
    using ImageGear.Core;
    using ImageGear.Formats;

    // Leaf tags of an additional layer information block in the metadata tree: its key and its data.
    internal enum ImGearPhotoshopAdditionalLayerInfoTagIDs
    {
        KEY = 0,
        DATA = 1
    }

    internal partial class PsdCodec
    {
        // The format's identity in the format list.
        private void RegisterFormat()
        {
            formatId = ImGearFormats.PSD;
            formatName = "PSD";
            fullFormatName = "Photoshop document";
            defaultFileExtension = "psd";
            mimeTypeName = "image/vnd.adobe.photoshop";
        }

        public override Codecs.FormatOptions GetOptions()
        {
            return new PsdDecodeOptions();
        }

        // Writes the file header, the colour mode data, the image resources and the layer and mask
        // information; the header is kept in the options for the image data that follows.
        // option is the file version: 1 (PSD) or 2 (large document).
        private void a(ImGearRasterPage page, EndianStream stream, int pageNumber, PsdDecodeOptions options, Codecs.FormatOptions formatOptions, ImGearSaveOptions saveOptions, ConversionResult savingParams, ImGearCompressions compression, int option)
        {
            PsdImageHeader header = new PsdImageHeader();
            options.a = header;
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            ImGearColorSpaceIDs colorSpace = savingParams.ColorSpace.Value;
            int[] depths = savingParams.ChannelDepths;
            ImGearRGBQuad[] palette = savingParams.ColorSpaceAttribs.Palette != null ? savingParams.ColorSpaceAttribs.Palette : page.DIB.Palette;
            header.a.aSignature = ImageResourceCodec.PhotoshopConstants.PsdSignature;
            header.a.wVersion = (ushort)option;
            header.a.wChannels = (ushort)depths.Length;
            header.a.dwRows = (uint)page.DIB.Height;
            header.a.dwColumns = (uint)page.DIB.Width;
            header.a.wDepth = (ushort)depths[0];
            switch (colorSpace & ImGearColorSpaceIDs.ColorMask)
            {
                case ImGearColorSpaceIDs.Indexed:
                    header.a.wMode = (ushort)(depths[0] == 1 ? 0 : (palette != null ? 2 : 1));
                    break;
                case ImGearColorSpaceIDs.Grayscale:
                    header.a.wMode = 1;
                    break;
                case ImGearColorSpaceIDs.CMYK:
                    header.a.wMode = 4;
                    break;
                default:
                    header.a.wMode = 3;
                    break;
            }
            header.jy = (ushort)options.kh;
            stream.WriteBytes(header.a.aSignature);
            stream.WriteInt16((short)header.a.wVersion);
            stream.WriteBytes(header.a.aReserved);
            stream.WriteInt16((short)header.a.wChannels);
            stream.WriteInt32((int)header.a.dwRows);
            stream.WriteInt32((int)header.a.dwColumns);
            stream.WriteInt16((short)header.a.wDepth);
            stream.WriteInt16((short)header.a.wMode);
            // Colour mode data: the palette of an indexed image, all reds, then greens, then blues.
            if (header.a.wMode == 2)
            {
                byte[] colorData = new byte[768];
                for (int i = 0; i < palette.Length && i < 256; i++)
                {
                    colorData[i] = palette[i].Red;
                    colorData[i + 256] = palette[i].Green;
                    colorData[i + 512] = palette[i].Blue;
                }
                stream.WriteInt32(colorData.Length);
                stream.WriteBytes(colorData);
            }
            else
            {
                stream.WriteInt32(0);
            }
            ImGearMetadataTree metadata = page.Metadata != null ? page.Metadata.Child as ImGearMetadataTree : null;
            byte[] resources = BuildImageResources(metadata, page);
            if (resources == null)
            {
                resources = new byte[0];
            }
            stream.WriteInt32(resources.Length);
            stream.WriteBytes(resources);
            WriteLayerAndMaskInfo(page, stream, options, formatOptions, saveOptions, compression, header);
        }

        // Writes the image data: its compression, then each channel's rows in turn.
        private void pe(ImGearRasterPage page, EndianStream stream, PsdDecodeOptions options, ConversionResult savingParams)
        {
            PsdImageHeader header = options.a;
            int channelCount = header.a.wChannels;
            int height = (int)header.a.dwRows;
            stream.WriteInt16((short)options.kh);
            switch (options.kh)
            {
                case PSD_Compressions.RLE:
                    byte[][] rows = GetChannelRows(page, header, savingParams);
                    long countsStart = stream.Position;
                    for (int i = 0; i < rows.Length; i++)
                    {
                        WriteRleCount(stream, header.a, 0u);
                    }
                    uint[] counts = new uint[rows.Length];
                    for (int i = 0; i < rows.Length; i++)
                    {
                        long rowStart = stream.Position;
                        WritePackBits(stream, rows[i]);
                        counts[i] = (uint)(stream.Position - rowStart);
                    }
                    long end = stream.Position;
                    stream.Position = countsStart;
                    for (int i = 0; i < counts.Length; i++)
                    {
                        WriteRleCount(stream, header.a, counts[i]);
                    }
                    stream.Position = end;
                    break;
                case PSD_Compressions.DEFLATE:
                case PSD_Compressions.DEFLATE_PRED:
                    for (int channel = 0; channel < channelCount; channel++)
                    {
                        WriteChannel(stream, header.a, page, savingParams, channel, options.kh == PSD_Compressions.DEFLATE_PRED);
                    }
                    break;
                default:
                    foreach (byte[] row in GetChannelRows(page, header, savingParams))
                    {
                        stream.WriteBytes(row);
                    }
                    break;
            }
        }

        // Writes each channel of a layer's image (its compression, then its data) and gives the
        // length of each, compression included, for the layer record.
        private long[] a(ImGearRasterPage page, EndianStream stream, PsdDecodeOptions options, ConversionResult savingParams)
        {
            PSD_FILE_HDR fileHeader = options.a.a;
            long[] lengths = new long[savingParams.ChannelDepths.Length];
            for (int channel = 0; channel < lengths.Length; channel++)
            {
                long start = stream.Position;
                stream.WriteInt16((short)options.kh);
                if (options.kh == PSD_Compressions.NONE)
                {
                    PsdChannelWriter writer = new PsdChannelWriter(page.DIB, fileHeader, savingParams, false);
                    byte[] row = new byte[writer.RowBytes];
                    for (int y = 0; y < page.DIB.Height; y++)
                    {
                        writer.FillRow(row, 0, row.Length, y, channel);
                        stream.WriteBytes(row);
                    }
                }
                else
                {
                    WriteChannel(stream, fileHeader, page, savingParams, channel, options.kh == PSD_Compressions.DEFLATE_PRED);
                }
                lengths[channel] = stream.Position - start;
            }
            return lengths;
        }

        // The rows of every channel, channel after channel, as the image data holds them.
        private static byte[][] GetChannelRows(ImGearRasterPage page, PsdImageHeader header, ConversionResult savingParams)
        {
            int channelCount = header.a.wChannels;
            int height = (int)header.a.dwRows;
            PsdChannelWriter writer = new PsdChannelWriter(page.DIB, header.a, savingParams, false);
            byte[][] rows = new byte[channelCount * height][];
            for (int channel = 0; channel < channelCount; channel++)
            {
                for (int y = 0; y < height; y++)
                {
                    byte[] row = new byte[writer.RowBytes];
                    writer.FillRow(row, 0, row.Length, y, channel);
                    rows[channel * height + y] = row;
                }
            }
            return rows;
        }

        // Compression word of the image data and of each layer channel.
        internal enum PSD_Compressions : ushort
        {
            NONE = 0,
            RLE = 1,
            DEFLATE = 2,
            DEFLATE_PRED = 3
        }

        // An image resource block header: "8BIM", resource ID, Pascal name, data length.
        internal struct PSD_RESOURCE
        {
            public byte[] Signature;
            public ushort wID;
            public uint dwNameLen;
            public byte[] aName;
            public uint dwDataLen;
        }

        // One channel being read: where its data is, its compression and its read buffers.
        internal struct CH_CHANNEL
        {
            public ushort wChannelID;
            public ushort wCompression;
            public int lFilePos;
            public int lSize;
            public byte[] lpBuffer;
            public int lBuffSize;
            public int lBuffContent;
            public int lCurBuffPos;
            public byte[] lpImageBuff;
            public DeflateCodec.DeflateState stateDeflate;
        }

        // The layer blending ranges: composite gray range, destination range, then channel pairs.
        private struct LayerBlendingRanges
        {
            public uint dwLength;
            public uint dwCompSrc;
            public uint dwCompDist;
            public DataRange[] lpRanges;
        }

        internal partial class ChannelLayout
        {
            // Colour space, channel depths, channel count.
            public ImGearColorSpaceIDs a;
            public int[] io;
            public int ip;
        }

        private partial class LayerMaskInfo
        {
            // Size of the data, then top, left, bottom, right.
            public uint a;
            public uint b;
            public uint c;
            public uint d;
            public uint e;
            // Default colour, flags.
            public byte iq;
            public byte ir;
            // Padding (20-byte mask data).
            public ushort it;
            // The real flags, real user mask background and real rectangle follow.
            public bool iu;
            public byte iv;
            public byte iw;
        }

        private partial class ChannelInfo
        {
            // Channel ID, compression, data length, data position.
            public ushort a;
            public ushort b;
            public ulong ix;
            public int iy;
        }

        private partial class DataRange
        {
            // Source range, destination range.
            public uint a;
            public uint b;
        }

        private partial class ResourceBlock
        {
            // Size of the length field, signature, key, data length, data.
            public int iz;
            public byte[] ja;
            public byte[] jb;
            public uint jc;
            public byte[] jd;
        }

        private partial class ExtendedResourceBlock
        {
            // Position of the block's data.
            public long je;
        }

        private partial class LayerRecord
        {
            // Top, left, bottom, right, extra data length, flags set while reading.
            public uint a;
            public uint b;
            public uint c;
            public uint d;
            public uint e;
            public uint f;
            // Channel count and channels.
            public ushort jf;
            public ChannelInfo[] jg;
            // Blend mode signature and key.
            public byte[] jh;
            public byte[] ji;
            // Opacity, clipping, flags, filler.
            public byte jj;
            public byte jk;
            public byte jl;
            public byte jm;
            public LayerMaskInfo jn;
            public LayerBlendingRanges jo;
            // Pascal name, Unicode name, additional information blocks, layer number.
            public byte[] jp;
            public string jq;
            public ArrayList jr;
            public uint js;
        }

        internal partial struct PSD_FILE_HDR
        {
            public byte[] aSignature;
            public ushort wVersion;
            public byte[] aReserved;
            public ushort wChannels;
            public uint dwRows;
            public uint dwColumns;
            public ushort wDepth;
            public ushort wMode;
        }

        private partial class PsdImageHeader
        {
            public PSD_FILE_HDR a;
            // Layers with pixels, selected layer index, image data position, extra channel count.
            public int b;
            public int c;
            public int d;
            public int e;
            public ImageResourceCodec.PSD_THUMBNAIL jt;
            public ImGearResolution ju;
            // Layer count, layers, selected layer, image data compression, gamma table.
            public int jv;
            public LayerRecord[] jw;
            public LayerRecord jx;
            public ushort jy;
            public byte[] jz;
            // First extra channel is an alpha, display info, channel names.
            public bool ka;
            public byte[] kb;
            public string[] kc;
            // A layer holds a transparency mask; merged transparency; read extra alpha; profile.
            public bool kd;
            public bool ke;
            public bool kf;
            public ImGearColorProfile kg;
        }

        private partial class PsdDecodeOptions
        {
            public PsdImageHeader a;
            public PSD_Compressions kh;
            // Layer to load (-1: the composite image), read extra alpha.
            public int ki = -1;
            public bool kj;
        }

        internal partial class PsdThumbnailHeader
        {
            public ImageResourceCodec.PSD_THUMBNAIL kk;
        }

        private partial class PsdChannelWriter
        {
            // The image, the file header, the bytes of a channel row (given to the compressor and
            // counted by it), the row source, predicted rows, the stream's byte order, the channel
            // being written, the saving parameters, the length written.
            private ImGearDIB kl;
            private PSD_FILE_HDR km;
            private int kn;
            private int ko;
            private RowSource kp;
            private bool kq;
            private IGByteOrder kr;
            private int ks;
            private ConversionResult kt;
            private int c;

            private delegate void RowSource(byte[] data, int offset, int count, int row);

            public PsdChannelWriter(ImGearDIB dib, PSD_FILE_HDR fileHeader, ConversionResult savingParams, bool predict)
            {
                kl = dib;
                km = fileHeader;
                kt = savingParams;
                kq = predict;
                int depth = savingParams.ChannelDepths[0];
                kn = depth == 1 ? (dib.Width + 7) / 8 : dib.Width * ((depth + 7) / 8);
                ko = kn;
                kr = IGByteOrder.BIG_ENDIAN;
                kp = new RowSource(FillRow);
            }

            public int RowBytes
            {
                get { return kn; }
            }

            private void FillRow(byte[] data, int offset, int count, int row)
            {
                FillRow(data, offset, count, row, ks);
            }

            // One row of one channel; a predicted row holds each sample's difference from the one
            // before it. A bitmap row is stored with 1 meaning black.
            public void FillRow(byte[] data, int offset, int count, int row, int channel)
            {
                ImGearArrayRef raster = kt.PassThrough ? RasterConversion.FetchRaster(kl, row, kt) : RasterConversion.FetchConvertedRaster(kl, row, kt);
                int width = kl.Width;
                int channelCount = kt.ChannelDepths.Length;
                int depth = kt.ChannelDepths[0];
                Array.Clear(data, offset, count);
                if (depth == 1)
                {
                    int[] runs = (int[])raster.Content ?? PixelStorage.CreateEmptyRow(width);
                    byte[] line = new byte[kn];
                    PixelStorage.UnpackRow(runs, line, 0, width);
                    ImGearRGBQuad[] palette = kt.ColorSpaceAttribs.Palette != null ? kt.ColorSpaceAttribs.Palette : kl.Palette;
                    bool invert = palette != null && palette.Length > 1 && palette[0].Red + palette[0].Green + palette[0].Blue < palette[1].Red + palette[1].Green + palette[1].Blue;
                    for (int i = 0; i < kn && i < count; i++)
                    {
                        data[offset + i] = invert ? (byte)~line[i] : line[i];
                    }
                    return;
                }
                byte[] bytes = (byte[])raster.Content;
                for (int x = 0; x < width; x++)
                {
                    byte sample = bytes[raster.Offset + x * channelCount + channel];
                    if (kq && x > 0)
                    {
                        sample = (byte)(sample - bytes[raster.Offset + (x - 1) * channelCount + channel]);
                    }
                    data[offset + x] = sample;
                }
            }

            private partial struct AT_PSD_WRITE_TRANSFER_DATA
            {
                public EndianStream ios_Img;
                public PsdChannelWriter Saver;
                public ConversionResult convInfo;
            }
        }
    }
}
