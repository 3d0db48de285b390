// Written for the build from its callers (NetTarget's constructor hands OnReadRow to the native
// target; the three formats' headers write a page through a NetTarget): the row callback, and the
// set-up of a target for a page. The files end a page's writing at the creation of the native target
// (create_ig_net_target); the call that would then run the encoder is not in the files, so the
// writing stops there with an error, as the other missing steps of this suite do.
using System;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    internal partial class NetTarget
    {
        // This callback hands the encoder one row of the page, in the layout the save context
        // chose (converted when the page's own layout is not one the format saves).
        // HRESULT read_row_callback ( int row, void* pBuffer );
        private Int32 OnReadRow(Int32 row, System.IntPtr pBuffer)
        {
            try
            {
                if (pBuffer == System.IntPtr.Zero || row < 0 || row >= page.DIB.Height)
                    return 0;

                ImGearArrayRef raster = saveContext.PassThrough
                    ? RasterConversion.FetchRaster(page.DIB, row, saveContext)
                    : RasterConversion.FetchConvertedRaster(page.DIB, row, saveContext);

                int bits = 0;
                foreach (int depth in saveContext.ChannelDepths ?? page.DIB.ChannelDepths)
                    bits += depth;
                int rowBytes = (int)(((long)bits * page.DIB.Width + 7) / 8);

                byte[] rowData = new byte[rowBytes];
                int elementSize = Buffer.ByteLength(raster.Content) / raster.Content.Length;
                int count = Math.Min(rowBytes, Buffer.ByteLength(raster.Content) - raster.Offset * elementSize);
                Buffer.BlockCopy(raster.Content, raster.Offset * elementSize, rowData, 0, count);
                System.Runtime.InteropServices.Marshal.Copy(rowData, 0, pBuffer, rowBytes);
                return rowBytes;
            }
            catch (System.Exception /* throwaway */)
            {
                // Exceptions must not cross into native code; no row is handed over.
                return 0;
            }
        } // NetTarget.read_row_callback

        /// <summary>
        /// Describes the page to the native target (size, channels, colour space, palette, signed
        /// samples) and creates it on the output stream.
        /// </summary>
        internal static void WritePage(EndianStream stream, ImGearRasterPage page, ConversionResult saveContext)
        {
            ImGearRGBQuad[] quads = saveContext.ColorSpaceAttribs.Palette ?? page.DIB.Palette;
            IGNETPalette[] palette = null;
            if (quads != null)
            {
                palette = new IGNETPalette[quads.Length];
                for (int i = 0; i < quads.Length; i++)
                {
                    palette[i].Red = quads[i].Red;
                    palette[i].Green = quads[i].Green;
                    palette[i].Blue = quads[i].Blue;
                    palette[i].Reserved = quads[i].Reserved;
                }
            }

            int[] channelDepths = saveContext.ChannelDepths ?? page.DIB.ChannelDepths;

            IGNETDIBInfo info = new IGNETDIBInfo();
            info.Width = page.DIB.Width;
            info.Height = page.DIB.Height;
            info.ChannelsQty = channelDepths.Length;
            info.ColorspaceID = saveContext.ColorSpace.Value == ImGearColorSpaceIDs.NONE ? page.DIB.ColorSpace : saveContext.ColorSpace;
            info.PaletteLength = palette == null ? 0 : palette.Length;
            info.Signed = saveContext.Signed;

            byte[] pixelData = null;
            using (NetTarget target = new NetTarget(stream, ref page, 0, info, channelDepths, ref saveContext, palette, ref pixelData))
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET,
                    "The JPEG 2000 encoder call that follows the native target is not in the files.");
            }
        }
    }
}
