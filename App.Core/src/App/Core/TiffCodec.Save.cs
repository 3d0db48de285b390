using System;
using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace App.Core
{
	internal partial class TiffCodec
	{
		// The layouts the strip writers take: bilevel for the CCITT codings, JPEG's own, and for
		// the others palette, grey, RGB(A) and CMYK.
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			ArrayList modes = new ArrayList();
			switch (compression)
			{
			case ImGearCompressions.HUFFMAN:
			case ImGearCompressions.CCITT_G3:
			case ImGearCompressions.CCITT_G32D:
			case ImGearCompressions.CCITT_G4:
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
				break;
			case ImGearCompressions.NONE:
			case ImGearCompressions.LZW:
			case ImGearCompressions.DEFLATE:
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 16, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 16, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, 8, 0, null));
				modes.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK, 8, 0, null));
				break;
			default:
				return null;
			}
			return RasterConversion.PrepareForSave(page, modes, saveOptions, allocateBuffers);
		}

		// Writes the strips (or tiles) of the page through the writer that the compression
		// names, keeping where each begins and how long it is in the header.
		private void a(ImGearRasterPage page, EndianStream stream, TiffHeader header, ConversionResult convInfo)
		{
			ImGearDIB dib = ((ImGearPage)page).DIB;
			StripCodecType type;
			switch (header.Compression)
			{
			case ImGearTIFFCompression.CCITT_1D:
			case ImGearTIFFCompression.GROUP_3:
			case ImGearTIFFCompression.GROUP_4:
				type = StripCodecType.Group34;
				break;
			case ImGearTIFFCompression.LZW:
				type = StripCodecType.LZW;
				break;
			case ImGearTIFFCompression.JPEG:
			case ImGearTIFFCompression.JPEG_2:
				type = StripCodecType.JPEG;
				break;
			case ImGearTIFFCompression.Deflate:
				type = StripCodecType.Deflate;
				break;
			default:
				type = StripCodecType.Simple;
				break;
			}
			RowEncoder rowEncoder = new UncompressedRowEncoder();
			TileCodec codec = CreateTileCodec(type, dib, header, stream, convInfo, rowEncoder);
			if (codec == null)
			{
				// The uncompressed writer: the tile encoders for its sample layout.
				if (header.BitsPerSample[0] > 8)
					codec = new TiffCodecs.ShortTileEncoder(dib, header, rowEncoder);
				else if (header.PlanarConfig == TiffPlanarConfigurations.PLANAR)
					codec = new TiffCodecs.PlanarByteTileEncoder(dib, header, rowEncoder);
				else
					codec = new TiffCodecs.ByteTileEncoder(dib, header, rowEncoder);
			}
			codec.Reset();
			int planes = header.PlanarConfig == TiffPlanarConfigurations.PLANAR ? header.SamplesPerPixel : 1;
			int blockWidth = header.Tiled ? header.TileWidth : dib.Width;
			int blockHeight = header.Tiled ? header.TileHeight : header.RowsPerStrip;
			int across = header.Tiled ? (dib.Width + blockWidth - 1) / blockWidth : 1;
			int down = (dib.Height + blockHeight - 1) / blockHeight;
			int index = 0;
			for (int plane = 0; plane < planes; plane++)
			{
				for (int y = 0; y < down; y++)
				{
					for (int x = 0; x < across; x++)
					{
						long start = stream.Position;
						header.StripOffsets[index] = (int)start;
						int xStart = x * blockWidth;
						codec.SaveTile(stream, y * blockHeight, xStart, header.Tiled ? blockWidth : dib.Width, plane);
						header.StripBytes[index] = (int)(stream.Position - start);
						index++;
					}
				}
			}
		}

		public partial class TiffHeader
		{
			// Sets the fields of the page that is saved: size, samples, photometric
			// interpretation, compression and the strip or tile layout.
			public void InitFromPage(ImGearRasterPage page, ImGearCompressions compression, TiffOptions options, ConversionResult convInfo)
			{
				ImGearDIB dib = ((ImGearPage)page).DIB;
				Width = dib.Width;
				Height = dib.Height;
				ConvInfo = convInfo;
				Compression = IGToTIFFCompression(compression, options);
				switch (compression)
				{
				case ImGearCompressions.HUFFMAN:
					Group34Type = TiffGroup34Types.Huffman;
					break;
				case ImGearCompressions.CCITT_G3:
					Group34Type = TiffGroup34Types.G3;
					break;
				case ImGearCompressions.CCITT_G32D:
					Group34Type = TiffGroup34Types.G32D;
					break;
				case ImGearCompressions.CCITT_G4:
					Group34Type = TiffGroup34Types.G4;
					break;
				}
				SaveClassF = options.SaveClassF;
				SamplesPerPixel = convInfo.ChannelDepths.Length;
				BitsPerSample = (int[])convInfo.ChannelDepths.Clone();
				ExtraSamplesInfo = null;
				ImGearRGBQuad[] palette = convInfo.ColorSpaceAttribs.Palette;
				switch (convInfo.ColorSpace.Value)
				{
				case ImGearColorSpaceIDs.Indexed:
					PhotoInterp = (BitsPerSample[0] == 1 && (palette == null || PaletteHelper.IsGrayscaleAscending(palette))) ? ImGearPhotoInterpretations.BLACKZERO : ImGearPhotoInterpretations.PALETTE;
					break;
				case ImGearColorSpaceIDs.Grayscale:
					PhotoInterp = ImGearPhotoInterpretations.BLACKZERO;
					break;
				case ImGearColorSpaceIDs.CMYK:
					PhotoInterp = ImGearPhotoInterpretations.CMYK;
					break;
				case ImGearColorSpaceIDs.RGBA:
					PhotoInterp = ImGearPhotoInterpretations.RGB;
					// One extra sample: unassociated alpha.
					ExtraSamplesInfo = new short[] { 2 };
					break;
				default:
					PhotoInterp = ImGearPhotoInterpretations.RGB;
					break;
				}
				Palette = palette;
				PlanarConfig = TiffPlanarConfigurations.CHUNKY;
				Predictor = TiffPredictorType.NONE;
				FillOrder = TiffFillOrder.FillOrder1;
				Orientation = ImGearOrientationModes.TOP_LEFT;
				Resolution = (ImGearResolution)dib.ImageResolution;
				// The fax decoder inverts the runs of bilevel images that are not BlackIsZero, so the
				// encoder inverts them too.
				InvertPixelsOnWrite = BitsPerSample[0] == 1 && PhotoInterp != ImGearPhotoInterpretations.BLACKZERO;

				int rowBytes = Math.Max(1, (Width * SamplesPerPixel * BitsPerSample[0] + 7) / 8);
				Tiled = options.StripMode == ImGearStripModes.TILED_FIXED_SIZE || options.StripMode == ImGearStripModes.TILED_FIXED_COUNT
					|| options.StripMode == ImGearStripModes.TILED_HRXVL || options.StripMode == ImGearStripModes.TILED_WRXHL;
				int blocks;
				if (Tiled)
				{
					if (options.StripMode == ImGearStripModes.TILED_FIXED_COUNT && options.TileHCount > 0 && options.TileVCount > 0)
					{
						TileWidth = (Width + options.TileHCount - 1) / options.TileHCount;
						TileHeight = (Height + options.TileVCount - 1) / options.TileVCount;
					}
					else
					{
						TileWidth = options.TileWidth > 0 ? options.TileWidth : 256;
						TileHeight = options.TileHeight > 0 ? options.TileHeight : 256;
					}
					// Tile sizes are multiples of 16.
					TileWidth = (TileWidth + 15) & ~15;
					TileHeight = (TileHeight + 15) & ~15;
					RowsPerStrip = TileHeight;
					blocks = ((Width + TileWidth - 1) / TileWidth) * ((Height + TileHeight - 1) / TileHeight);
				}
				else
				{
					// Strips of about 8 KB.
					RowsPerStrip = Math.Max(1, Math.Min(Height, 8192 / rowBytes));
					TileWidth = Width;
					TileHeight = RowsPerStrip;
					blocks = (Height + RowsPerStrip - 1) / RowsPerStrip;
				}
				StripOffsets = new int[blocks];
				StripBytes = new int[blocks];
			}

			// The colour map of a palette image, 16 bits a sample, reds then greens then blues.
			public void AddColorAttribsToMetadata(ImGearRasterPage page, ConversionResult convInfo)
			{
				if (PhotoInterp != ImGearPhotoInterpretations.PALETTE || Palette == null)
				{
					return;
				}
				int entries = PaletteHelper.GetEntryCount(BitsPerSample[0]);
				short[] map = new short[entries * 3];
				for (int i = 0; i < entries && i < Palette.Length; i++)
				{
					map[i] = unchecked((short)(Palette[i].Red * 257));
					map[entries + i] = unchecked((short)(Palette[i].Green * 257));
					map[2 * entries + i] = unchecked((short)(Palette[i].Blue * 257));
				}
				SetTag(ImGearTIFTagIDs.COLOR_MAP, map, ImGearNativeDataTypes.UINT16);
			}
		}
	}

	internal partial class ExifMetadataHandler
	{
		// Sets the pixel dimensions of the saved image in the EXIF directory.
		internal static void a(ImGearMetadataTree exifIfd, ImGearDIB dib, ImGearCompressions compression, ConversionResult convInfo)
		{
			if (exifIfd == null)
			{
				return;
			}
			exifIfd.Children.Remove(40962);
			exifIfd.Children.Remove(40963);
			exifIfd.Children.AddOrdered(new ImGearMetadataLeaf(ImGearMetadataFormats.EXIF, 40962, dib.Width, ImGearNativeDataTypes.UINT32, false));
			exifIfd.Children.AddOrdered(new ImGearMetadataLeaf(ImGearMetadataFormats.EXIF, 40963, dib.Height, ImGearNativeDataTypes.UINT32, false));
		}
	}
}
