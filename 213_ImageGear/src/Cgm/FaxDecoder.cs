// Written for the build from its caller (CgmReader, CCITT-compressed raster tiles): the fax decoder.
// Part 187 holds it under its readable name, App.Core.CcittDecoder (the same constructor and the
// core's IFaxDecoder), written against another version of the core and not built yet. Until it is
// joined, decoding a CCITT tile stops with an error.
using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace Cgm
{
    internal class FaxDecoder : IFaxDecoder
    {
        public FaxDecoder(bool bitsReversed, bool invertPixels)
        {
        }

        public void DecodeG31d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos, bool isHuffman, bool skipEOL, bool plainHuffman)
        {
            NotJoined();
        }

        public void DecodeG4(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            NotJoined();
        }

        public void DecodeUncompressed(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            NotJoined();
        }

        public void DecodeG4MMR(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            NotJoined();
        }

        public void DecodeG32d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            NotJoined();
        }

        private static void NotJoined()
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "CCITT decoder (part 187) is not joined.");
        }
    }
}
