// Written for the build from its callers (the CALS, IRC, fax, IOCA, MO:DCA, BTR and KFX codecs): the
// CCITT Group 3/4 decoder that they create with (bit order reversed, pixels inverted) and then call
// through the core's IFaxDecoder methods. The decoder itself is the common-formats part's CcittDecoder
// (part 187, assembly App.Core), which implements IFaxDecoder with the same constructor; as for the
// TWAIN module's Group4Process (ImageGear.TWAIN.Util), it is created when that assembly can be loaded
// (this project references 187, so App.Core.dll is copied beside it).
using System;
using System.Reflection;
using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace ImageGear.Formats.Common
{
    internal sealed class FaxDecoder : IFaxDecoder
    {
        private const string DecoderTypeName = "App.Core.CcittDecoder, App.Core";

        private readonly IFaxDecoder decoder;

        public FaxDecoder(bool bitsReversed, bool invertPixels)
        {
            Type decoderType = Type.GetType(DecoderTypeName, false);
            if (decoderType == null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "The CCITT decoder of the Common Formats component is not loaded.");
            }
            decoder = (IFaxDecoder)Activator.CreateInstance(decoderType,
                BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null,
                new object[] { bitsReversed, invertPixels }, null);
        }

        public void DecodeG31d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos, bool isHuffman, bool skipEOL, bool plainHuffman)
        {
            decoder.DecodeG31d(stream, compSize, dib, rows, yPos, isHuffman, skipEOL, plainHuffman);
        }

        public void DecodeG4(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            decoder.DecodeG4(stream, compSize, dib, rows, yPos);
        }

        public void DecodeUncompressed(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            decoder.DecodeUncompressed(stream, compSize, dib, rows, yPos);
        }

        public void DecodeG4MMR(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            decoder.DecodeG4MMR(stream, compSize, dib, rows, yPos);
        }

        public void DecodeG32d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
        {
            decoder.DecodeG32d(stream, compSize, dib, rows, yPos);
        }
    }
}
