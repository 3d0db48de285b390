/*
 * Reads and writes single-page JPEG 2000 images through a native codec. Detection checks either a
 * four-byte codestream signature or fixed box bytes near the start of the stream. DecodeHeader
 * does the native work for the page: it queries page info, sizes a pixel buffer from a widened bit
 * depth, hands that buffer to the native source and records the results on a J2kHeader. CreatePage
 * builds the raster page from that header, and DecodePixels only copies the stored buffer into the
 * page's DIB. Saving lists the accepted pixel formats, collects known metadata leaves from the
 * page and passes everything to the header's Init.
 */
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;
using App.Metadata;
using Codecs;

namespace ImageGear.Jpeg2KInterop
{
	internal partial class J2kFormat : RasterFormatBase
	{
		/// <summary>
		/// Tags of leaves in the JP2 metadata tree; FillMetadata matches on all five, and
		/// DecodeHeader writes the TagBrat and TagBpcc leaves.
		/// </summary>
		private const int TagMethod = 1001;
		private const int TagBrat = 1002;
		private const int TagUlst = 1003;
		private const int TagBpcc = 1005;
		private const int TagCreatorName = 1006;

		public static IImGearFormat CreateInstance()
		{
			return new J2kFormat();
		}

		public J2kFormat()
			: base()
		{
			Initialize();
			ClearError();
		}

		/// <summary>
		/// Compares the first four bytes with a fixed signature. The finally block seeks back to
		/// the starting position whether the read succeeds or throws, and any exception yields
		/// false, so a short or failing stream reports no match.
		/// </summary>
		public bool HasCodestreamSignature(EndianStream d)
		{
			bool retVal = false;

			long trace_pos = d.Position;
			try
			{
				if (d.Length >= 4)
				{
					byte[] header = d.ReadBytes(4);
					if (header[0] == (byte)0xFF &&
						 header[1] == (byte)0x4F &&
						 header[2] == (byte)0xFF &&
						 header[3] == (byte)0x51)
						retVal = true;
				}
			}
			catch (Exception) { }
			finally
			{
				d.Seek(trace_pos, IGSeekOrigin.BEGIN);
			}
			return retVal;
		}

		/// <summary>
		/// Tries the bare codestream signature first, then the file form: bytes 4 to 7 must be the
		/// box type jP followed by two spaces, and bytes 20 to 22 must spell jp2. Streams shorter
		/// than 23 bytes, or reads that throw, give false.
		/// </summary>
		public override bool CanBeDetected(EndianStream IOStream)
		{
			bool retVal = HasCodestreamSignature(IOStream);

			try
			{
				if (!retVal && IOStream.Length >= 23)
				{
					byte[] header = IOStream.ReadBytes(23);
					if (header[4] == (byte)'j' &&
						 header[5] == (byte)'P' &&
						 header[6] == (byte)' ' &&
						 header[7] == (byte)' ' &&
						 header[20] == (byte)'j' &&
						 header[21] == (byte)'p' &&
						 header[22] == (byte)'2')
						retVal = true;
				}
			}
			catch (Exception) { }

			return retVal;
		}

		/// <summary>
		/// Always reports one page, whatever the stream holds.
		/// </summary>
		public override int GetPageCount(EndianStream IOStream, FormatOptions FrmtOptions)
		{
			return 1;
		}

