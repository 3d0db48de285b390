/*
 * Decodes TIFF strips of 32-bit samples into an int buffer, one row at a time. For chunky layout,
 * each row is copied into the DIB using the stream's byte order. The buffer is sized at
 * construction, with planar layout taken into account.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs {
	internal partial class TiffInt32StripCodec : TiffCodec.StripCodec {
		public TiffInt32StripCodec(ImGearDIB dib, TiffCodec.TiffHeader header,
			RowDecoder decoder) {
			this.dib = dib;
			this.header = header;
			this.decoder = decoder;
			rowsPerStrip = header.RowsPerStrip;
			IsPlanar = header.PlanarConfig
				== TiffCodec.TiffPlanarConfigurations.PLANAR;
			intArray = (int[])(Array)TiffCodec.CreateStripBuffer(this.dib,
				header.TileWidth, header.BitsPerSample[0],
				header.SamplesPerPixel, IsPlanar);
		}

		/// <summary>
		/// Stops after rowsPerStrip rows or at the image height, whichever comes first, and returns
		/// the row after the last one decoded.
		/// </summary>
		public override int LoadStrip(EndianStream stream, int startRow, int plane) {
			int size = intArray.Length;
			bool isPlanar = header.PlanarConfig
				== TiffCodec.TiffPlanarConfigurations.PLANAR;
			int i = startRow;
			for(int j = 0; j < rowsPerStrip && i < dib.Height;
				j++, i++)
			{
				decoder.ReadAndDecodeRow(stream, intArray, 0, size);

				if (!isPlanar)
				{
					TiffCodec.CopyDecodedInts(header, dib, intArray, 0,
						size, i,
						stream.ByteOrder);
				}
			}
			return i;
		}
	}
}
