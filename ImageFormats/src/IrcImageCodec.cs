/*
 * Reads single-page bilevel images whose pixels are CCITT G4 compressed. CanBeDetected checks the
 * 8-byte "IRCIMAGE" signature. DecodeHeader reads fixed-offset little-endian fields into an
 * IrcHeader and records the stream position where it stopped. CreatePage builds a 1-bit indexed
 * page from that header. DecodePixels then seeks from the recorded position to the image data
 * offset and hands the stream to the fax decoder.
 */
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;

namespace ImageFormats
{
	internal partial class IrcImageCodec : RasterFormatBase
	{
		public IrcImageCodec()
		{
			Initialize();
		}

		#region  Overrided methods
		public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
		{
			return 1;
		}

#region  decompression methods
		
		public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
			// Every ReadInt32 below depends on this byte order being set first.
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			IrcHeader header = new IrcHeader();

			header.commonHeader.BitCount	= 0;
			header.commonHeader.Res			= default(ImGearResolution);

			// These two seeks skip 28 bytes, so the compression tag is read 28 bytes past where
			// the stream stood on entry.
			stream.Seek(8, IGSeekOrigin.CURRENT); 
			stream.Seek(20, IGSeekOrigin.CURRENT);
		
			byte[] buff_source = stream.ReadBytes(8);
			// Only the exact text "CCITT-G4" is accepted; any other tag throws
			// INVALID_HEADER_FOR_FORMAT.
			if (TextCodec.GetDefaultString(8, buff_source, 0) == "CCITT-G4")
			{
				header.commonHeader.Compression = ImGearCompressions.CCITT_G4;
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, 
					"This type of compression is not supported.", 30, (int)header.commonHeader.Compression);
			}
			stream.Seek(8, IGSeekOrigin.CURRENT);
			header.commonHeader.Width		= stream.ReadInt32(); 
			header.commonHeader.Height		= stream.ReadInt32();
			// Zero or negative dimensions are rejected here, before CreatePage can use them to
			// size a page.
			if (header.commonHeader.Width <= 0 || header.commonHeader.Height <= 0)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, 
					"Invalid image dimensions.", header.commonHeader.Width, header.commonHeader.Height);
			}
			stream.Seek(4, IGSeekOrigin.CURRENT);
	  
			byte[] resInfo = stream.ReadBytes(4);
			// Only the first two of the four unit bytes are compared; anything other than "in"
			// gives NO_ABS.
			if (resInfo[0] == 'i' && resInfo[1] == 'n')
				header.commonHeader.Res.Units = ImGearResolutionUnits.INCHES;
			else 
				header.commonHeader.Res.Units = ImGearResolutionUnits.NO_ABS;
			// Each resolution is stored as a whole-number fraction, so a value of 300 becomes
			// 300/1.
			header.commonHeader.Res.XNumerator			= stream.ReadInt32();
			header.commonHeader.Res.XDenominator		= 1;
			header.commonHeader.Res.YNumerator	= stream.ReadInt32();
			header.commonHeader.Res.YDenominator = 1;
			stream.Seek(4, IGSeekOrigin.CURRENT);
			header.commonHeader.ImgOffset						= stream.ReadInt32();
			// DecodePixels seeks relative to this position, so the stream must still be here when
			// pixel decoding starts.
			header.commonHeader.CurrOffset = stream.Position;

			// The two-entry palette maps index 0 to black and index 1 to white.
			header.Palette = new ImGearRGBQuad[2];
			header.Palette[0].Red		= 
				header.Palette[0].Green	= 
				header.Palette[0].Blue	= 0;
			header.Palette[1].Red		= 
				header.Palette[1].Green	= 
				header.Palette[1].Blue	= 255;
			header.Palette[0].Reserved =
				header.Palette[1].Reserved = 0x0;

			return header;
		}

		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
		{
			IrcHeader compHdr = (IrcHeader)header; 

			// For example, with ImgOffset 512 and CurrOffset 80, this seeks 432 bytes forward to
			// the compressed data.
			stream.Seek(compHdr.commonHeader.ImgOffset - compHdr.commonHeader.CurrOffset, IGSeekOrigin.CURRENT);

			FaxDecoder decoder = new FaxDecoder(false, false);
			// Decodes Height rows of G4 data straight into the page's DIB.
			decoder.DecodeG4(stream, 0, page.DIB, compHdr.commonHeader.Height, 0);
		}

		private bool IsNumber(byte value)
		{
			// Returns true only for the ASCII digits '0' through '9'.
			if( value >= 0x30 && value <= 0x39 )
				return true;
			return false;
		}

		private bool IsEqual(byte[] source, byte[] dest)
		{			
			bool fl = true;

			// Only dest.Length bytes are compared, and the loop stops at the first mismatch, so
			// source must be at least as long as dest.
			for( int i = 0; i < dest.Length && fl != false ; i++ )
			{
				if( source[i] != dest[i] )
					fl = false;
			}

			return fl;
		}
		
#endregion 
	
		public override bool CanBeDetected(EndianStream stream)
		{
			// Streams shorter than 8 bytes return false without reading anything.
			if(!stream.CheckLength(8))
				return false;
			byte[] buff_source = stream.ReadBytes(8);
			if (TextCodec.GetDefaultString(8, buff_source, 0) == "IRCIMAGE")
				return true;
			return false;
		}

		public override Codecs.FormatOptions GetOptions()
		{
			return new IrcOptions();
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase header)
		{
			IrcHeader td = (IrcHeader)header;

			// The page is indexed with one bit per pixel, which matches the two-entry palette.
			ImGearRasterPage page = new ImGearRasterPage(td.commonHeader.Width, td.commonHeader.Height,
				new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), new int[] {1}, false);

			page.DIB.ImageResolution = td.commonHeader.Res;
			return page;
		}

		#region Compression methods

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum,
			ImGearCompressions compression, ImGearSavingModes saveMode,
			ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			
		}

		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions,
			ImGearCompressions compression, ImGearSaveOptions saveOptions,
			bool allocateBuffers)
		{

			ArrayList colorSpaces = new ArrayList();
			// A single target pixel format is passed to the shared conversion helper.
			colorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK, 1, 0, null));

			//
			// Calling common helper method for filling ConversionResult structure
			//
			ConversionResult compParams = RasterConversion.PrepareForSave(page,
				colorSpaces, saveOptions, allocateBuffers);

			return compParams;
		}
		#endregion
		#endregion

		public partial class IrcHeader : FormatInfoBase
		{
			public override ImGearCompressions CommonCompression
			{
				get
				{
					// Reports CCITT_G4 whatever the decoded header contains.
					return ImGearCompressions.CCITT_G4;
				}
			}

			public IrcHeader()
			{
			}
		}

		public class IrcOptions : Codecs.FormatOptions
		{
			public IrcOptions()
			{
			}
		}
	}
}
