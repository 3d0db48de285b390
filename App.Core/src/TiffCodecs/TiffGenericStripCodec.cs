/*
 * Decodes TIFF strips into a run-length DIB. Each decoded row has its fill order and inversion
 * handled, passes through PixelStorage into a per-row buffer, and is stored as packed runs in
 * RowRuns. The strip buffer is always sized for chunky data.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs {
	internal partial class TiffGenericStripCodec : TiffCodec.StripCodec	{
		public TiffGenericStripCodec(ImGearDIB dib, TiffCodec.TiffHeader header,
			RowDecoder decoder) {
			// The cast requires a RunLengthDib; the factory sends every DIB that is not an
			// ArrayDIB here.
			this.dib = (RunLengthDib)dib;
			this.header = header;
			this.decoder = decoder;
			rowsPerStrip = header.RowsPerStrip;

			rowSize = PixelStorage.CreateRowBuffer(dib.Width); 
			bitArray = (byte[])(Array)TiffCodec.CreateStripBuffer(this.dib,
				header.TileWidth, header.BitsPerSample[0],
				header.SamplesPerPixel, false);

		}

		public override int LoadStrip(EndianStream stream, int startRow, int plane) {

			int size = bitArray.Length;
			int i = startRow;
			for(int j = 0; j < rowsPerStrip &&
				i < dib.Height; j++, i++) {

				decoder.ReadAndDecodeRow(stream, bitArray, 0, size);

				TiffCodec.InvertAndReverseFillOrder(header, bitArray, 0, size);

				PixelStorage.a(bitArray, 0, rowSize, dib.Width);

				dib.RowRuns[i] = PixelStorage.PackRow(rowSize);

			}
			return i;
		}
	}
}
