/*
 * Reads and writes pages of this JPEG 2000 based format through the native codec. Detection looks
 * for the jP box bytes and the mjp brand, and the page count comes from the native library.
 * DecodeHeader does the native work for one page and keeps size, depth, component count, an
 * optional palette, metadata and a pixel buffer on a JpmHeader. CreatePage maps the component
 * count to an indexed, grey, RGB or CMYK page, and DecodePixels copies the stored buffer into the
 * DIB. Saving offers pixel formats tagged with ids that are checked after conversion, then hands
 * the page to the header's Init.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;
using App.Metadata;
using Codecs;

namespace ImageGear.Jpeg2KInterop
{
	internal partial class JpmFormat : RasterFormatBase
	{
		/// <summary>
		/// Metadata tags matched by FillMetadata; they use the same values as the matching leaves
		/// in J2kFormat.
		/// </summary>
		private const int TagUlst = 1003;
		private const int TagCreatorName = 1006;

		public static IImGearFormat CreateInstance()
		{
			return new JpmFormat();
		}

		public JpmFormat()
			: base()
		{
			Initialize();
			ClearError();
		}

		/// <summary>
		/// Needs at least 23 bytes: bytes 4 to 7 must be jP plus two spaces, and bytes 20 to 22
		/// must read mjp. Short streams and read errors give false, and there is no bare-codestream
		/// check as in J2kFormat.
		/// </summary>
		public override bool CanBeDetected(EndianStream IOStream)
		{
			bool retVal = false;

			try
			{
				if (IOStream.Length >= 23)
				{
					// The detection wrapper puts the stream back where it was, so the probe does not move the
					// caller's position.
					byte[] header = IOStream.ReadBytes(23);
					if (header[4] == (byte)'j' &&
					header[5] == (byte)'P' &&
					header[6] == (byte)' ' &&
					header[7] == (byte)' ' &&
					header[20] == (byte)'m' &&
					header[21] == (byte)'j' &&
					header[22] == (byte)'p')
						retVal = true;
				}
			}
			catch (Exception)
			{
			}

			return retVal;
		}

		/// <summary>
		/// Opens a source without metadata and asks the native library for the count, using
		/// parameters built for page 0. The source is disposed after the call.
		/// </summary>
		public override int GetPageCount(EndianStream IOStream, FormatOptions FrmtOptions)
		{
			JpmOptions native_options = (JpmOptions)FrmtOptions;

			int retVal = 0;

			NetSource source = new NetSource(IOStream, null, ImGearMetadataFormats.ImGearMJ2);

			NetCompatibleParams parametersNETComParams = new NetCompatibleParams(native_options,
				ImGearJPEG2KCompressions.LOSSY, 0);

			retVal = NativeLibraryBase.JPEG2K_GetPageCount(((NativeResource2)source).NativeObject, ref parametersNETComParams);
			source.Dispose();

			return retVal;
		}

		public override FormatInfoBase DecodeHeader(EndianStream IOStream, int PageNum, bool ReadMetaData, FormatOptions FrmtOptions)
		{
			JpmOptions native_options = (JpmOptions)FrmtOptions;
			JpmHeader intHeader = new JpmHeader();

			try
			{
				// Metadata is collected only when asked. Otherwise the source gets a null tree and
				// the page later gets a null metadata child.
				intHeader.Metadata = ReadMetaData
					? new ImGearMetadataTree(ImGearMetadataFormats.ImGearMJ2,
						(int)ImGearMetadataFormats.ImGearMJ2)
					: null;
				NetSource source = new NetSource(IOStream, intHeader.Metadata, ImGearMetadataFormats.ImGearMJ2);

				NetCompatibleParams netComparams = new NetCompatibleParams(native_options, ImGearJPEG2KCompressions.LOSSY,
					PageNum);

				int pBPP, pOffsetX, pOffsetY, pWidth, pHeight, pAlpha, pCPS;

				// This call returns no colour space or sign flag, and the page is chosen by
				// PageNum. Alpha is read but not stored, so Cps keeps alpha in its count.
				NativeLibraryBase.JPEG2K_GetPageInfoEx(((NativeResource2)source).NativeObject, ref netComparams, PageNum,
					out pBPP, out pOffsetX, out pOffsetY,
					out pWidth, out pHeight,
					out pAlpha, out pCPS);

				intHeader.Bpp = pBPP;
				intHeader.Cps = pCPS;
				intHeader.Width = pWidth;
				intHeader.Height = pHeight;

				// There is no bit-depth widening here, so the stride uses the native depth as it
				// is.
				int stride = PixelCopier.GetImageStride(pBPP, pCPS, pWidth);

				// The long product keeps pHeight * stride from overflowing int: 40000 rows of
				// 60000 bytes (2,400,000,000) exceed int.MaxValue and are rejected.
				if (pWidth < 0 || pHeight < 0 || stride < 0 || (long)pHeight * stride > int.MaxValue)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS,
						"The image dimensions are not supported.");

				intHeader.DecompImageData = new byte[pHeight * stride];

				// DecodePixels reads this buffer later, so it is handed to the source before
				// JPEG2K_Free runs with the same object and page.
				source.SetPixelBuffer(intHeader.DecompImageData, stride);
				NativeLibraryBase.JPEG2K_Free(((NativeResource2)source).NativeObject, ref netComparams, PageNum, 0);

				if (source.Palette != null)
					intHeader.Palette = source.Palette;

				source.Dispose();
			}
			catch (ImGearException ex)
			{
				// Codec errors are rethrown with their code and message; other exception types
				// propagate as they are.
				ImGearException.ThrowError(ex.ErrorCode, ex.Message);
			}

			return intHeader;
		}

		/// <summary>
		/// The colour space is derived here, not read from the header. One component is indexed at
		/// 1 to 4 bits, indexed at 5 to 8 bits only when a palette came back, and grey otherwise up
		/// to 16 bits. Three components are 8-bit RGB and four are 8-bit CMYK whatever the native
		/// depth; any other count leaves bps null with RGB.
		/// </summary>
		public override ImGearRasterPage CreatePage(FormatInfoBase Header)
		{
			int[] bps = null;
			ImGearRasterPage Page = null;
			JpmHeader TheHeader = (JpmHeader)Header;

			ImGearColorSpaceIDs CSI = ImGearColorSpaceIDs.RGB;
			if (TheHeader.Cps == 1)
			{
				if (TheHeader.Bpp == 1)
				{
					bps = new int[TheHeader.Cps]; bps[0] = TheHeader.Bpp; CSI = ImGearColorSpaceIDs.I;
				}
				else if (TheHeader.Bpp <= 4)
				{
					bps = new int[TheHeader.Cps]; bps[0] = TheHeader.Bpp; CSI = ImGearColorSpaceIDs.I;
				}
				else if (TheHeader.Bpp <= 8)
				{
					bps = new int[TheHeader.Cps];
					bps[0] = TheHeader.Bpp;

					if (TheHeader.Palette != null)
						CSI = ImGearColorSpaceIDs.I;
					else
						CSI = ImGearColorSpaceIDs.Gy;
				}
				else if (TheHeader.Bpp <= 16)
				{
					bps = new int[TheHeader.Cps]; bps[0] = TheHeader.Bpp; CSI = ImGearColorSpaceIDs.Gy;
				}
			}
			else if (TheHeader.Cps == 3)
			{
				bps = new int[TheHeader.Cps]; bps[0] = 8; bps[1] = 8; bps[2] = 8; CSI = ImGearColorSpaceIDs.RGB;
			}
			else if (TheHeader.Cps == 4)
			{
				bps = new int[TheHeader.Cps]; bps[0] = 8; bps[1] = 8; bps[2] = 8; bps[3] = 8; CSI = ImGearColorSpaceIDs.CMYK;
			}

			Page = new ImGearRasterPage(TheHeader.Width, TheHeader.Height, new ImGearColorSpace(CSI), bps, false);
			// Resolution is in inches with denominator 1, and no signed flag is set on the DIB.
			Page.DIB.ImageResolution = new ImGearResolution(TheHeader.ResolutionX, 1, TheHeader.ResolutionY, 1, ImGearResolutionUnits.INCHES);

			Page.Metadata.Child = TheHeader.Metadata;

			return Page;
		}

		/// <summary>
		/// Copies the buffer prepared in DecodeHeader; the stream is not read here.
		/// </summary>
		public override void DecodePixels(ImGearRasterPage Page, EndianStream IOStream, FormatInfoBase Header)
		{
			JpmHeader TheHeader = (JpmHeader)Header;

			PixelCopier.DecompressDataToDIB(Page.DIB, TheHeader.DecompImageData, TheHeader.Bpp);
		}

		/// <summary>
		/// Reads only the Ulst and creator-name leaves from a top-level MJ2 tree. The first leaf of
		/// another format ends the scan, and values of the wrong type are skipped.
		/// </summary>
		private JpmMetadata FillMetadata(ImGearRasterPage Page)
		{
			JpmMetadata retVal = new JpmMetadata();
			ImGearMetadataNode MD = ((ImGearPage)Page).Metadata.Child;

			if (MD != null)
			{
				if (MD is ImGearMetadataTree)
				{
					ImGearMetadataTree MDTree = (ImGearMetadataTree)MD;

					if (MDTree.Format == ImGearMetadataFormats.ImGearMJ2 &&
						MDTree.Tag == (long)ImGearMetadataFormats.ImGearMJ2)
					{
						foreach (ImGearMetadataNode n in MDTree.Children)
						{
							if (n is ImGearMetadataLeaf)
							{
								ImGearMetadataLeaf mDataLeaf = (ImGearMetadataLeaf)n;

								if (mDataLeaf.Format != ImGearMetadataFormats.ImGearMJ2)
									break;
								switch ((int)mDataLeaf.Tag)
								{
									case TagUlst:
										if (mDataLeaf.Data is string)
											retVal.ulStr = mDataLeaf.Data;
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
		/// Each accepted format carries a FormatIdHolder, so the chosen match can be identified
		/// after conversion. Indexed formats are offered only for the file form, while grey 8 and
		/// 16, 24-bit RGB and 32-bit CMYK are always offered. A null conversion result is returned
		/// as null rather than thrown.
		/// </summary>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage Page, FormatOptions FrmtOptions,
						ImGearCompressions Compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			ArrayList SSDA = new ArrayList();

			JpmOptions jp2plgnWriteOptions = (JpmOptions)FrmtOptions;

			if (jp2plgnWriteOptions.FileFormat == ImGearJPEG2KType.FILE_FORMAT)
			{
				SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.I, 1, 0,
					new FormatIdHolder(IGMJ2FormatIDs.I_1)));
				SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.I, 4, 0,
					new FormatIdHolder(IGMJ2FormatIDs.I_4)));
				SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.I, 8, 0,
					new FormatIdHolder(IGMJ2FormatIDs.I_8)));
			}

			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.Gy, 8, 0,
				new FormatIdHolder(IGMJ2FormatIDs.Gy_8)));
			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.Gy, 16, 0,
				new FormatIdHolder(IGMJ2FormatIDs.Gy_16)));
			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0,
				new FormatIdHolder(IGMJ2FormatIDs.RGB_24)));
			SSDA.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK, 8, 0,
				new FormatIdHolder(IGMJ2FormatIDs.CMYK_32)));

			ConversionResult SP = RasterConversion.PrepareForSave((ImGearPage)Page, SSDA, saveOptions, allocateBuffers);
			if (SP == null) // incompatible DIB
				return null;

			// FormatData carries the FormatIdHolder of the matched entry, so every id listed above
			// must also appear in this switch or saving fails.
			FormatIdHolder JPEG2KSpecific = (FormatIdHolder)SP.FormatData;
			switch (JPEG2KSpecific.formatID)
			{
				case IGMJ2FormatIDs.I_1: break;
				case IGMJ2FormatIDs.I_4: break;
				case IGMJ2FormatIDs.I_8: break;
				case IGMJ2FormatIDs.Gy_8: break;
				case IGMJ2FormatIDs.Gy_16: break;
				case IGMJ2FormatIDs.RGB_24: break;
				case IGMJ2FormatIDs.CMYK_32: break;
				default: // unsupported DIB
					ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE,
						"This DIB format cannot be saved.");
					break;
			}

			return SP;
		}

		public override void WritePage(ImGearRasterPage Page, EndianStream IOStream, int PageNum, ImGearCompressions Compression,
			ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
		{
			// The conversion result is disposed after Init finishes or throws. Unlike J2kFormat,
			// no metadata is collected from the page here.
			using (ConversionResult sprms = base.GetSavingParams(Page, FrmtOptions, Compression, SaveOptions))
			{
				JpmOptions jp2plgnWriteOptions = (JpmOptions)FrmtOptions;
				JpmHeader intHeader = new JpmHeader();

				intHeader.Init(Page, jp2plgnWriteOptions, IOStream, sprms);
			}
		}

		[StructLayout(LayoutKind.Sequential)]
		internal partial class JpmOptions : FormatOptions
		{
			public JpmOptions()
			{
			}
		}

		private partial class FormatIdHolder
		{
			/// <summary>
			/// Wraps an id so it can travel inside a PixelFormat and come back through
			/// ConversionResult.FormatData.
			/// </summary>
			public FormatIdHolder(IGMJ2FormatIDs formatID)
			{
				this.formatID = formatID;
			}
		}

		private partial class JpmHeader : FormatInfoBase
		{
			public int CodestrMaxNum
			{
				get { return codestrMaxNum; }
				set { codestrMaxNum = value; }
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
			}

			public bool AddPage
			{
				get { return addPage; }
				set { addPage = value; }
			}

			public bool SepAlpha
			{
				get { return sepAlpha; }
				set { sepAlpha = value; }
			}

			public int CurrCodestrNum
			{
				get { return currCodestrNum; }
				set { currCodestrNum = value; }
			}

			public ushort[] NumList
			{
				get { return numList; }
				set { numList = value; }
			}

			/// <summary>
			/// CodestrMaxNum starts at -1 instead of the default 0.
			/// </summary>
			public JpmHeader()
			{
				codestrMaxNum = -1;
			}

			public override ImGearCompressions CommonCompression
			{
				get { return ImGearCompressions.JPEG2K; }
			}
		}

		private partial class JpmMetadata
		{
			public JpmMetadata()
			{
			}
		}

		internal partial struct NetCompatibleParams
		{
			/// <summary>
			/// Uses the same field mapping as the J2kOptions overload, so the native side sees
			/// identical field meanings for both formats.
			/// </summary>
			public NetCompatibleParams(JpmOptions nativeOpts, ImGearJPEG2KCompressions nativeCompression, int pageNum)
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
