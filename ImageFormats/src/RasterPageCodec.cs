/*
 * Reads and writes single-page raster images that start with a header of three 16-bit fields,
 * which CanBeDetected reads as little-endian. CanBeDetected and DecodeHeader both read that header
 * through PageHeader.ReadFields. CreatePage then builds an 8-bit gray page from the decoded
 * header, and DecodePixels fills it row by row. Saving goes through WritePage: it gets conversion
 * parameters, writes the header from the page's width and height, then passes the page, stream and
 * parameters to a.
 */
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class RasterPageCodec : RasterFormatBase
	{
		private partial class PageHeader : FormatInfoBase
		{
			public PageHeader()
			{
			}

			/// <summary>
			/// The fields are written in the same order ReadFields reads them (mt, b, c, six bytes
			/// in all), so a written header reads back field for field.
			/// </summary>
			public void WriteFields(EndianStream stream)
			{
				stream.WriteInt16(this.mt);
				stream.WriteInt16(this.b);
				stream.WriteInt16(this.c);
			}

			public void ReadFields(EndianStream stream)
			{
				this.mt = stream.ReadInt16();
				this.b = stream.ReadInt16();
				this.c = stream.ReadInt16();
			}

			public override ImGearCompressions CommonCompression => ImGearCompressions.RLE;
		}

		private class FormatOptions : Codecs.FormatOptions
		{
		}

		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			// The list holds a single candidate pixel format, so PrepareForSave can only target
			// that format, and its result reports whether the page could be prepared.
			System.Collections.ArrayList arrayList = new System.Collections.ArrayList();
			arrayList.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
			ConversionResult result = RasterConversion.PrepareForSave(page, arrayList, saveOptions, allocateBuffers);
			return result;
		}

		public RasterPageCodec()
		{
			RegisterFormat();
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			PageHeader obj = (PageHeader)(object)formatHeader;
			int[] array = new int[1]
			{
				8
			};
			ImGearRasterPage result = null;
			// Width comes from mt and height from b, matching how WriteHeader fills them, with one
			// 8-bit gray channel.
			result = new ImGearRasterPage(obj.mt, obj.b, new ImGearColorSpace(ImGearColorSpaceIDs.Gy), array, false);
			ImGearResolution imageResolution = default(ImGearResolution);
			// NO_ABS units with numerators 0 and denominators 1 record that the image carries no
			// physical resolution.
			imageResolution.Units = ImGearResolutionUnits.NO_ABS;
			imageResolution.XNumerator = (imageResolution.YNumerator = 0);
			imageResolution.XDenominator = (imageResolution.YDenominator = 1);
			result.DIB.ImageResolution = imageResolution;
			result.Metadata.Child = (ImGearMetadataNode)((FormatInfoBase)obj).Metadata;
			return result;
		}

		public override bool CanBeDetected(EndianStream igStream)
		{
			bool result = false;
			// Streams shorter than the six header bytes are rejected without reading anything.
			if (igStream.CheckLength(6L))
			{
				igStream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				PageHeader header = new PageHeader();
				header.ReadFields(igStream);
				// Example: mt 640, b 480, c 0 is accepted, while c 1, or mt or b of zero or below,
				// rejects the stream.
				if (header.b > 0 && header.b <= 32767 && header.mt > 0 && header.mt <= 32767 && header.c == 0)
				{
					result = true;
				}
			}
			return result;
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			PageHeader header = new PageHeader();
			header.ReadFields(stream);
			if (ReadMetaData)
			{
				((FormatInfoBase)header).Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearCUT, 35);
				((FormatInfoBase)header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearCUT, 1, header.b, ImGearNativeDataTypes.INT16, true));
				((FormatInfoBase)header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearCUT, 0, header.mt, ImGearNativeDataTypes.INT16, true));
				((FormatInfoBase)header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearCUT, 2, header.c, ImGearNativeDataTypes.INT16, true));
			}
			return header;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			return null;
		}

		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			// The format always holds exactly one page.
			return 1;
		}

		private void WriteHeader(ImGearRasterPage page, EndianStream stream)
		{
			PageHeader header = new PageHeader();
			// b takes the height and mt the width, matching CreatePage, and c is not set here.
			header.b = (short)page.DIB.Height;
			header.mt = (short)page.DIB.Width;
			header.WriteFields(stream);
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			using (ConversionResult savingParams = base.GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				// A null result ends the save with an error before any header bytes reach the
				// stream.
				if ((object)savingParams == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 35, (int)compression);
				}
				WriteHeader(page, stream);
				a(page, stream, savingParams);
			}
		}

		public override void DecodePixels(ImGearRasterPage igPage, EndianStream stream, FormatInfoBase UniHdr)
		{
			for (int i = 0; i < igPage.DIB.Height; i++)
			{
				ImGearArrayRef raster = igPage.DIB.GetRaster(i);
				byte[] data = (byte[])raster.Content;
				// Each row begins with its own 16-bit control value, which sets up a new decoder
				// that fills Width bytes from the raster's offset.
				ushort rleControl = (ushort)stream.ReadInt16();
				RowDecoder rowDecoder = new PackBufferRunRules(rleControl);
				((RowDecoder)rowDecoder).ReadAndDecodeRow(stream, data, raster.Offset, igPage.DIB.Width);
				// When the static zeroSeen flag is false after a row, one more byte is consumed,
				// so the next row's control value is read from the following position.
				if (!PackBufferRunRules.zeroSeen)
				{
					stream.ReadByte();
				}
			}
		}
	}
}
