/*
 * Reads and writes a single-page bilevel raster format made of a fixed 128-byte header followed by
 * CCITT Group 3 fax data. DecodeHeader parses the header into a FormatHeader. CreatePage builds a
 * one-channel page from the header's size and resolution, and DecodePixels fills it. On save,
 * WritePage gets parameters for converting to 1-bit indexed pixels, WriteHeader checks the
 * resolution and emits the header, and a matching encoder writes the pixels. The storage format
 * byte links these steps: it drives CommonCompression, the decoder choice and, when saving, is set
 * from the requested compression.
 */
#pragma warning disable 0108, 0162, 0219, 1591

using ImageGear.Formats;
using ImageGear.Core;

using System;
using System.Collections;

namespace ImageFormats

{
	#region -- Class defitions --


	internal partial class RasterFileFormat : RasterFormatBase
	{
		public partial class FormatHeader : FormatInfoBase //BTR specific header
		{
			/// <summary>
			/// Storage format 2 reports two-dimensional G3; every other value, including ones
			/// outside 1 and 2, reports one-dimensional G3.
			/// </summary>
			public override ImGearCompressions CommonCompression
			{
				get
				{
					if (this.fh.Storageformat == 2)
					{
						return ImGearCompressions.CCITT_G32D;
					}
					else
					{
						return ImGearCompressions.CCITT_G3;
					}
				}
			}
		}
		
		public class FormatOptions : Codecs.FormatOptions
		{
		}

		#endregion

		public RasterFileFormat()
		{
			this.InitializeFormat();
		}

		#region -- "Virtual" Function definition --
		
		/// <summary>
		/// The format holds exactly one image, so the stream isn't read.
		/// </summary>
		public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
		{
			return 1;
		}
		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
		{
			// The cast requires the header produced by this class's DecodeHeader, whose fh holds
			// the parsed fields.
			FormatHeader h = (FormatHeader)header;

			RasterFileFormat.BTRHEADER btrHeader = h.fh;

			ImGearDIB dib = page.DIB;
			

			FaxDecoder g31 = 
				new FaxDecoder(false, false);
			// Storage format 1 selects the one-dimensional decoder and 2 the two-dimensional one,
			// each bounded by the header height. Any other value skips decoding and leaves the DIB
			// as CreatePage made it.
			if (btrHeader.Storageformat == 1)
			{
				g31.DecodeG31d(stream, 0, dib, btrHeader.Height, 0, false, false, false);
			}
			else if (btrHeader.Storageformat == 2)
			{
				g31.DecodeG32d(stream, 0, dib, btrHeader.Height, 0);
			}
		}

		private bool IsDigit(byte c)
		{
			// Accepts only ASCII '0' (48) through '9' (57).
			if (c >= 48 && c <= 57)
			{
				return true;
			}

			return false;
		}

		private bool StartsWith(byte[] data, byte[] prefix)
		{
			bool status = true;
			
			// Compares only the first prefix.Length bytes, stopping at the first mismatch, so data
			// must be at least that long. An empty prefix gives true.
			for (int i = 0; i < prefix.Length && status != false; i++)
			{
				if (data[i] != prefix[i])
				{
					status = false;
				}
			}
			return status;
		}

		public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
			
			FormatHeader header = new FormatHeader();
			RasterFileFormat.BTRHEADER btrHeader = new RasterFileFormat.BTRHEADER();

			// Field order and widths must match WriteHeader byte for byte:
			// 1+2+1+2+2+1+2+1+1+16+16+2+81 = 128 bytes. Height comes after the two 16-byte page
			// fields, not beside Width.
			btrHeader.Manufacturer = stream.ReadByte();
			btrHeader.Version = (ushort) stream.ReadInt16();
			btrHeader.Type = stream.ReadByte();
			btrHeader.Xres = (ushort) stream.ReadInt16();
			btrHeader.Yres = (ushort) stream.ReadInt16();
			btrHeader.Bitsperpixel = stream.ReadByte();
			btrHeader.Width = (ushort) stream.ReadInt16();
			btrHeader.Storageformat = stream.ReadByte();
			btrHeader.Transformat = stream.ReadByte();
			btrHeader.Previouspage = stream.ReadBytes( 16 );
			btrHeader.Nextpage = stream.ReadBytes(16);
			btrHeader.Height = (ushort) stream.ReadInt16();;
			btrHeader.Filler = stream.ReadBytes( 81 );
			
		


