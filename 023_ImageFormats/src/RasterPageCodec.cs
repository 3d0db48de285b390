using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal class RasterPageCodec : c.RasterFormatBase
	{
		private class PageHeader : c.__n4e07408562bedb8b60ce05c1
		{
			public PageHeader()
			{
			}

			public void WriteFields(global::b.ImageStream stream)
			{
				stream.b(base.mt);
				stream.b(base.b);
				stream.b(base.c);
			}

			/// <summary>
			/// Field order must match WriteFields: width, height, then the third field.
			/// </summary>
			public void ReadFields(global::b.ImageStream stream)
			{
				base.mt = stream.a();
				base.b = stream.a();
				base.c = stream.a();
			}

			public override ImGearCompressions CommonCompression => ImGearCompressions.BYTE;
		}

		private class FormatOptions : c.__n5feceb66ffc86f38d952786c
		{
		}

		public override c.SavingParams PrepareSavingParams(ImGearRasterPage page, c.__n5feceb66ffc86f38d952786c frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			System.Collections.ArrayList arrayList = new System.Collections.ArrayList();
			arrayList.Add(new c.ColorSpaceDescriptor(ImGearColorSpaceIDs.RGB, 8, 0, null));
			c.SavingParams result = c.SavingParamsBuilder.a(page, arrayList, saveOptions, allocateBuffers);
			return result;
		}

		public RasterPageCodec()
		{
			p();
		}

		public override ImGearRasterPage CreatePage(c.__n4e07408562bedb8b60ce05c1 formatHeader)
		{
			// The page is always 8-bit grey, one channel, with resolution left unset (units NONE,
			// 0/1).
			PageHeader obj = (PageHeader)(object)formatHeader;
			int[] array = new int[1]
			{
				8
			};
			ImGearRasterPage result = null;
			result = new ImGearRasterPage(obj.mt, obj.b, new ImGearColorSpace(ImGearColorSpaceIDs.Gy), array, false);
			ImGearResolution imageResolution = default(ImGearResolution);
			imageResolution.Units = ImGearResolutionUnits.NONE;
			imageResolution.XNumerator = (imageResolution.YNumerator = 0);
			imageResolution.XDenominator = (imageResolution.YDenominator = 1);
			result.DIB.ImageResolution = imageResolution;
			result.Metadata.Child = (ImGearMetadataNode)((c.__n4e07408562bedb8b60ce05c1)obj).a();
			return result;
		}

		public override bool CanBeDetected(global::b.ImageStream igStream)
		{
			bool result = false;
			// The header is three 16-bit fields, so at least six bytes are needed before reading
			// it.
			if (igStream.CheckLength(6L))
			{
				// Header fields are read little-endian; the same order must hold when writing.
				igStream.a(IGByteOrder.LITTLE_ENDIAN);
				PageHeader header = new PageHeader();
				header.ReadFields(igStream);
				// Detection accepts only a positive width and height up to 32767 (the signed
				// 16-bit maximum) and a third header field of zero, so a stream whose first six
				// bytes don't fit this shape is rejected.
				if (header.b > 0 && header.b <= 32767 && header.mt > 0 && header.mt <= 32767 && header.c == 0)
				{
					result = true;
				}
			}
			return result;
		}

		public override c.__n4e07408562bedb8b60ce05c1 DecodeHeader(global::b.ImageStream stream, int PageNum, bool ReadMetaData, c.__n5feceb66ffc86f38d952786c frmtOptions)
		{
			PageHeader header = new PageHeader();
			header.ReadFields(stream);
			if (ReadMetaData)
			{
				((c.__n4e07408562bedb8b60ce05c1)header).a(new ImGearMetadataTree(ImGearMetadataFormats.RAW, 35));
				((c.__n4e07408562bedb8b60ce05c1)header).a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.RAW, 1, header.b, ImGearNativeDataTypes.SHORT, true));
				((c.__n4e07408562bedb8b60ce05c1)header).a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.RAW, 0, header.mt, ImGearNativeDataTypes.SHORT, true));
				((c.__n4e07408562bedb8b60ce05c1)header).a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.RAW, 2, header.c, ImGearNativeDataTypes.SHORT, true));
			}
			return header;
		}

		public override c.__n5feceb66ffc86f38d952786c GetOptions()
		{
			return null;
		}

		public override int GetPageCount(global::b.ImageStream Stream, c.__n5feceb66ffc86f38d952786c FrmtOptions)
		{
			// The format holds exactly one page.
			return 1;
		}

		private void WriteHeader(ImGearRasterPage page, global::b.ImageStream stream)
		{
			PageHeader header = new PageHeader();
			// Width and height are cast to short, so dimensions above 32767 wrap and no longer
			// match what detection accepts.
			header.b = (short)page.DIB.Height;
			header.mt = (short)page.DIB.Width;
			header.WriteFields(stream);
		}

		public override void WritePage(ImGearRasterPage page, global::b.ImageStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, c.__n5feceb66ffc86f38d952786c frmtOptions)
		{
			using (c.SavingParams savingParams = base.a(page, frmtOptions, compression, saveOptions))
			{
				// A null result means the page cannot be converted for this format, so saving
				// stops before any header bytes are written.
				if ((object)savingParams == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.FORMAT_NOT_SUPPORTED_COMPRESSION, "The image is incompatible with the output format and/or compression.", 35, (int)compression);
				}
				WriteHeader(page, stream);
				a(page, stream, savingParams);
			}
		}

		public override void DecodePixels(ImGearRasterPage igPage, global::b.ImageStream stream, c.__n4e07408562bedb8b60ce05c1 UniHdr)
		{
			for (int i = 0; i < igPage.DIB.Height; i++)
			{
				ImGearArrayRef raster = igPage.DIB.GetRaster(i);
				byte[] data = (byte[])raster.Content;
				// Each row starts with its own 16-bit control word, which configures a fresh
				// decoder for that row only.
				ushort rleControl = (ushort)stream.a();
				c.ba rowDecoder = new PackBufferRunRules(rleControl);
				((c.RowReader)rowDecoder).ReadAndDecodeRow(stream, data, raster.Offset, igPage.DIB.Width);
				// When the row decoder reports no zero byte was seen, one extra byte follows the
				// packed row and is consumed here so the next row's control word is read from the
				// right position.
				if (!PackBufferRunRules.zeroSeen)
				{
					stream.ReadByte();
				}
			}
		}
	}
}
