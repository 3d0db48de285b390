/*
 * Reads and writes a bilevel raster image stored as a sequence of IOCA marker records.
 * CanBeDetected checks a two-byte signature. DecodeHeader runs ParseHeader, which walks the marker
 * records up to the image-data marker and fills the header's width, height, resolution,
 * compression and bit order; it then adds a black/white palette and optional metadata. CreatePage
 * sizes a 1-bit indexed page from that header, and DecodePixels picks a fax decoder by compression
 * byte, so it relies on the stream still sitting where ParseHeader stopped. On the save side,
 * PrepareSavingParams asks for 1-bit pixels and WriteFileHeader emits the matching marker records.
 */
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;

namespace ImageFormats
{
	/// <summary>
	/// both IOCA and MODCA codecs
	/// </summary>
	internal partial class IocaCodec : RasterFormatBase
	{

		public IocaCodec()
			: base()
		{
			Init();
		}

		/// <summary>
		/// Used as the segment buffer size only by the T4 1D and 2D branches of DecodePixels; the
		/// other branches pass their own sizes.
		/// </summary>
		public static ushort GetDefaultBufferSize()
		{
			return 8153;
		}

		/// <summary>
		/// return count of the pages in the file
		/// </summary>
		/// <param name="stream"> stream </param>
		/// <param name="frmtOptions"> IOCAReadOptions </param>
		/// <returns>count of the pages in the file</returns>
		public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
		{
			// Every input is reported as one page; the stream and options are not read.
			return 1;
		}