		/// <summary>
		/// Everything DecodePixels needs is gathered here: size, depth, component counts, colour
		/// space, sign, optional palette, metadata and the pixel buffer. ImGearException failures
		/// are rethrown with the same code and message; other exceptions pass up unchanged.
		/// </summary>
		public override FormatInfoBase DecodeHeader(EndianStream IOStream, int PageNum, bool ReadMetaData, FormatOptions FrmtOptions)
		{
			J2kOptions jp2plgnReadOptions = (J2kOptions)FrmtOptions;

			J2kHeader intHeader = new J2kHeader();

			try
			{
				// A JP2 metadata tree is created even when ReadMetaData is false, and the same
				// tree is given to the source.
				intHeader.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearJP2,
                    (int)ImGearMetadataFormats.ImGearJP2);
				NetSource source = new NetSource(IOStream, intHeader.Metadata, ImGearMetadataFormats.ImGearJP2);
				NetCompatibleParams netComparams = new NetCompatibleParams(jp2plgnReadOptions,
					ImGearJPEG2KCompressions.LOSSY, PageNum);
				// The compression stored in the TagBrat leaf is this fixed lossy value, not one
				// read from the stream.
				ImGearJPEG2KCompressions CurrentCompression = ImGearJPEG2KCompressions.LOSSY;

				int pBPP, pOffsetX, pOffsetY, pWidth, pHeight, pAlpha, pCPS;
				ImGearColorSpaceIDs ColorSpaceID;
				int SignedFlag = 0;
				NativeLibraryBase.JPEG2K_GetPageInfo(((NativeResource2)source).NativeObject, ref netComparams, jp2plgnReadOptions.PageIndex,
					out pBPP, out pOffsetX, out pOffsetY,
					out pWidth, out pHeight,
					out pAlpha, out pCPS,
					out ColorSpaceID, out SignedFlag);

				intHeader.Bpp = pBPP;
				// Cps counts colour components only, because pCPS includes alpha: 4 components
				// with 1 alpha give Cps 3 and AlphaComponentsCount 1.
				intHeader.Cps = pCPS - pAlpha;
				intHeader.AlphaComponentsCount = pAlpha;
				intHeader.Width = pWidth;
				intHeader.Height = pHeight;
				intHeader.ColorSpaceID = ColorSpaceID;
				if (SignedFlag != 0)
					intHeader.signeddib = true;
				else
					intHeader.signeddib = false;

				// Depths between byte sizes are widened for buffer sizing only: 12 becomes 16 and
				// 20 becomes 32. intHeader.Bpp keeps the native value, which CreatePage and
				// DecodePixels use.
				if (pBPP > 8 && pBPP < 16)
					pBPP = 16;
				if (pBPP > 16 && pBPP < 32)
					pBPP = 32;

				// The stride uses the widened depth and the full component count, alpha included.
				int stride = PixelCopier.GetImageStride(pBPP, pCPS, pWidth);

				// Rejects negative sizes and any buffer larger than int.MaxValue bytes. The
				// product is taken as a long, so 50000 rows of 60000 bytes (3,000,000,000) are
				// caught instead of wrapping in the array size below.
				if (pWidth < 0 || pHeight < 0 || stride < 0 || (long)pHeight * stride > int.MaxValue)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS,
						"The image dimensions are not supported.");

				intHeader.DecompImageData = new byte[pHeight * stride];

				// The buffer is registered with the source before JPEG2K_Free runs with the same
				// native object, parameters and page index. DecodePixels later reads this buffer
				// instead of the stream.
				source.SetPixelBuffer(intHeader.DecompImageData, stride);
				NativeLibraryBase.JPEG2K_Free(((NativeResource2)source).NativeObject, ref netComparams, jp2plgnReadOptions.PageIndex, 0);

				if (source.Palette != null)
					intHeader.Palette = source.Palette;

				source.Dispose();

