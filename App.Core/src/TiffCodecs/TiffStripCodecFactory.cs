/*
 * Picks the strip codec for a DIB. Array DIBs are dispatched by depth: 8 and 32 bits get dedicated
 * codecs, and any other depth falls to StripDecoder. Every other DIB kind goes to the run-length
 * generic codec, and both factories report the Simple type.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs {
	internal class TiffStripCodecFactory : TiffCodec.StripCodecFactory {
		public override TiffCodec.StripCodec Create(ImGearDIB dib,
			TiffCodec.TiffHeader header, EndianStream stream, RowDecoder decoder)
		{
			TiffCodec.StripCodec res = null;
			if (dib is ArrayDIB)
			{
				// Tested first, so a 12-bit DIB never reaches the bits-per-channel branches.
				if (dib.ChannelDepths[0] == 12)
				{
					// 12 bit dib
					res = new TiffTwelveBitStripCodec(dib, header, decoder);
				}
				else if (dib.BitsPerChannel == 8)
				{
					// 8 bit
					res = new TiffByteStripCodec(dib, header, decoder);
				}
				else if (dib.BitsPerChannel == 32)
				{
					// 32 bit
					res = new TiffInt32StripCodec(dib, header, decoder);
				}
				else
				{
					// 16 bit
					res = new StripDecoder(dib, header, decoder);
				}
			}
			else
			{
				res = new TiffGenericStripCodec(dib, header, decoder);
			}
			return res;
		}
		public override TiffCodec.StripCodecType Type
		{
			get { return TiffCodec.StripCodecType.Simple; }
		}
	}

	internal class TiffSimpleCodecInfo : TiffCodec.TileCodecFactory
	{
		public override TiffCodec.StripCodecType Type
		{
			get { return TiffCodec.StripCodecType.Simple; }
		}
	}
}
