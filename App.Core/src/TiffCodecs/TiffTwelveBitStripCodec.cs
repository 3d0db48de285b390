/*
 * Decodes TIFF strips for DIBs whose first channel is 12 bits deep. Each row is decoded into a
 * byte buffer and copied into the DIB using the stream's byte order. The planar setting only
 * affects the buffer's size.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs {
	internal partial class TiffTwelveBitStripCodec : TiffCodec.StripCodec {
		public TiffTwelveBitStripCodec(ImGearDIB dib, TiffCodec.TiffHeader header,
			RowDecoder decoder) {
			this.dib = dib;
			this.header = header;
			this.decoder = decoder;
			rowsPerStrip = header.RowsPerStrip;
			IsPlanar = header.PlanarConfig
				== TiffCodec.TiffPlanarConfigurations.PLANAR;
			bitArray = (byte[])(Array)TiffCodec.CreateStripBuffer(this.dib,
				header.TileWidth, header.BitsPerSample[0],
				header.SamplesPerPixel, IsPlanar);

		}

		/// <summary>
		/// Loads at most rowsPerStrip rows, clamped to the image height, and returns the next row
		/// to load.
		/// </summary>
		public override int LoadStrip(EndianStream stream, int startRow, int plane) {
			int size = bitArray.Length;
			int i = startRow;
			for (int j = 0; j < rowsPerStrip &&
				i < dib.Height; j++, i++)
			{
				decoder.ReadAndDecodeRow(stream, bitArray, 0, size);
				TiffCodec.CopyDecodedBytes(header, dib, bitArray, 0, size, i,
					stream.ByteOrder);
			}
			return i;
		}
	}
}