			// Resolution is kept as whole dots per inch; for example, Xres 200 and Yres 100 give
			// 200/1 by 100/1 inches.
			btrHeader.Res = new ImGearResolution((int) btrHeader.Xres, 1, (int) btrHeader.Yres, 1, ImGearResolutionUnits.INCHES);
			
			btrHeader.Res.XDenominator = btrHeader.Res.YDenominator = 1;

			header.fh = btrHeader;


			// Two-entry palette: index 0 is black and index 1 is white.
			header.Palette = new ImGearRGBQuad[2];
			

			header.Palette[0].Red = header.Palette[0].Green = header.Palette[0].Blue = 0;
			header.Palette[1].Red = header.Palette[1].Green = header.Palette[1].Blue = 255;
			header.Palette[0].Reserved = header.Palette[1].Reserved = 0;

			if (readMetaData == true)
			{
				// Tags 900–908 and 911 mirror the numeric header fields. The page fields and
				// filler aren't added, although WriteHeader looks up tags 909 and 910.
				header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.UserData, (int) ImGearMetadataFormats.UserData);
			
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 900, btrHeader.Manufacturer, ImGearNativeDataTypes.UINT8, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 901, btrHeader.Version, ImGearNativeDataTypes.UINT32, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 902, btrHeader.Type, ImGearNativeDataTypes.UINT8, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 903, btrHeader.Xres, ImGearNativeDataTypes.UINT32, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 904, btrHeader.Yres, ImGearNativeDataTypes.UINT32, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 905, btrHeader.Bitsperpixel, ImGearNativeDataTypes.UINT8, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 906, btrHeader.Width, ImGearNativeDataTypes.UINT32, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 907, btrHeader.Storageformat, ImGearNativeDataTypes.UINT8, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 908, btrHeader.Transformat, ImGearNativeDataTypes.UINT8, false));
				header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.UserData, 911, btrHeader.Height, ImGearNativeDataTypes.UINT32, false));


			}
			return header;
		}

		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			System.Collections.ArrayList savingModes = new System.Collections.ArrayList();
			// The only allowed saving mode is 1-bit indexed, so PrepareForSave must convert the
			// page to that form.
			PixelFormat png = new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null);
			savingModes.Add(png);

			ConversionResult prepareParam = RasterConversion.PrepareForSave(page, savingModes, saveOptions, allocateBuffers);
			return prepareParam;
		}

		public override bool CanBeDetected(EndianStream stream)
		{
			// Detection needs two bytes, one for the manufacturer and one for the version check.
			if (!stream.CheckLength(2L))
			{
				return false;
			}

			byte manufacturer = stream.ReadByte();
			// The first byte must be 187 and the next 1. These are the Manufacturer and Version
			// values that WriteHeader writes.
			if (manufacturer == 187)
			{
				byte version = stream.ReadByte();
				if (version == 1)
				{
					return true;
				}
			}

			return false;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			FormatOptions options = new FormatOptions();
			return options;
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase header)
		{
			FormatHeader hew = (FormatHeader)header;
			int[] ChCounts = { 1 };
			ImGearRasterPage newPage = new ImGearRasterPage(
				hew.fh.Width, 
				hew.fh.Height, 
				new ImGearColorSpace (ImGearColorSpaceIDs.I),
				ChCounts,
				false);

			newPage.DIB.ImageResolution = hew.fh.Res;
			// Carries the UserData tree from DecodeHeader, so a later save can find it through
			// page.Metadata.Child.
			newPage.Metadata.Child = header.Metadata;

			return newPage;
		}
		
		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			FormatOptions options = (FormatOptions) frmtOptions;
			// The using block disposes of the conversion result once encoding finishes. A null
			// result means the page can't be brought to 1-bit indexed form.
			using (ConversionResult prepareParam = base.GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (prepareParam == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", (int) ImGearFormats.BTR, (int) compression);
				}
				// The header must come before the pixel data. Its storage format and the encoder
				// chosen below both come from the compression, so only CCITT_G32D is written
				// two-dimensionally.
				this.WriteHeader(page, stream, options, prepareParam, compression);

				if (compression == ImGearCompressions.CCITT_G32D)
				{
					this.EncodeG32d(stream, page, prepareParam);
				}
				else			
				{
					this.EncodeG31d(stream, page, prepareParam);
				}
			}
		}
		#endregion

		private void  WriteHeader(ImGearRasterPage page, EndianStream stream, FormatOptions options, ConversionResult prepareParam, ImGearCompressions compression)
		{
			FormatHeader header = new FormatHeader();

			header.fh.Manufacturer = 187;
			header.fh.Version = 1;
			header.fh.Type = 1;
			header.fh.Bitsperpixel = 1;
			header.fh.Transformat = 0;
			
			ImGearResolution res = (ImGearResolution) page.DIB.ImageResolution;
			res.ConvertUnits(ImGearResolutionUnits.INCHES);
			// Integer division truncates to whole dpi. For example, 400/2 gives 200 and passes,
			// while 399/2 gives 199 and is rejected below.
			header.fh.Xres = (ushort) (res.XNumerator/res.XDenominator);
			header.fh.Yres = (ushort) (res.YNumerator/res.YDenominator);

			// Horizontal resolution must be exactly 200 dpi.
			if (header.fh.Xres != 200)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_RESOLUTION_VALUE_FOR_FORMAT, "Horizontal resolution is invalid for this output format.", (int) ImGearFormats.BTR, (int) header.fh.Xres);
			}

			// Vertical resolution may be 100 or 200 dpi only.
			if (header.fh.Yres != 100 && header.fh.Yres != 200)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_RESOLUTION_VALUE_FOR_FORMAT, "Vertical resolution is invalid for this output format.", (int) ImGearFormats.BTR, (int) header.fh.Yres);
			}
			
			// Width and height are stored in 16 bits, so they are narrowed to ushort.
			header.fh.Width = (ushort) page.DIB.Width;
			header.fh.Height = (ushort) page.DIB.Height;
			

			// Every request but two-dimensional G3, uncompressed and G4 included, is stored as
			// one-dimensional G3 (1), matching the one-dimensional encoder that WritePage uses for them.
			byte Storageformat = 1;
			switch (compression)
			{
				case ImGearCompressions.CCITT_G3:
					Storageformat = 1;
					break;

				case ImGearCompressions.NONE:
					Storageformat = 1;
					break;
				
				case ImGearCompressions.CCITT_G32D:
					Storageformat = 2;
					
					break;

				case ImGearCompressions.CCITT_G4:
						break;
			}
			header.fh.Storageformat = Storageformat;

			// Looks for the same UserData tree shape that DecodeHeader builds, then takes the page
			// fields from tags 909 and 910 if they are leaves.
			ImGearMetadataNode node = (page.Metadata != null) ? page.Metadata.Child : null;
			
			if ((node != null) && (node is ImGearMetadataTree))
			{
				ImGearMetadataTree tree = (ImGearMetadataTree)node;
				if ((tree.Format == ImGearMetadataFormats.UserData) && (tree.Tag == (int)ImGearMetadataFormats.UserData))
				{
					ImGearMetadataNode metaDataNode = tree.Children.LookUp(909);
					if ((metaDataNode != null) && (metaDataNode is ImGearMetadataLeaf))
						header.fh.Previouspage = (byte[])((ImGearMetadataLeaf)metaDataNode).Data;

					metaDataNode = tree.Children.LookUp(910);
					if ((metaDataNode != null) && (metaDataNode is ImGearMetadataLeaf))
						header.fh.Nextpage = (byte[])((ImGearMetadataLeaf)metaDataNode).Data;
				}
			}
			
			header.fh.Previouspage = new byte[16];
			header.fh.Nextpage = new byte[16];

			// 81 zero bytes pad the header out to 128 bytes.
			header.fh.Filler = new byte[81];

			// The write order mirrors the read order in DecodeHeader, so a written file parses
			// back field for field.
			stream.WriteByteValue(header.fh.Manufacturer);
			stream.WriteUInt16(header.fh.Version);
			stream.WriteByteValue(header.fh.Type);
			stream.WriteUInt16(header.fh.Xres);
			stream.WriteUInt16(header.fh.Yres);
			stream.WriteByteValue(header.fh.Bitsperpixel);
			stream.WriteUInt16(header.fh.Width);
			stream.WriteByteValue(header.fh.Storageformat);
			stream.WriteByteValue(header.fh.Transformat);
			stream.WriteBytes(header.fh.Previouspage);
			stream.WriteBytes(header.fh.Nextpage);
			stream.WriteUInt16(header.fh.Height);
			stream.WriteBytes(header.fh.Filler);
		}
	}
}