				// Two fixed leaves are added after reading: TagBrat with the lossy compression
				// value and TagBpcc with 0.
				intHeader.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearJP2, TagBrat,
					(uint)(int)CurrentCompression,
					ImGearNativeDataTypes.INT32, true));
				intHeader.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearJP2, TagBpcc,
					(uint)0,
					ImGearNativeDataTypes.INT32, true));
			}
			catch (ImGearException ex)
			{
				ImGearException.ThrowError(ex.ErrorCode, ex.Message);
			}
			return intHeader;
		}

		public static ImGearColorSpace GetColorSpace(ImGearColorSpaceIDs cs, int alphaComponentsCount)
		{
			ImGearColorSpace retVal;
			// One alpha channel is stored with the colour (straight, not premultiplied); more than one are
			// flagged as the core's extra channels.
			if (alphaComponentsCount == 0)
				retVal = new ImGearColorSpace(cs);
			else if (alphaComponentsCount == 1)
				retVal = new ImGearColorSpace(cs | ImGearColorSpaceIDs.Alpha);
			else
				retVal = new ImGearColorSpace(cs | ImGearColorSpaceIDs.Alpha | ImGearColorSpaceIDs.Extra);

			return retVal;
		}

		/// <summary>
		/// Per-channel depths are chosen from Cps and Bpp, and the colour space comes straight from
		/// the header. Combinations not covered below, such as Cps 2 or 4 or a single-component Bpp
		/// above 16, leave bps null when the page is built.
		/// </summary>
		public override ImGearRasterPage CreatePage(FormatInfoBase Header)
		{
			int[] bps = null;
			ImGearRasterPage Page = null;
			J2kHeader TheHeader = (J2kHeader)Header;

			ImGearColorSpace GSC = new ImGearColorSpace(TheHeader.ColorSpaceID);
			if (TheHeader.Cps == 1)
			{
				// Grey plus one alpha at 8 bits gets two entries of 8; any other alpha count falls
				// to the branches below, which give a single entry.
				if (TheHeader.Bpp == 8 && TheHeader.AlphaComponentsCount == 1)
				{
					bps = new int[TheHeader.Cps + TheHeader.AlphaComponentsCount];
					bps[0] = bps[1] = TheHeader.Bpp;
				}
				else if (TheHeader.Bpp == 1)
				{
					bps = new int[TheHeader.Cps]; bps[0] = TheHeader.Bpp;
				}
				else if (TheHeader.Bpp <= 4)
				{
					bps = new int[TheHeader.Cps]; bps[0] = TheHeader.Bpp;
				}
				else if (TheHeader.Bpp <= 8)
				{
					bps = new int[TheHeader.Cps];
					bps[0] = TheHeader.Bpp;
				}
				else if (TheHeader.Bpp <= 16)
				{
					bps = new int[TheHeader.Cps]; bps[0] = TheHeader.Bpp;
				}
			}
			else if (TheHeader.Cps == 3)
			{
				// Colour channels get one shared depth: a native Bpp up to 8 becomes 8, and 9 to
				// 12 becomes 12, so a Bpp of 10 gives 12 on each channel. 8-bit colour with one
				// alpha gets four entries of 8.
				if (TheHeader.Bpp == 8 && TheHeader.AlphaComponentsCount == 1)
				{
					bps = new int[(uint)TheHeader.Cps + (uint)TheHeader.AlphaComponentsCount];
					bps[0] = bps[1] = bps[2] = bps[3] = 8;
				}
				else if (TheHeader.Bpp <= 8)
				{
					bps = new int[TheHeader.Cps];
					bps[0] = 8; bps[1] = 8; bps[2] = 8;
				}
				else if (TheHeader.Bpp <= 12)
				{
					bps = new int[TheHeader.Cps];
					bps[0] = 12; bps[1] = 12; bps[2] = 12;
				}
				else if (TheHeader.Bpp <= 16)
				{
					// Depths from 13 to 16 bits are declared as 16 bits per channel, while 9 to 12
					// bits keep 12.
					bps = new int[TheHeader.Cps];
					bps[0] = 16; bps[1] = 16; bps[2] = 16;
				}
			}

			Page = new ImGearRasterPage(TheHeader.Width, TheHeader.Height, GSC, bps, false);
			// Resolution is stored as whole dots per inch with denominator 1.
			Page.DIB.ImageResolution = new ImGearResolution(TheHeader.ResolutionX, 1, TheHeader.ResolutionY, 1, ImGearResolutionUnits.INCHES);
			Page.DIB.Signed = TheHeader.signeddib;
			// The tree built in DecodeHeader becomes the page's metadata child, which FillMetadata
			// reads back when saving.
			Page.Metadata.Child = TheHeader.Metadata;

			return Page;
		}

		public override void DecodePixels(ImGearRasterPage Page, EndianStream IOStream, FormatInfoBase Header)
		{
			J2kHeader TheHeader = (J2kHeader)Header;

			// Copies the buffer filled during DecodeHeader into the DIB. IOStream is not read
			// here, so DecodeHeader must already have run for this header.
			PixelCopier.DecompressDataToDIB(Page.DIB, TheHeader.DecompImageData, TheHeader.Bpp);
		}

		/// <summary>
		/// Collects the known leaves from the page's top-level metadata into a J2kMetadata. Only a
		/// tree whose format and tag are both the JP2 id is read; anything else returns an empty
		/// J2kMetadata.
		/// </summary>
		private J2kMetadata FillMetadata(ImGearRasterPage Page)
		{
			J2kMetadata retVal = new J2kMetadata();
			ImGearMetadataNode MD = ((ImGearPage)Page).Metadata.Child;
			if (MD != null)
			{
				if (MD is ImGearMetadataTree)
				{
					ImGearMetadataTree MDTree = (ImGearMetadataTree)MD;

					if (MDTree.Format == ImGearMetadataFormats.ImGearJP2 &&
						MDTree.Tag == (long)ImGearMetadataFormats.ImGearJP2)
					{
						foreach (ImGearMetadataNode n in MDTree.Children)
						{
							if (n is ImGearMetadataLeaf)
							{
								ImGearMetadataLeaf mDataLeaf = (ImGearMetadataLeaf)n;

								// This break ends the whole scan, so leaves after the first
								// non-JP2 leaf are ignored. Nested trees are skipped, because only
								// leaves are examined.
								if (mDataLeaf.Format != ImGearMetadataFormats.ImGearJP2)
									break;
								// A value is kept only when its type matches. Unknown tags and
								// mistyped data are ignored, and a repeated tag keeps its last
								// value.
								switch ((int)mDataLeaf.Tag)
								{
									case TagMethod:
										if (mDataLeaf.Data is int)
											retVal.Method = mDataLeaf.Data;
										break;
									case TagBrat:
										if (mDataLeaf.Data is int)
											retVal.Brat = mDataLeaf.Data;
										break;
									case TagUlst:
										if (mDataLeaf.Data is string)
											retVal.ulStr = mDataLeaf.Data;
										break;
									case TagBpcc:
										if (mDataLeaf.Data is int)
											retVal.Bpcc = mDataLeaf.Data;
										break;
									case TagCreatorName:
										if (mDataLeaf.Data is string)
											retVal.CreatorName = mDataLeaf.Data;
										break;
								}
							}
						}
					}
				}
			}
			return retVal;
		}

		/// <summary>
		/// Lists the pixel formats this writer accepts and passes them, with the page, to
		/// RasterConversion.PrepareForSave. Indexed 1, 4 and 8 bit are offered only for the file
		/// form; grey 8 and 16 and 8-bit RGB are always offered, with no format data attached.
		/// </summary>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage Page, FormatOptions FrmtOptions,
						ImGearCompressions Compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			ArrayList SSDA = new ArrayList();

			J2kOptions jp2plgnWriteOptions = (J2kOptions)FrmtOptions;

			if (jp2plgnWriteOptions.FileFormat == ImGearJPEG2KType.FILE_FORMAT)
			{
				SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.I, 1, 0, null));
				SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.I, 4, 0, null));
				SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.I, 8, 0, null));
			}

			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.Gy, 8, 0, null));
			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.Gy, 16, 0, null));
			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));

			ConversionResult SP = RasterConversion.PrepareForSave((ImGearPage)Page, SSDA, saveOptions, allocateBuffers);

			return SP;
		}

		public override void WritePage(ImGearRasterPage Page, EndianStream IOStream, int PageNum, ImGearCompressions Compression,
			ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
		{
			// The saving params are disposed when WritePageData returns or throws.
			using (ConversionResult sprms = base.GetSavingParams(Page, FrmtOptions, Compression, SaveOptions))
			{
				WritePageData(Page, IOStream, PageNum, Compression, SaveMode, SaveOptions, FrmtOptions, sprms);
			}
		}

		public void WritePageData(ImGearRasterPage Page, EndianStream IOStream, int PageNum, ImGearCompressions Compression,
			ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions, ConversionResult SP)
		{
			// A null result is reported as incompatible with the format and compression, with the
			// JP2 id and the compression code as extra error values.
			if (SP == null)
				ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE,
					"The image is incompatible with the output format and/or compression.",
					(int)ImGearMetadataFormats.ImGearJP2, (int)Compression);

			J2kOptions jp2plgnWriteOptions = (J2kOptions)FrmtOptions;

			J2kHeader intHeader = new J2kHeader();
			J2kMetadata TheMetaData = FillMetadata(Page);

			// Writing happens inside Init, which receives the page, the collected metadata, the
			// options, the output stream and the conversion result.
			intHeader.Init(Page, TheMetaData, jp2plgnWriteOptions, IOStream, SP);
		}

		internal partial class J2kOptions : FormatOptions
		{
			public J2kOptions()
			{
			}
		}

		internal partial class J2kHeader : FormatInfoBase
		{
			public bool signeddib
			{
				get { return signedDib; }
				set { signedDib = value; }
			}

			public int Bpp
			{
				get { return bpp; }
				set { bpp = value; }
			}

			public int Cps
			{
				get { return cps; }
				set { cps = value; }
			}

			public int ResolutionX
			{
				get { return resolutionX; }
				set { resolutionX = value; }
			}

			public int ResolutionY
			{
				get { return resolutionY; }
				set { resolutionY = value; }
			}

			public int Width
			{
				get { return width; }
				set { width = value; }
			}

			public int Height
			{
				get { return height; }
				set { height = value; }
			}

			public int AlphaComponentsCount
			{
				get { return alphaComponentsCount; }
				set { alphaComponentsCount = value; }
			}

			public ImGearColorSpaceIDs ColorSpaceID
			{
				get { return colorSpaceId; }
				set { colorSpaceId = value; }
			}

			public J2kHeader()
			{
				// Four component buffer slots, each null until assigned.
				componentBuffers = new byte[4][];
			}

			/// <summary>
			/// Returns a new array in which depths 9 to 15 are raised to 16, so {8, 12, 16} becomes
			/// {8, 16, 16}. The input array is left unchanged.
			/// </summary>
			private int[] RoundUpBitDepths(int[] bitDepths)
			{
				int[] result = new int[bitDepths.Length];
				for (int index = 0; index < bitDepths.Length; index++)
				{
					result[index] = bitDepths[index] > 8 && bitDepths[index] < 16 ? 16 : bitDepths[index];
				}
				return result;
			}

			public override ImGearCompressions CommonCompression
			{
				get { return ImGearCompressions.JPEG2K; }
			}
		}

		internal partial class J2kMetadata
		{
			public J2kMetadata()
			{
			}
		}

		internal partial struct NetCompatibleParams
		{
			/// <summary>
			/// Flattens the options into plain int fields for the native calls, which take the
			/// struct by ref. Enums become their int values, StitchTiles goes through
			/// Convert.ToInt32, and only the count of QualityLayers is copied, not the layers
			/// themselves.
			/// </summary>
			public NetCompatibleParams(J2kOptions nativeOpts, ImGearJPEG2KCompressions nativeCompression, int pageNum)
			{
				discard_levels = nativeOpts.DiscardLevels;
				mode = (int)nativeOpts.Mode;
				file_format = (int)nativeOpts.FileFormat;
				filters = (int)nativeOpts.Filters;
				stitch_tiles = Convert.ToInt32(nativeOpts.StitchTiles);
				progression_order = (int)nativeOpts.ProgressionOrder;
				wavelet_levels = nativeOpts.WaveletLevels;
				code_block_size = nativeOpts.CodeBlockSize;
				code_block_style = (int)nativeOpts.CodeBlockStyle;
				quality_layers_qty = nativeOpts.QualityLayers.Length;
				rate_bytes = nativeOpts.RateBytes;
				quant_step = nativeOpts.QuantStep;
				tile_width = nativeOpts.TileWidth;
				tile_height = nativeOpts.TileHeight;
				view_width = nativeOpts.ViewWidth;
				view_height = nativeOpts.ViewHeight;
				compression = (int)nativeCompression;
				page_number = pageNum;
			}
		}
	}
}
