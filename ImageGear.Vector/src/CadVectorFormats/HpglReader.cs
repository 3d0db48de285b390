// Written for the build from its callers (CadFormat, the HPGL plotter-file format): the HPGL reader.
// Its parser is in none of the repository's parts; detection answers that a stream is not HPGL, and
// a parse stops with an error.
using System;
using ImageGear.Core;
using SeekableStream = App.Metadata.EndianStream;

namespace CadVectorFormats
{
    internal class HpglReader
    {
        public ImGearColorSpaceIDs ColorSpace = ImGearColorSpaceIDs.RGB;
        public ImGearRGBQuad[] Palette;
        public int PageWidth;
        public int RasterWidth;
        public int CurrentPage;

        private readonly IntPtr drawingHandle;

        public HpglReader(IntPtr hDrwng, int nWidth)
        {
            drawingHandle = hDrwng;
            PageWidth = nWidth;
            RasterWidth = nWidth;
        }

        public static bool IsHpglStream(SeekableStream stream)
        {
            return false;
        }

        public void ParsePage(SeekableStream stream, int pageNumber, CadReadOptions options)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The HPGL parser is not in the repository.");
        }
    }
}
