// Written from its caller (ImGearTWAIN.AcquirePageMemory): the TWAIN module's decoder of CCITT
// Group 3 (1D, 2D) and Group 4 blocks received in a compressed memory transfer. The decoding is the
// common-formats part's CcittDecoder (part 187, assembly App.Core): it implements the core's
// IFaxDecoder with the same constructor (bit order, white-is-zero) and the same decode calls, so this
// class hands the calls to it. That part is not referenced at build time; its decoder is created when
// the assembly can be loaded.
using System;
using System.Reflection;
using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace ImageGear.TWAIN.Util
{
	internal sealed class Group4Process
	{
		private const string DecoderTypeName = "App.Core.CcittDecoder, App.Core";

		private readonly IFaxDecoder decoder;

		/// <param name="msbToLsb">The data comes with its bits in reversed order (LSB first).</param>
		/// <param name="whiteZero">White pixels are zero bits.</param>
		public Group4Process(bool msbToLsb, bool whiteZero)
		{
			Type decoderType = Type.GetType(DecoderTypeName, false);
			if (decoderType == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "The CCITT decoder of the Common Formats component is not loaded.");
			}
			decoder = (IFaxDecoder)Activator.CreateInstance(decoderType,
				BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null,
				new object[] { msbToLsb, whiteZero }, null);
		}

		public void DecodeG31d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos, bool isHuffman, bool skipEOL, bool plainHuffman)
		{
			decoder.DecodeG31d(stream, compSize, dib, rows, yPos, isHuffman, skipEOL, plainHuffman);
		}

		public void DecodeG32d(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
		{
			decoder.DecodeG32d(stream, compSize, dib, rows, yPos);
		}

		public void DecodeG4(EndianStream stream, int compSize, ImGearDIB dib, int rows, int yPos)
		{
			decoder.DecodeG4(stream, compSize, dib, rows, yPos);
		}
	}
}