		/// <summary>
		/// Decode pixels according to the header from the stream
		/// </summary>
		/// <param name="page">raster page</param>
		/// <param name="stream">stream</param>
		/// <param name="header">header</param>
		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
		{
			// Cast without a check: the header must come from DecodeHeader of this codec, or this
			// throws.
			IocaCodec.IocaHeader hdr = (IocaHeader)header;
			ImGearDIB dib = page.DIB;

			switch (hdr.fh.CompressionType)
			{
				case 0x80: //IOCA_T4_1D:
					{
						// A bit order of 1 sets the decoder's first flag. A missing bit-order byte
						// leaves BitOrder at its default, which takes the other path.
						FaxDecoder fax = new FaxDecoder(hdr.fh.BitOrder == 1 ? true : false, false);
						// When the image-data marker came as an extended record, ParseHeader read
						// exactly four bytes for it (code, sub-code, 16-bit size). Seeking back
						// four therefore puts the segment stream at the start of that record.
						stream.Seek(-4, IGSeekOrigin.CURRENT);
						ModcaSegmentWriteStream mstream = new ModcaSegmentWriteStream(stream.BaseIO, stream.Position, false, GetDefaultBufferSize());

						{
							fax.DecodeG31d(mstream, 0, dib, hdr.fh.Height, 0, false, false, false);
						}
					}
					break;
				case 0x81: //IOCA_T4_2D:
				{
					FaxDecoder fax = new FaxDecoder(hdr.fh.BitOrder == 1 ? true : false, false);
					stream.Seek(-4, IGSeekOrigin.CURRENT);
					ModcaSegmentWriteStream mstream = new ModcaSegmentWriteStream(stream.BaseIO, stream.Position, false, GetDefaultBufferSize());

					{
						fax.DecodeG32d(mstream, 0, dib, hdr.fh.Height, 0);
					}
				}
					break;
				case 0x82: //IOCA_T6:
				{
					FaxDecoder fax = new FaxDecoder(hdr.fh.BitOrder == 1 ? true : false, false);
					stream.Seek(-4, IGSeekOrigin.CURRENT);
					// T6 uses a fixed 65535-byte segment buffer instead of the default size.
					ModcaSegmentWriteStream mstream = new ModcaSegmentWriteStream(stream.BaseIO, stream.Position, false,
						65535
						);

					{
						fax.DecodeG4(mstream, 0, dib, hdr.fh.Height, 0);
					}
				}
				break;
				case 0x83: //IOCA_T85:
					// Compression bytes 0x83, 0x06, 0x08, 0x0a and 0x0b, and any unlisted byte,
					// raise NOT_IMPLEMENTED_YET. No pixels are written to the page.
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "JPEG compression is not supported for IOCA and MO:DCA files.");
					break;
				case 0x01: //IOCA_MMR:
				{
					FaxDecoder fax = new FaxDecoder(hdr.fh.BitOrder == 1 ?  true : false, false);
					stream.Seek(-4, IGSeekOrigin.CURRENT);
					ModcaSegmentWriteStream mstream = new ModcaSegmentWriteStream(stream.BaseIO, stream.Position, false, 8188
						);

					{
						fax.DecodeG4MMR(mstream, 0, dib, hdr.fh.Height, 0);
					}
				}
					break;
				case 0x03:
				{
					FaxDecoder fax = new FaxDecoder(hdr.fh.BitOrder == 1 ? true : false, false);
					stream.Seek(-4, IGSeekOrigin.CURRENT);
					// This case sizes the segment buffer from the 16-bit size captured by
					// ParseHeader on the last extended record before image data.
					ModcaSegmentWriteStream mstream = new ModcaSegmentWriteStream(stream.BaseIO, stream.Position, false, hdr.fh.FirstIOCASegmentSize);

					{
						fax.DecodeUncompressed(mstream, 0, dib, hdr.fh.Height, 0);
					}
				}
				break;
				case 0x06: //IOCA_RUN_LENGTH:
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Run Length compression is not supported for IOCA and MO:DCA  files.");	
					break;
				case 0x08: //IOCA_ABIC:
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "ABIC (bilevel Q-coder) compression is not supported for IOCA and MO:DCA files.");
					break;
				case 0x0a: //IOCA_GRAY_ABIC:
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "ABIC Grey compression is not supported for IOCA and MO:DCA files.");
					break;
				case 0x0b: //IOCA_OS2_COLOR:
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Color Compression for OS/2 is not supported for IOCA and MO:DCA files.");
					break;
				default:
					ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "ABIC compression is  not supported for IOCA and MO:DCA files.");
					break;
			}		
		}

		/// <summary>
		/// reads the IOCA markers up to the image data
		/// </summary>
		/// <param name="stream">stream</param>
		/// <returns>data read</returns>
		public static IocaHeader ParseHeader(EndianStream stream)
		{

			ushort firstSegSize=0;
			// All 16-bit fields are read little-endian. For example, the size bytes 0x00 0x20 give
			// 0x2000 = 8192.
			stream.ByteOrder = IGByteOrder.Intel;

			IocaHeader res = new IocaHeader();

			ICAMarkers beginCode;
			do
			{
				// Each record starts with a code byte and a length byte. The loop stops only once
				// the image-data code has been handled, and the stream is left just past that
				// record's header.
				beginCode = (ICAMarkers)stream.ReadByte();
				byte paramLen = (byte)stream.ReadByte();

				// In an extended record the length byte holds the real code, and a 16-bit size
				// follows. That size is kept until image data is reached, so the last extended
				// record wins.
				if (beginCode == ICAMarkers.EXTENDED_CODE)
				{
					beginCode = (ICAMarkers)paramLen;
					firstSegSize = (ushort)stream.ReadInt16();
				}

				switch (beginCode)
				{
					// Only the content-begin and lookup-table records skip their parameter bytes
					// by their length. The other cases read a fixed number of bytes or none.
					case ICAMarkers.BEGINCONTENT:
						stream.Seek(paramLen, IGSeekOrigin.CURRENT);
						break;
					case ICAMarkers.LUT:
						stream.Seek(paramLen, IGSeekOrigin.CURRENT);
						break;
					// Reads nine bytes whatever the length byte says: units (1), X and Y
					// resolution (2 each), then width and height (2 each).
					case ICAMarkers.IMAGESIZE:		
						res.fh.SizeUnits = stream.ReadByte();
						res.fh.XRes = (ushort)stream.ReadInt16();
						res.fh.YRes = (ushort)stream.ReadInt16();
						// Units 0 or 1 give inches, and any other value gives NO_ABS. The raw
						// counts become numerators over 1, so 300 becomes 300/1.
						res.fh.Res = new ImGearResolution(res.fh.SizeUnits == 0 ? ImGearResolutionUnits.INCHES : ((res.fh.SizeUnits == 1 ? ImGearResolutionUnits.INCHES : ImGearResolutionUnits.NO_ABS)));
						res.fh.Res.XNumerator = (int)res.fh.XRes;
						res.fh.Res.XDenominator = 1;
						res.fh.Res.YNumerator = (int)res.fh.YRes;
						res.fh.Res.YDenominator = 1;
						res.fh.Width = (ushort)stream.ReadInt16();
						res.fh.Height = (ushort)stream.ReadInt16();
						break;
					case ICAMarkers.IMAGEDATA:
						res.fh.FirstIOCASegmentSize = firstSegSize;
						break;
					case ICAMarkers.IDESIZE:
						res.fh.IdeSize = stream.ReadByte();
						break;
					case ICAMarkers.IMAGEENCODE:
						res.fh.CompressionType = stream.ReadByte();
						res.fh.CompressionRecordId = stream.ReadByte();
						// A length of 2 means no bit-order byte, so FillOrder is 1. A length of 3
						// reads it, and bit order 0 gives fill order 1 while any other value gives
						// 2. Other lengths change neither field.
						switch (paramLen)
						{
							case 0x02:
								res.fh.FillOrder = 1;
								break;
							case 0x03:
								res.fh.BitOrder = stream.ReadByte();
								res.fh.FillOrder = (byte)(res.fh.BitOrder == 0 ? 1 : 2);
								break;
						}
						break;
					case ICAMarkers.BEGINSEGMENT:
						break;
					case ICAMarkers.ENDSEGMENT:
					case ICAMarkers.ENDCONTENT:
						break;
				}
			}while(beginCode != ICAMarkers.IMAGEDATA);
			return res;
		}

		/// <summary>
		/// decodes IOCA header
		/// </summary>
		/// <param name="stream">in stream</param>
		/// <param name="pageNum">number of the page to read</param>
		/// <param name="readMetaData">read meta data flag</param>
		/// <returns>header</returns>
		public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
		{
			IocaHeader res = ParseHeader(stream);
			// Index 0 is black (0,0,0) and index 1 is white (255,255,255), matching the 1-bit
			// indexed page that CreatePage builds.
			res.Palette = new ImGearRGBQuad[2]; 
			res.Palette[0].Red = res.Palette[0].Green = res.Palette[0].Blue = 0;
			res.Palette[1].Red = res.Palette[1].Green = res.Palette[1].Blue = 255;
			res.Palette[0].Reserved = res.Palette[1].Reserved = 0;


			if (readMetaData)
			{
				// Nine leaves with IDs 1001 to 1009 copy the parsed header fields. Width, height,
				// IDE size, resolutions and fill order are typed UINT16, the rest UINT8.
				res.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearICA,6);
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1001, res.fh.Width, ImGearNativeDataTypes.UINT16, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1002, res.fh.Height, ImGearNativeDataTypes.UINT16, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1003, res.fh.IdeSize, ImGearNativeDataTypes.UINT16, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1004, res.fh.XRes, ImGearNativeDataTypes.UINT16, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1005, res.fh.YRes, ImGearNativeDataTypes.UINT16, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1006, res.fh.BitOrder, ImGearNativeDataTypes.UINT8, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1007, res.fh.SizeUnits, ImGearNativeDataTypes.UINT8, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1008, res.fh.CompressionType, ImGearNativeDataTypes.UINT8, false));
				res.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearICA, 1009, res.fh.FillOrder, ImGearNativeDataTypes.UINT16, false));
				
			}

			return res;
		}

		/// <summary>
		/// Prepare ConversionResult structs to call encoder functions
		/// </summary>
		/// <param name="page"> ImGearRasterPage page </param>
		/// <param name="frmtOptions"> IOCAReadOptions </param>
		/// <param name="compression"> required IOCA compression</param>
		/// <param name="saveOptions"> save options </param>
		/// <returns>saving parameters</returns>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			// Only one target format is offered, 1-bit I, so PrepareForSave is asked for bilevel
			// pixels whatever the compression argument is.
			ArrayList desiredColorSpaces = new ArrayList();
			//pbm only
			desiredColorSpaces.Add(new PixelFormat(ImGearColorSpaceIDs.I, 1, 0, null));
			ConversionResult res = RasterConversion.PrepareForSave(page, desiredColorSpaces, saveOptions, allocateBuffers);
			return res;
		}

		/// <summary>
		/// Determines if file can be decoded by this codec
		/// </summary>
		/// <param name="stream">stream</param>
		/// <returns>true if can be detected, false if not</returns>
		public override bool CanBeDetected(EndianStream stream)
		{
			// Fewer than two bytes means the data is rejected before anything is read.
			if(!stream.CheckLength(2))
				return false;

			// Consumes two bytes. Only 0x70 followed by 0x00 or 0x04 is accepted, so 0x70 0x01
			// returns false.
			byte[] bytes = stream.ReadBytes(2);
			
			// signaturan is 
			//	0x70,0x00 first part of DocFileHeader  record
			//	0x70,0x04 in case of MO:DCA document
			return (bytes[0]==0x70 &&
				(bytes[1] == 0x00 || bytes[1] == 0x04)
				);
		}

		public override Codecs.FormatOptions GetOptions()
		{
			IocaOptions options = new IocaOptions();
			return options;
		}

		/// <summary>
		/// Creates ImGearPage for specified structure
		/// </summary>
		/// <param name="header"> header for the page</param>
		/// <returns>constructed ImGearPage</returns>
		public override ImGearRasterPage CreatePage(FormatInfoBase header)
		{
			IocaHeader UIHeader = (IocaHeader)header;
			// Width and height are the 16-bit values from the image-size record, with one bit per
			// pixel in an indexed color space.
			ImGearRasterPage page = new ImGearRasterPage(UIHeader.fh.Width, UIHeader.fh.Height,
				new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), new int[] {1}, false);
			
			page.DIB.ImageResolution = UIHeader.fh.Res;

			page.Metadata.Child = header.Metadata;

			return page;
		}
	
		#region SavingFunctions

		/// <summary>
		/// writes the IOCA header of a page from ImGear ImGearRasterPage 
		/// </summary>
		/// <param name="page"> ImGearRasterPage page </param>
		/// <param name="stream"> stream </param>
		/// <param name="compression">compression</param>
		internal static void WriteFileHeader(ImGearRasterPage page,
			EndianStream stream, 
			ImGearCompressions compression)
		{
			//segment info
			stream.WriteByteValue ((byte)0x70);
			// These two bytes equal the first signature CanBeDetected accepts, so a file written
			// here can be detected again.
			stream.WriteByteValue ((byte)0x00);
			//StartOfSegment
			stream.WriteByteValue ((byte)0x91);
			stream.WriteByteValue ((byte)0x01);
			stream.WriteByteValue ((byte)0xff);

			//Image Size Parameters Self Defining Field
			stream.WriteByteValue ((byte)0x94);
			stream.WriteByteValue ((byte)0x09);


			{
				//resolution
				ImGearResolution res = (ImGearResolution)page.DIB.ImageResolution;
				// Meters and inches become units 1, centimeters become 0, and both are converted
				// to inches first. Any other unit is written as 2 without conversion, which
				// ParseHeader reads back as NO_ABS.
				byte sizeUnits;
				if ((res.Units == ImGearResolutionUnits.METERS)|| 
					(res.Units == ImGearResolutionUnits.INCHES) ||
					(res.Units == ImGearResolutionUnits.INCHES))
				{
					sizeUnits = 1;
					res.ConvertUnits(ImGearResolutionUnits.INCHES);
				}
				else if ((res.Units == ImGearResolutionUnits.CENTIMETERS)|| 
					(res.Units == ImGearResolutionUnits.INCHES))
				{
					sizeUnits = 0;
					res.ConvertUnits(ImGearResolutionUnits.INCHES);
				}
				else
				{
					sizeUnits = 2;
				}

				stream.WriteByteValue(sizeUnits);
				// Integer division truncates, so 3001/10 is written as 300. The value is then cut
				// to 16 bits.
				stream.WriteUInt16((ushort)(res.XNumerator / res.XDenominator));
				stream.WriteUInt16((ushort)(res.YNumerator / res.YDenominator));
				stream.WriteUInt16((ushort)(page.DIB.Width));
				stream.WriteUInt16((ushort)(page.DIB.Height));

			//Image Encoding Parameter SDF
				byte iocaCompression = 0x00;
				// NONE and CCITT_G3 both write 0x80, CCITT_G4 writes 0x82 and IBM_MMR writes 0x01.
				// Any other compression keeps 0x00.
				switch(compression)
				{
					case ImGearCompressions.NONE:
						iocaCompression = 0x80;
						break;
					case ImGearCompressions.CCITT_G3:
						iocaCompression = 0x80;
						break;
					case ImGearCompressions.CCITT_G4:
						iocaCompression = 0x82;
						break;
					case ImGearCompressions.IBM_MMR:
						iocaCompression = 0x01;
						break;
				}

				stream.WriteByteValue((byte)0x95);
				stream.WriteByteValue((byte)0x02);
				stream.WriteByteValue(iocaCompression);
				// The encoding record declares two parameter bytes (compression byte and record
				// ID) and no bit-order byte.
				stream.WriteByteValue((byte)0x1); //Compression Record ID
				
				stream.WriteByteValue((byte)0x96); //Bit- and Fill-Order Parameter SDF
				stream.WriteByteValue((byte)0x01);
				// The last record has a length of 1 and a single value byte of 1.
				stream.WriteByteValue((byte)0x01);//either bit or fill order will be 1
			}
		}

		#endregion //SavingFunctions

		#region  private structs

		public partial class IocaHeader : FormatInfoBase
		{
			/// <summary>
			/// Maps the parsed compression byte to the library's enum. 0x03, 0x0b and 0x80 all
			/// report CCITT_G3, and unlisted bytes report NONE.
			/// </summary>
			public override ImageGear.Formats.ImGearCompressions CommonCompression
			{
				get { 
					ImGearCompressions res;
					switch (fh.CompressionType)
					{
						case 0x1:
							res = ImGearCompressions.IBM_MMR;
							break;
						case 0x3:
							res = ImGearCompressions.CCITT_G3;
							break;
						case 0x6:
							res = ImGearCompressions.PACKED_BITS;
							break;
						case 0x8:
							res = ImGearCompressions.ABIC;
							break;
						case 0xa:
							res = ImGearCompressions.ABIC_GRAY;
							break;
						case 0xb:
							res = ImGearCompressions.CCITT_G3;
							break;
						case 0x80:
							res = ImGearCompressions.CCITT_G3;
							break;
						case 0x81:
							res = ImGearCompressions.CCITT_G32D;
							break;
						case 0x82:
							res = ImGearCompressions.CCITT_G4;
							break;
						case 0x83:
							res = ImGearCompressions.JPEG;
							break;
						default:
							res = ImGearCompressions.NONE;
							break;
					}
					return res;
				}
			}

		}
		/// <summary>
		/// Adds no members to the base options and is returned empty by GetOptions.
		/// </summary>
		public class IocaOptions : Codecs.FormatOptions
		{
			public IocaOptions()
				: base()
			{
			}
		}
		#endregion //private structs
	}
}
