/*
 * Reads a single-page fax raster. DecodeHeader reads a fixed little-endian header and sets up a
 * two-entry black/white palette. CreatePage builds a 1-bit indexed page sized and scaled from that
 * header, and DecodePixels hands the stream to a FaxDecoder that fills the page's DIB with G3 or
 * G4 data. The header object from DecodeHeader is the state shared by these steps: CreatePage and
 * DecodePixels cast it back to FaxHeader, so it must be decoded first. CanBeDetected checks a
 * four-byte signature, and saving is prepared as 1-bit indexed output.
 */
using System;
using System.IO;
using System.Collections;

using ImageGear.Core;
using App.Metadata;
using Codecs;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class FaxFormat : RasterFormatBase
	{
		public FaxFormat()
		{
			RegisterFormat();
		}

		public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
		{
			// The count is fixed at one without reading the stream.
			return 1;
		}

		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
		{
			FaxHeader File = (FaxHeader)header;
			ImGearDIB Dib = page.DIB;
			int tmp;
			// SwapBits of 1 makes BitReverse true; any other value makes it false.
			if (File.fh.SwapBits == 1)
				tmp = 2;
			else
				tmp = 1;
			bool BitReverse = (tmp == 1) ? false : true;
			// Invert of 0 makes BitInvert true, and any nonzero value makes it false: Invert = 1
			// gives tmp = 1 and BitInvert = false.
			if (File.fh.Invert == 0)
				tmp = 0;
			else
				tmp = 1;
			bool BitInvert = (tmp == 1) ? false : true;
			FaxDecoder g4d = new FaxDecoder(BitReverse, BitInvert);
			switch (File.fh.Format)
			{
				// Format 1 uses the one-dimensional G3 routine, matching CommonCompression, which
				// reports CCITT_G3 only for this value.
				case 1: 
					g4d.DecodeG31d(stream
						, 0
						, Dib
						, File.fh.Height
						, 0
						, false
						, false
						, false);
					break;
				case 2:
					break;
				case 3: 
					// Format 3 goes to the G4 decoder, which decodes Height rows into the DIB that
					// CreatePage built.
					g4d.DecodeG4(stream
						, 0
						, Dib
						, File.fh.Height
						, 0
						);
					break;
				default:
					break;
			}
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
			// The header is 22 bytes read in little-endian order, one field after another in file
			// layout order, so moving any read shifts every later field.
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			FaxHeader hdr = new FaxHeader();
			hdr.fh.Id = stream.ReadInt32();
			hdr.fh.FileType = stream.ReadInt16();
			hdr.fh.Format = stream.ReadByte();
			hdr.fh.Unused = stream.ReadByte();
			hdr.fh.Height = stream.ReadInt32();
			hdr.fh.Width = stream.ReadInt32();
			hdr.fh.Res = stream.ReadInt16();
			hdr.fh.SwapBits = stream.ReadByte();
			hdr.fh.SwapByte = stream.ReadByte();
			hdr.fh.Invert = stream.ReadByte();
			hdr.fh.Unused2 = stream.ReadByte();
			// Width is multiplied by 8 before CreatePage uses it as the pixel width, so a stored
			// 216 gives a page 1728 pixels wide.
			hdr.fh.Width *= 8;
			// For the 1-bit page, index 0 is black and index 1 is white.
			hdr.Palette = new ImGearRGBQuad[2];
			hdr.Palette[0].Red = hdr.Palette[0].Green 
				= hdr.Palette[0].Blue = 0;
			hdr.Palette[1].Red = hdr.Palette[1].Green 
				= hdr.Palette[1].Blue = 255;
			hdr.Palette[0].Reserved = hdr.Palette[1].Reserved = 0; //setting unused Reserved field
			// Metadata leaves are built only on request; otherwise hdr.Metadata is not set here,
			// and CreatePage attaches whatever the header holds.
			if (readMetaData)
			{
				hdr.Metadata = new ImGearMetadataTree( ImGearMetadataFormats.BW, (int)ImGearMetadataFormats.BW);
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_MGLSIG_TAG_ID, (object)hdr.fh.FileType, ImGearNativeDataTypes.UINT8, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_FORMAT_TAG_ID, (object)hdr.fh.Format, ImGearNativeDataTypes.INT8, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_HEIGHT_TAG_ID, (object)hdr.fh.Height, ImGearNativeDataTypes.INT16, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_WIDTH_TAG_ID, (object)hdr.fh.Width, ImGearNativeDataTypes.INT16, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_RES_TAG_ID, (object)hdr.fh.Res, ImGearNativeDataTypes.UINT8, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_SWAPBIT_TAG_ID, (object)hdr.fh.SwapBits, ImGearNativeDataTypes.INT8, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_SWAPBYTE_TAG_ID, (object)hdr.fh.SwapByte, ImGearNativeDataTypes.INT8, false));
				hdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.BW, (int)ImGearBWMetadataTags.BW_INVERT_TAG_ID, (object)hdr.fh.Invert, ImGearNativeDataTypes.INT8, false));
			}
			return hdr;
		}

		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			ArrayList colorSpaces = new ArrayList();
			// The page is converted toward a single target: indexed colour at 1 bit per pixel.
			colorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
			ConversionResult pp = RasterConversion.PrepareForSave(page, colorSpaces, saveOptions, allocateBuffers);
			return pp;
		}

		public override bool CanBeDetected(EndianStream stream)
		{
			// Streams shorter than four bytes are rejected before ReadBytes runs.
			if (!stream.CheckLength(4))
				return false;
			byte[] tmp = stream.ReadBytes(4);
			// Detection needs the first four bytes to match this fixed signature exactly, and the
			// read advances the stream.
			if (tmp[0] == 39 && tmp[1] == 67 && tmp[2] == 49 && tmp[3] == 0)
				return true;
			return false;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			FaxOptions o = new FaxOptions();
			return o;
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase header)
		{
			FaxHeader Hdr = (FaxHeader)header;
			int[] tmp = new int[1];
			tmp[0] = 1;
			// The bit depth array has a single entry of 1, which gives a one-channel 1-bit indexed
			// page of Width by Height pixels.
			ImGearRasterPage page = new ImGearRasterPage(Hdr.fh.Width, Hdr.fh.Height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), tmp, false);
			ImGearResolution Res = new ImGearResolution(ImGearResolutionUnits.INCHES);
			// Res is applied as dots per inch on both axes, so 200 becomes 200/1 horizontally and
			// vertically.
			Res.XNumerator = Res.YNumerator = Hdr.fh.Res;
			Res.XDenominator = Res.YDenominator = 1;
			page.DIB.ImageResolution = Res;
			page.Metadata.Child = Hdr.Metadata;
			return page;
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
		}

		public partial class FaxHeader : FormatInfoBase
		{
			public FaxHeader()
				: base()
			{
			}

			public override ImGearCompressions CommonCompression
			{
				get
				{
					// Format 1 maps to CCITT_G3; every other value, including 2 and 3, reports
					// CCITT_G4.
					if (fh.Format == 1)
						return ImGearCompressions.CCITT_G3;
					else
						return ImGearCompressions.CCITT_G4;
				}
			}
		}
		
		public class FaxOptions : Codecs.FormatOptions
		{
			public FaxOptions()
				: base()
			{
			}
		}
	}
}
