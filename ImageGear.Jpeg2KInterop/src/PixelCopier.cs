// Written for the build from its callers (J2kFormat, JpxFormat, JpmFormat): the row arithmetic of the
// decoded buffer that the native decoder fills through NetSource's copy-raster callback, and the copy
// of that buffer into the page's DIB. No declaration of it is in the repository.
using System;
using ImageGear.Core;

namespace ImageGear.Jpeg2KInterop
{
    internal static class PixelCopier
    {
        /// <summary>
        /// Bytes of one decoded row: every component of every pixel at the given depth, rounded up
        /// to whole bytes.
        /// </summary>
        public static int GetImageStride(int bitsPerComponent, int componentCount, int width)
        {
            return (int)(((long)bitsPerComponent * componentCount * width + 7) / 8);
        }

        /// <summary>
        /// Copies the decoded rows into the DIB, row by row. Depths between byte sizes were decoded
        /// into the next container (9 to 15 bits into 16), as DecodeHeader sized the buffer.
        /// </summary>
        public static void DecompressDataToDIB(ImGearDIB dib, byte[] data, int bitsPerComponent)
        {
            if (data == null)
                return;

            int containerBits = bitsPerComponent;
            if (containerBits > 8 && containerBits < 16)
                containerBits = 16;
            if (containerBits > 16 && containerBits < 32)
                containerBits = 32;

            int componentCount = dib.ChannelDepths.Length;
            int stride = GetImageStride(containerBits, componentCount, dib.Width);

            for (int row = 0; row < dib.Height; row++)
            {
                long source = (long)row * stride;
                if (source >= data.Length)
                    break;

                ImGearArrayRef raster = dib.GetRaster(row);
                int elementSize = Buffer.ByteLength(raster.Content) / raster.Content.Length;
                int target = raster.Offset * elementSize;
                int count = (int)Math.Min(Math.Min(stride, data.Length - source), Buffer.ByteLength(raster.Content) - target);
                if (count > 0)
                    Buffer.BlockCopy(data, (int)source, raster.Content, target, count);
            }
        }
    }
}
