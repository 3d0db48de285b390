// Written for the build from its callers (the CALS, NCR and BTR writers): codes a whole page as CCITT
// Group 3/4 with the common-formats part's TIFF strip encoder (187, App.Core, TiffCodecs.Group34StripEncoder),
// the page being one strip; the rows come from the writer's saving parameters.
namespace ImageFormats
{
    internal static class CcittPageEncoder
    {
        internal static void Encode(App.Metadata.EndianStream stream, ImageGear.Core.ImGearRasterPage page, Codecs.ConversionResult savingParams,
            App.Core.TiffCodec.TiffGroup34Types coding, bool invertPixels)
        {
            App.Core.TiffCodec.TiffHeader strip = new App.Core.TiffCodec.TiffHeader();
            strip.options = new App.Core.TiffCodec.TiffOptions();
            strip.Group34Type = coding;
            strip.FillOrder = App.Core.TiffCodec.TiffFillOrder.FillOrder1;
            strip.InvertPixelsOnWrite = invertPixels;
            strip.RowsPerStrip = page.DIB.Height;
            strip.StripOffsets = new int[1];
            strip.ConvInfo = savingParams;
            new TiffCodecs.Group34StripEncoder(page.DIB, strip, stream).SaveTile(stream, 0, 0, page.DIB.Width, 0);
        }
    }
}
