// Written for the build from its callers (TgaFormat.cs): the halves of TgaFormat that the file uses and
// no part holds: the format's identity in the format list, the header's parts as the public Truevision
// TGA layout holds them (the 18-byte title, the colour-map/ID field, the developer directory, the
// 495-byte extension area and the 26-byte footer), the thumbnail header, and the writing of a page
// (the inverse of DecodeHeader/DecodePixels: title, colour map, rows from the bottom up, each pixel
// in blue-green-red order, then the extension area and the footer with the new-format signature).
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class TgaFormat
	{
		// The TGA format's identity in the format list.
		private void InitializeMessageCaching()
		{
			formatId = ImGearFormats.TGA;
		}

		private void SetMessageString()
		{
			formatName = "TGA";
			fullFormatName = "Truevision TGA";
			defaultFileExtension = "tga;vda;icb;vst";
			mimeTypeName = "image/x-tga";
		}

		public override void WritePage(ImGearRasterPage page, EndianStream igStream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			if (compression != ImGearCompressions.AUTO && compression != ImGearCompressions.NONE)
				ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The TGA run-length encoder is not in the files.");

			using (ConversionResult savingParams = GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (savingParams == null)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.");

				ImGearDIB dib = page.DIB;
				ImGearColorSpace colorSpace = savingParams.ColorSpace.Value == ImGearColorSpaceIDs.NONE ? dib.ColorSpace : savingParams.ColorSpace;
				int[] depths = savingParams.ChannelDepths ?? dib.ChannelDepths;
				int channels = depths.Length;
				bool fiveBits = depths[0] == 5;
				bool indexed = colorSpace.Value == ImGearColorSpaceIDs.Indexed;

				TgaHeader tga = new TgaHeader();
				tga.fh.Title.ImageWidth = (ushort)dib.Width;
				tga.fh.Title.ImageHeight = (ushort)dib.Height;
				ImGearRGBQuad[] palette = null;
				if (indexed)
				{
					palette = savingParams.ColorSpaceAttribs.Palette ?? dib.Palette;
					tga.fh.Title.ColorMapType = 1;
					tga.fh.Title.ImageType = 1;
					tga.fh.Title.ColorMapLength = (short)palette.Length;
					tga.fh.Title.ColorMapEntrySize = 24;
					tga.fh.Title.PixelDepth = 8;
				}
				else
				{
					tga.fh.Title.ImageType = 2;
					tga.fh.Title.PixelDepth = (byte)(fiveBits ? 16 : channels * 8);
					if (channels > 3)
						tga.fh.Title.ImagDesc = (byte)(fiveBits ? 1 : 8);
				}

				igStream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				igStream.WriteByteValue(tga.fh.Title.IdLength);
				igStream.WriteByteValue(tga.fh.Title.ColorMapType);
				igStream.WriteByteValue(tga.fh.Title.ImageType);
				igStream.WriteInt16(tga.fh.Title.ColorMapIndex);
				igStream.WriteInt16(tga.fh.Title.ColorMapLength);
				igStream.WriteByteValue(tga.fh.Title.ColorMapEntrySize);
				igStream.WriteInt16((short)tga.fh.Title.X_Origin);
				igStream.WriteInt16((short)tga.fh.Title.Y_Origin);
				igStream.WriteInt16((short)tga.fh.Title.ImageWidth);
				igStream.WriteInt16((short)tga.fh.Title.ImageHeight);
				igStream.WriteByteValue(tga.fh.Title.PixelDepth);
				igStream.WriteByteValue(tga.fh.Title.ImagDesc);
				if (palette != null)
				{
					foreach (ImGearRGBQuad color in palette)
					{
						igStream.WriteByteValue(color.Blue);
						igStream.WriteByteValue(color.Green);
						igStream.WriteByteValue(color.Red);
					}
				}

				// Rows from the bottom up (bit 5 of the image descriptor clear), left to right.
				int bytesPerPixel = (tga.fh.Title.PixelDepth + 7) / 8;
				byte[] fileRow = new byte[dib.Width * bytesPerPixel];
				for (int y = dib.Height - 1; y >= 0; y--)
				{
					ImGearArrayRef raster = savingParams.PassThrough
						? RasterConversion.FetchRaster(dib, y, savingParams)
						: RasterConversion.FetchConvertedRaster(dib, y, savingParams);
					byte[] data = (byte[])raster.Content;
					if (indexed)
						Array.Copy(data, raster.Offset, fileRow, 0, fileRow.Length);
					else if (fiveBits)
						BGRA_5_5_5_1_RGBA_8_8_8_2_8(fileRow, data, raster.Offset, channels, dib.Width);
					else
					{
						for (int x = 0; x < dib.Width; x++)
						{
							int source = raster.Offset + x * channels;
							fileRow[x * channels] = data[source + 2];
							fileRow[x * channels + 1] = data[source + 1];
							fileRow[x * channels + 2] = data[source];
							if (channels > 3)
								fileRow[x * channels + 3] = data[source + 3];
						}
					}
					igStream.WriteBytes(fileRow);
				}

				// The extension area (its size, the software that wrote the file, the resolution
				// and the kind of alpha held) and the footer that points at it.
				TgaExtension ext = tga.fh.Extension;
				ext.Size = 495;
				ext.AuthorName = new byte[41];
				ext.AuthorComment = new byte[324];
				ext.JobName = new byte[41];
				ext.SoftwareId = new byte[41];
				Pad32Fill(ext.SoftwareId, TextCodec.GetDefaultBytes(sSoftwareID));
				IImGearResolution resolution = dib.ImageResolution;
				if (resolution.Units == ImGearResolutionUnits.INCHES)
				{
					ext.PixelNumerator = (ushort)resolution.XNumerator;
					ext.PixelDenominator = (ushort)resolution.XDenominator;
				}
				UpdateAttrType(ref ext, colorSpace.Value);
				tga.fh.Extension = ext;
				tga.fh.Foot.ExtensionOffset = (uint)igStream.Position;
				WriteFileExtension(igStream, tga);
				igStream.WriteInt32((int)tga.fh.Foot.ExtensionOffset);
				igStream.WriteInt32((int)tga.fh.Foot.DeveloperOffset);
				igStream.WriteBytes(TextCodec.GetDefaultBytes(sSignature));
			}
		}

		public partial class TgaHeader
		{
			public TgaFileHeader fh = new TgaFileHeader();
			public bool NewTgaFormat;
			public long FileEndPosition;
			public long TgaDataOffset;
		}

		public partial class TgaThumbnailHeader
		{
			public TgaHeader m_TGAHeader;
		}

		// The parts of a TGA file, in the order the file holds them.
		public class TgaFileHeader
		{
			public TgaTitle Title;
			public TgaColorMap ColorMap;
			public TgaDeveloper Developer;
			public TgaExtension Extension;
			public TgaFooter Foot;
		}

		public struct TgaTitle
		{
			public byte IdLength;
			public byte ColorMapType;
			public byte ImageType;
			public short ColorMapIndex;
			public short ColorMapLength;
			public byte ColorMapEntrySize;
			public ushort X_Origin;
			public ushort Y_Origin;
			public ushort ImageWidth;
			public ushort ImageHeight;
			public byte PixelDepth;
			public byte ImagDesc;
		}

		public struct TgaColorMap
		{
			public byte[] IdField;
		}

		public struct TgaTag
		{
			public short TagNumber;
			public int TagOffset;
			public int TagSize;
			public byte[] TagData;
		}

		public struct TgaDeveloper
		{
			public short NumberOfTags;
			public TgaTag[] TagsList;
		}

		public struct TgaExtension
		{
			public short Size;
			public byte[] AuthorName;
			public byte[] AuthorComment;
			public ushort StampMonth;
			public ushort StampDay;
			public ushort StampYear;
			public ushort StampHour;
			public ushort StampMinute;
			public ushort StampSecond;
			public byte[] JobName;
			public ushort JobHour;
			public ushort JobMinute;
			public ushort JobSecond;
			public byte[] SoftwareId;
			public short VersionNumber;
			public byte VersionLetter;
			public int KeyColor;
			public ushort PixelNumerator;
			public ushort PixelDenominator;
			public ushort GammaNumerator;
			public ushort GammaDenominator;
			public uint ColorOffset;
			public uint StampOffset;
			public uint ScanOffset;
			public byte AttributesType;
			// Read from the areas the offsets point at.
			public int[] ColorTable;
			public byte StampWidth;
			public byte StampHeight;
		}

		public struct TgaFooter
		{
			public uint ExtensionOffset;
			public uint DeveloperOffset;
			public byte[] Signature;
		}
	}
}
