// Written for the build from its callers (ImageGear/Formats/JPEG2K/J2kFormat.internal.cs): the halves
// of JpxFormat and of its nested types that the file uses and no part holds (the format's identity,
// its options, the header's fields and its write step, the metadata it keeps, the parameter block
// passed to the native library). Option defaults follow the JPEG 2000 parameters' defaults in 254's
// ImGearJPEG2K.
using System;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    internal partial class JpxFormat
    {
        // The JPX format's identity in the format list.
        private void Initialize()
        {
            formatId = ImGearFormats.JPX;
            formatName = "JPX";
            fullFormatName = "JPEG 2000 Part 2";
            defaultFileExtension = "jpf";
            mimeTypeName = "image/jpx";
        }

        // This version keeps no error state between calls.
        private void ClearError()
        {
        }

        public override Codecs.FormatOptions GetOptions()
        {
            return new FormatOptions();
        }

        internal partial class FormatOptions
        {
            public int nDiscardLevels;
            public ImGearJPEG2KModes nMode = ImGearJPEG2KModes.FAST;
            public ImGearJPEG2KType eJPEG2KFormat = ImGearJPEG2KType.FILE_FORMAT;
            public ImGearJPEG2KFilters eFilters = ImGearJPEG2KFilters.AUTO;
            // 1 stitches the tiles, 0 does not (passed to the native side as it is).
            public int bStitchTiles;
            public ImGearJPEG2KProgressionOrders eProgressionOrder = ImGearJPEG2KProgressionOrders.LRCP;
            public int nWaveletLevels;
            public int nCodeBlockSize = 64;
            public ImGearJPEG2KCodeBlockStyles nCodeBlockStyle = ImGearJPEG2KCodeBlockStyles.ALL_OFF;
            public int[] pnQualityLayers = new int[0];
            public int nRateBytes;
            public float fQuantStep;
            public int nTileWidth;
            public int nTileHeight;
            public int nViewWidth;
            public int nViewHeight;
        }

        private partial class PageHeader
        {
            private int codestrMaxNum;
            private int bpp;
            private int cps;
            private int resolutionX;
            private int resolutionY;
            private int width;
            private int height;
            private int alphaComponentsCount;
            private bool addPage;
            private bool sepAlpha;
            private int currCodestrNum;
            private UInt16[] numList;

            // The whole page as the decoder wrote it, row after row.
            public byte[] RawBits;

            // Writes the page through a native target.
            internal void Write(ImGearRasterPage page, MetadataInfo metadata, FormatOptions options, EndianStream stream, ConversionResult saveContext)
            {
                NetTarget.WritePage(stream, page, saveContext);
            }
        }

        private partial class FormatIdHolder
        {
            public IGJPXFormatIDs FormatId;
        }

        private partial class MetadataInfo
        {
            public object Key;
            public object Value;
        }

        // The parameter block passed by reference to the native library, field by field in the
        // order the constructor fills it.
        internal partial struct NetCompatibleParams
        {
            public int discard_levels;
            public int mode;
            public int file_format;
            public int filters;
            public int stitch_tiles;
            public int progression_order;
            public int wavelet_levels;
            public int code_block_size;
            public int code_block_style;
            public int quality_layers_qty;
            public int rate_bytes;
            public float quant_step;
            public int tile_width;
            public int tile_height;
            public int view_width;
            public int view_height;
            public int compression;
            public int page_number;
        }
    }
}
