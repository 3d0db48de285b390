using b;
using c;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class RasterFormatCodec : RasterFormatBase
	{
		public RasterFormatCodec()
		{
			this.p();
		}

		public override ImGearRasterPage CreatePage(FormatHeader formatHeader)
		{
			RasterHeader header = (RasterHeader)formatHeader;
			int[] array = null;
			ImGearColorSpace imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Indexed);
			switch (header.en)
			{
			case 1U:
			case 4U:
			case 8U:
				if (header.en == 1U)
				{
					header.es = new RowReadHandler(this.ReadRows1Bit);
				}
				else if (header.en == 4U)
				{
					header.es = new RowReadHandler(this.ReadRows4Bit);
				}
				else if (header.en == 8U)
				{
					header.es = new RowReadHandler(this.ReadRows8Bit);
				}
				array = new int[]
				{
					(int)header.en
				};
				imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.I);
				break;
			case 24U:
			case 32U:
				if (header.en == 24U)
				{
					header.es = new RowReadHandler(this.ReadRows24Bit);
				}
				else if (header.en == 32U)
				{
					header.es = new RowReadHandler(this.ReadRows32Bit);
				}
				array = new int[3];
				ByteArrayUtil.d(array, 8);
				imGearColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
				break;
			default:
				ImGearException.ThrowError(ImGearErrorCodes.InvalidBitDepth, "Invalid bit depth for format.", 38, (int)header.en);
				break;
			}
			ImGearRasterPage imGearRasterPage = new ImGearRasterPage((int)header.b, (int)header.c, imGearColorSpace, array, false);
			imGearRasterPage.DIB.ImageResolution = (IImGearResolution)header.er;
			imGearRasterPage.Metadata.Child = header.a();
			return imGearRasterPage;
		}

		public override bool CanBeDetected(ImageStream igStream)
		{
			bool result = false;
			if (!igStream.CheckLength(4L))
			{
				return result;
			}
			igStream.a(IGByteOrder.BigEndian);
			int val = igStream.b9();
			if (val == 1504078485)
			{
				result = true;
			}
			return result;
		}

		public override FormatHeader DecodeHeader(ImageStream stream, int PageNum, bool ReadMetaData, FormatOptions frmtOptions)
		{
			RasterHeader header = new RasterHeader();
			header.ReadHeader(stream);
			if (ReadMetaData)
			{
				header.a(new ImGearMetadataTree(ImGearMetadataFormats.SunRaster, 38));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 0, header.em, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 1, header.b, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 2, header.c, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 3, header.en, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 4, header.e, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 5, header.f, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 6, header.g, ImGearNativeDataTypes.IGUInt32, true));
				header.a().Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.SunRaster, 7, header.h, ImGearNativeDataTypes.IGUInt32, true));
			}
			return header;
		}

		public override FormatOptions GetOptions()
		{
			return null;
		}

		public override int GetPageCount(ImageStream Stream, FormatOptions FrmtOptions)
		{
			return 1;
		}

		private void EncodePixels(ImGearRasterPage page, ImageStream stream, RasterHeader header, SavingParams savingParams, ImGearCompressions compression)
		{
			switch (header.en)
			{
			case 1U:
				this.a(page, stream, savingParams, compression);
				return;
			case 8U:
				this.b(page, stream, savingParams, compression);
				return;
			case 24U:
				this.c(page, stream, savingParams, compression);
				return;
			default:
				ImGearException.ThrowError(ImGearErrorCodes.UnhandledCase, "There is no encodor for this bit depth yet.", 38, (int)header.en);
				return;
			}
		}

		public override void WritePage(ImGearRasterPage page, ImageStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			using (SavingParams savingParams = base.a(page, frmtOptions, compression, saveOptions))
			{
				if (savingParams == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.CompressionMismatch, "The image is incompatible with the output format and/or compression.", 10, (int)compression);
				}
				stream.a(IGByteOrder.BigEndian);
				RasterHeader header = new RasterHeader();
				header.d(page, stream, savingParams, compression);
				this.EncodePixels(page, stream, header, savingParams, compression);
			}
		}

		private void ReadRows1Bit(ImageStream stream, ImGearRasterPage page, RasterHeader header)
		{
			BilevelDib dib = (BilevelDib)page.DIB;
			int num = (int)((header.b + 7U) / 8U + (header.b + 7U) / 8U % 2U);
			int[] array = BitLineConverter.b(dib.Width);
			byte[] array2 = new byte[num];
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, array2, 0, num);
				}
				else
				{
					array2 = stream.c(num);
				}
				BitLineConverter.a(array2, 0, array, dib.Width);
				dib.a[i] = BitLineConverter.b(array);
			}
		}

		private void ReadRows4Bit(ImageStream stream, ImGearRasterPage page, RasterHeader header)
		{
			RasterDib dib = (RasterDib)page.DIB;
			int num = (int)((header.b + 1U) / 2U + (header.b + 1U) / 2U % 2U);
			byte[] array = new byte[num];
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, array, 0, num);
				}
				else
				{
					stream.Read(array, 0, num);
				}
				ImGearArrayRef raster = dib.GetRaster(i);
				BitLineConverter.g(array, 0, (byte[])raster.Content, raster.Offset, dib.Width);
			}
		}

		private void ReadRows8Bit(ImageStream stream, ImGearRasterPage page, RasterHeader header)
		{
			RasterDib dib = (RasterDib)page.DIB;
			int num = (int)(header.b + header.b % 2U);
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, (byte[])raster.Content, raster.Offset, num);
				}
				else
				{
					stream.Read((byte[])raster.Content, raster.Offset, num);
				}
			}
		}

		private void ReadRows24Bit(ImageStream stream, ImGearRasterPage page, RasterHeader header)
		{
			RasterDib dib = (RasterDib)page.DIB;
			int num = (int)header.b * 3 + (int)(header.b * 3U % 2U);
			RleRowDecoder decoder = new RleRowDecoder();
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, (byte[])raster.Content, raster.Offset, num);
				}
				else
				{
					stream.Read((byte[])raster.Content, raster.Offset, num);
				}
				byte[] array = (byte[])raster.Content;
				for (int j = 0; j < (long)header.b; j++)
				{
					byte b = array[raster.Offset + 3 * j];
					array[raster.Offset + 3 * j] = array[raster.Offset + 3 * j + 2];
					array[raster.Offset + 3 * j + 2] = b;
				}
			}
		}

		private void ReadRows32Bit(ImageStream stream, ImGearRasterPage page, RasterHeader header)
		{
			RasterDib dib = (RasterDib)page.DIB;
			int num = (int)header.b * 4;
			RleRowDecoder decoder = new RleRowDecoder();
			byte[] array = new byte[num];
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef raster = dib.GetRaster(i);
				if (header.f == 2U)
				{
					decoder.ReadAndDecodeRow(stream, array, 0, num);
				}
				else
				{
					stream.Read(array, 0, num);
				}
				byte[] array2 = (byte[])raster.Content;
				for (int j = 0; j < num; j += 4)
				{
					array2[raster.Offset + j] = array[j + 1];
					array2[raster.Offset + j + 1] = array[j + 2];
					array2[raster.Offset + j + 2] = array[j + 3];
				}
			}
		}

		public override void DecodePixels(ImGearRasterPage page, ImageStream stream, FormatHeader UniHdr)
		{
			RasterHeader header = (RasterHeader)UniHdr;
			header.es(stream, page, header);
		}

		private partial class RasterHeader : FormatHeader
		{
			public RasterHeader()
			{
				this.er = default(ImGearResolution);
				this.er.Units = ImGearResolutionUnits.NoAbsoluteUnit;
				this.er.XNumerator = (this.er.YNumerator = 0);
				this.er.XDenominator = (this.er.YDenominator = 1);
			}

			public void ReadHeader(ImageStream stream)
			{
				stream.a(IGByteOrder.BigEndian);
				this.em = (uint)stream.b9();
				this.b = (uint)stream.b9();
				this.c = (uint)stream.b9();
				this.en = (uint)stream.b9();
				this.e = (uint)stream.b9();
				this.f = (uint)stream.b9();
				this.g = (uint)stream.b9();
				this.h = (uint)stream.b9();
				if (this.f == 4U || this.f == 5U || this.f == 65535U)
				{
					ImGearException.ThrowError(ImGearErrorCodes.InvalidFormat, "Invalid format header type.", 38, (int)this.f);
				}
				if (this.en != 1U && this.en != 4U && this.en != 8U && this.en != 24U && this.en != 32U)
				{
					ImGearException.ThrowError(ImGearErrorCodes.InvalidBitDepth, "Invalid bit depth for format.", 38, (int)this.en);
				}
				switch (this.g)
				{
				case 0U:
				{
					this.a(new ImGearRGBQuad[1 << (int)this.en]);
					if (this.en == 1U)
					{
						byte white = 255;
						this.a()[0].Red = this.a()[0].Green = (this.a()[0].Blue = white);
						byte black = 0;
						this.a()[1].Red = this.a()[1].Green = (this.a()[1].Blue = black);
					}
					else if (this.en == 8U)
					{
						for (int i = 0; i < 256; i++)
						{
							this.a()[i].Red = (this.a()[i].Green = (this.a()[i].Blue = (byte)i));
						}
					}
					return;
				}
				case 1U:
				{
					int num3 = (int)this.h / 3;
					this.a(new ImGearRGBQuad[1 << (int)this.en]);
					for (int j = 0; j < this.a().Length && j < num3; j++)
					{
						this.a()[j].Red = stream.ReadByte();
					}
					for (int k = 0; k < this.a().Length && k < num3; k++)
					{
						this.a()[k].Green = stream.ReadByte();
					}
					for (int m = 0; m < this.a().Length && m < num3; m++)
					{
						this.a()[m].Blue = stream.ReadByte();
					}
					return;
				}
				case 2U:
					break;
				default:
					return;
				}
				int num4 = (int)this.h / 3;
				this.a(new ImGearRGBQuad[1 << (int)this.en]);
				for (int n = 0; n < this.a().Length && n < num4; n++)
				{
					this.a()[n].Red = stream.ReadByte();
					this.a()[n].Green = stream.ReadByte();
					this.a()[n].Blue = stream.ReadByte();
				}
			}

			public override ImGearCompressions CommonCompression
			{
				get
				{
					if (this.f == 2U)
					{
						return ImGearCompressions.Rle8;
					}
					return ImGearCompressions.None;
				}
			}
		}

		private class RasterOptions : FormatOptions
		{
			public RasterOptions()
			{
			}
		}
	}
}
