using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	internal partial class BmpFormat
	{
		/// <summary>
		/// Writes one row of the page with the layout that the saving parameters give.
		/// </summary>
		private delegate void RowWriter(ImGearRasterPage page, EndianStream stream, ConversionResult planesAccessor, int l, RleEncoderBase paramOffset);

		// The pixel layouts a Windows bitmap is saved in: 1, 4 and 8-bit palette images and 24-bit
		// RGB without compression, 4 and 8-bit palette images with RLE.
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			ArrayList WritingMode = new ArrayList();
			if (compression == ImGearCompressions.NONE)
			{
				WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
				WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
				WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
				WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			}
			else if (compression == ImGearCompressions.RLE)
			{
				WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
				WritingMode.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
			}
			else
			{
				return null;
			}
			return RasterConversion.PrepareForSave(page, WritingMode, saveOptions, allocateBuffers);
		}

		// Writes the file header, a Windows info header, the colour table and the rows, the last
		// row first unless the options ask for a top-down bitmap (which RLE does not allow).
		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			BmpFormatOptions options = (BmpFormatOptions)frmtOptions;

			using (ConversionResult planesAccessor = GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (planesAccessor == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", (int)ImGearFormats.BMP, (int)compression);
				}

				ImGearDIB dib = ((ImGearPage)page).DIB;
				int bpp = getPlanesCount(planesAccessor.ChannelDepths);
				bool rle = compression == ImGearCompressions.RLE;
				bool upsideDown = options.UpsideDown && !rle;
				ImGearRGBQuad[] clrTab = (bpp <= 8) ? planesAccessor.ColorSpaceAttribs.Palette : null;
				int rowSize = ComputeRowWidth(dib.Width, bpp);

				RowWriter writeRow;
				int bmpCompression = 0;
				switch (bpp)
				{
					case 1:
						writeRow = EncodePackedRow;
						break;
					case 4:
						writeRow = rle ? (RowWriter)EncodeRle4Row : EncodePaletteRow;
						bmpCompression = rle ? 2 : 0;
						break;
					case 8:
						writeRow = rle ? (RowWriter)EncodeRle8Row : EncodeRawRow;
						bmpCompression = rle ? 1 : 0;
						break;
					default:
						writeRow = EncodeRGB24Row;
						break;
				}

				int xPelsPerMeter = 0;
				int yPelsPerMeter = 0;
				ImGearResolution res = (ImGearResolution)dib.ImageResolution;
				if (res.Units != ImGearResolutionUnits.NO_ABS)
				{
					res.ConvertUnits(ImGearResolutionUnits.METERS);
					xPelsPerMeter = (res.XDenominator != 0) ? res.XNumerator / res.XDenominator : 0;
					yPelsPerMeter = (res.YDenominator != 0) ? res.YNumerator / res.YDenominator : 0;
				}

				stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				long fileStart = stream.Position;

				// BITMAPFILEHEADER; the sizes are filled in once the rows are written.
				stream.WriteInt16(0x4D42);
				stream.WriteInt32(0);
				stream.WriteInt16(0);
				stream.WriteInt16(0);
				stream.WriteInt32(0);

				// BITMAPINFOHEADER
				stream.WriteInt32(40);
				stream.WriteInt32(dib.Width);
				stream.WriteInt32(upsideDown ? -dib.Height : dib.Height);
				stream.WriteInt16(1);
				stream.WriteInt16((short)bpp);
				stream.WriteInt32(bmpCompression);
				stream.WriteInt32(0);
				stream.WriteInt32(xPelsPerMeter);
				stream.WriteInt32(yPelsPerMeter);
				stream.WriteInt32((clrTab != null) ? clrTab.Length : 0);
				stream.WriteInt32(0);

				WritePalette(clrTab, stream, true);

				long bitsStart = stream.Position;
				RleEncoderBase paramOffset = new RleEncoderBase(upsideDown, dib.Height, rowSize);
				for (int i = 0; i < dib.Height; i++)
				{
					int row = upsideDown ? i : dib.Height - 1 - i;
					writeRow(page, stream, planesAccessor, row, paramOffset);
				}
				long fileEnd = stream.Position;

				stream.Seek(fileStart + 2, IGSeekOrigin.BEGIN);
				stream.WriteInt32((int)(fileEnd - fileStart));
				stream.Seek(fileStart + 10, IGSeekOrigin.BEGIN);
				stream.WriteInt32((int)(bitsStart - fileStart));
				stream.Seek(fileStart + 34, IGSeekOrigin.BEGIN);
				stream.WriteInt32((int)(fileEnd - bitsStart));
				stream.Seek(fileEnd, IGSeekOrigin.BEGIN);
			}
		}
	}
}
