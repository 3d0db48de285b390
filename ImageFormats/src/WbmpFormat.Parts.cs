// Written for the build from its callers (WbmpFormat.cs): the halves of WbmpFormat that the file uses
// and no part holds: the format's identity in the format list, the header's fields, and the writing
// of the pixel rows (the inverse of DecodePixels: each row as packed bits, one bit a pixel, the
// first pixel in the high bit, rows padded to whole bytes, as WBMP type 0 holds them).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class WbmpFormat
	{
		private partial class WbmpHeader
		{
			public int TypeField;
			public int FixedHeader;
			public uint IGWidth;
			public uint IGHeight;
		}

		// The WBMP format's identity in the format list.
		private void ExecuteOnceListAdd()
		{
			formatId = ImGearFormats.WBMP;
			formatName = "WBMP";
			fullFormatName = "Wireless Bitmap";
			defaultFileExtension = "wbmp";
			mimeTypeName = "image/vnd.wap.wbmp";
		}

		private void WritePageData(ImGearRasterPage page, EndianStream stream, ConversionResult savingParams)
		{
			ImGearDIB dib = page.DIB;
			int bytesPerRow = (dib.Width + 7) / 8;
			byte[] row = new byte[bytesPerRow];

			for (int y = 0; y < dib.Height; y++)
			{
				ImGearArrayRef raster = savingParams.PassThrough
					? RasterConversion.FetchRaster(dib, y, savingParams)
					: RasterConversion.FetchConvertedRaster(dib, y, savingParams);
				int[] runs = (int[])raster.Content;
				if (runs == null)
					runs = PixelStorage.CreateEmptyRow(dib.Width);
				PixelStorage.UnpackRow(runs, row, 0, dib.Width);
				stream.Write(row, 0, bytesPerRow);
			}
		}
	}
}
