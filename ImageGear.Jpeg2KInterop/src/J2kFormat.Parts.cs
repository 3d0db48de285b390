// Written for the build from its callers (J2kFormat.cs): the halves of J2kFormat and of its nested
// types that the file uses and no part holds (the format's identity, its options, the header's
// fields and its write step, the metadata it keeps, the parameter block passed to the native
// library). Option defaults follow the JPEG 2000 parameters' defaults in 254's ImGearJPEG2K.
using System;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    internal partial class J2kFormat
    {
        // The JP2 format's identity in the format list.
        private void Initialize()
        {
            formatId = ImGearFormats.JP2;
            formatName = "JP2";
            fullFormatName = "JPEG 2000";
            defaultFileExtension = "jp2";
            mimeTypeName = "image/jp2";
        }

        // This version keeps no error state between calls.
        private void ClearError()
        {
        }

        public override Codecs.FormatOptions GetOptions()
        {
            return new J2kOptions();
        }

        internal partial class J2kOptions
        {
            public int PageIndex;
            public int DiscardLevels;
            public ImGearJPEG2KModes Mode = ImGearJPEG2KModes.FAST;
            public ImGearJPEG2KType FileFormat = ImGearJPEG2KType.FILE_FORMAT;
            public ImGearJPEG2KFilters Filters = ImGearJPEG2KFilters.AUTO;
            public bool StitchTiles;
            public ImGearJPEG2KProgressionOrders ProgressionOrder = ImGearJPEG2KProgressionOrders.LRCP;
            public int WaveletLevels;
            public int CodeBlockSize = 64;
            public ImGearJPEG2KCodeBlockStyles CodeBlockStyle = ImGearJPEG2KCodeBlockStyles.ALL_OFF;
            public int[] QualityLayers = new int[0];
            public int RateBytes;
            public float QuantStep;
            public int TileWidth;
            public int TileHeight;
            public int ViewWidth;
            public int ViewHeight;
        }

        internal partial class J2kHeader
        {
            private bool signedDib;
            private int bpp;
            private int cps;
            private int resolutionX;
            private int resolutionY;
            private int width;
            private int height;
            private int alphaComponentsCount;
            private ImGearColorSpaceIDs colorSpaceId;
            private byte[][] componentBuffers;

            // The whole page as the decoder wrote it, row after row.
            public byte[] DecompImageData;

            // Writes the page through a native target.
            internal void Init(ImGearRasterPage page, J2kMetadata metadata, J2kOptions options, EndianStream stream, ConversionResult saveContext)
            {
                NetTarget.WritePage(stream, page, saveContext);
            }
        }

        internal partial class J2kMetadata
        {
            public object Method;
            public object Brat;
            public object ulStr;
            public object Bpcc;
            public object CreatorName;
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
