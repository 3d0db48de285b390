using System;
using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	internal partial class GifCodec
	{
		// The default palettes of frames that carry none (set in the static constructor).
		private static readonly byte[] VGA_palette;
		private static readonly byte[] EGA_palette;
		private static readonly byte[] CGA_palette;

		private partial class GifPageData
		{
			// The frame's colour indexes, one byte a pixel, and the LZW minimum code size.
			public byte[] ImageData;
			public byte CodeSize;
		}

		private partial class GifPageIndex
		{
			// Every frame found has an entry once the structure is read.
			public void Initialize()
			{
				if (base.pageOffsets == null)
				{
					base.pageOffsets = new int[0];
				}
			}
		}

		// GIF holds palette images of 1 to 8 bits.
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			if (compression != ImGearCompressions.LZW && compression != ImGearCompressions.NONE)
			{
				return null;
			}
			ArrayList modes = new ArrayList();
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
			modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
			return RasterConversion.PrepareForSave(page, modes, saveOptions, allocateBuffers);
		}

		// Writes the signature, the screen descriptor with the palette, the extensions kept in the
		// page metadata, the frame and the trailer.
		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			using (ConversionResult convertInfo = GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (convertInfo == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", (int)ImGearFormats.GIF, (int)compression);
				}
				stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				GifPageData pageData = this.CreatePageData(page, convertInfo);
				GifHeader header = new GifHeader();
				header.header = TextCodec.GetDefaultBytes("GIF");
				header.version = TextCodec.GetDefaultBytes("89a");
				header.desc = pageData.ScreenDescriptor;
				this.WriteHeader(stream, header);
				this.WriteExtensions(stream, pageData.Extensions);
				this.WriteImageDescriptor(stream, pageData.ImageDescriptor);
				stream.WriteByteValue(pageData.CodeSize);
				EndianStream packed = EndianStream.CreateTempStream();
				new LzwEncoder(pageData.CodeSize, true).Encode(pageData.ImageData, packed);
				byte[] data = new byte[packed.Length];
				packed.Seek(0, IGSeekOrigin.BEGIN);
				packed.Read(data, 0, data.Length);
				this.WriteSubBlocks(stream, data);
				this.WriteExtensions(stream, pageData.RasterExtensions);
				stream.WriteByteValue((byte)';');
			}
		}

		// Sets the descriptors, the global palette and the colour indexes of the page.
		private void FillImageData(ref GifPageData pageData, ImGearRasterPage page, ConversionResult convertInfo)
		{
			ImGearDIB dib = ((ImGearPage)page).DIB;
			int depth = convertInfo.ChannelDepths[0];
			int tableBits = Math.Max(depth, 1);
			ImGearRGBQuad[] palette = convertInfo.ColorSpaceAttribs.Palette;
			byte[] rgb = new byte[3 << tableBits];
			for (int i = 0; palette != null && i < palette.Length && i < (1 << tableBits); i++)
			{
				rgb[3 * i] = palette[i].Red;
				rgb[3 * i + 1] = palette[i].Green;
				rgb[3 * i + 2] = palette[i].Blue;
			}
			pageData.ScreenDescriptor.Width = (ushort)dib.Width;
			pageData.ScreenDescriptor.Height = (ushort)dib.Height;
			pageData.ScreenDescriptor.Packed = (byte)(0x80 | ((tableBits - 1) << 4) | (tableBits - 1));
			pageData.ScreenDescriptor.RGB = rgb;
			pageData.ImageDescriptor.Width = (ushort)dib.Width;
			pageData.ImageDescriptor.Height = (ushort)dib.Height;
			pageData.ImageDescriptor.Packed = 0;
			pageData.CodeSize = (byte)Math.Max(tableBits, 2);

			byte[] indexes = new byte[dib.Width * dib.Height];
			byte[] bits = new byte[(dib.Width + 7) / 8 + 1];
			for (int y = 0; y < dib.Height; y++)
			{
				ImGearArrayRef raster = convertInfo.RowFetcher(dib, y, convertInfo);
				if (depth == 1)
				{
					PixelStorage.a((int[])raster.Content, bits, 0, dib.Width);
					for (int x = 0; x < dib.Width; x++)
					{
						indexes[y * dib.Width + x] = (byte)((bits[x >> 3] >> (7 - (x & 7))) & 1);
					}
				}
				else
				{
					Array.Copy((byte[])raster.Content, raster.Offset, indexes, y * dib.Width, dib.Width);
				}
			}
			pageData.ImageData = indexes;
		}
	}
}
