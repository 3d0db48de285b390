using System;
using System.Collections;
using System.Diagnostics.CodeAnalysis;

using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	/// <summary>
	/// Summary description for Scitex CT Adapter
	/// </summary>
	[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification="ImageGear Conversion")]
	[SuppressMessage("Microsoft.Maintainability", "CA1501:AvoidExcessiveInheritance", Justification="ImageGear Conversion")]
	[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification="ImageGear Conversion")]
	internal partial class ScitexCodec : RasterFormatBase
	{
        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            switch (compression)
            {
                case ImGearCompressions.IG_COMP_NONE_CT:
                case ImGearCompressions.NONE:
                    // Saving always goes through CMYK 32-bit at 8 bits per channel, whatever the
                    // source page format. Any other compression yields null, which WritePage turns
                    // into an incompatibility error.
                    ArrayList Suggested_Cts = new ArrayList();
                    Suggested_Cts.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK, 8, 0, null));
                    return RasterConversion.PrepareForSave(page, Suggested_Cts, saveOptions, allocateBuffers);
                default:
                    return null;
            }
        }
		/// <summary>
		/// Queries the file format plug-in about it's capabilities.
		/// </summary>
		public ScitexCodec()
		{
			this.InitializeCapabilities();
		}


		/// <summary>
		/// Determined whether the IGStream contains Scitex CT data to decode.
		/// </summary>
		/// <param name="stream">
		/// IGStream object representing the data to detect.
		/// </param>
		/// <returns>
		/// True if the data appears to be Scitex Continuous Tone.  False otherwise.
		/// </returns>
		public override bool CanBeDetected(EndianStream stream)
		{
			// Scitex Continuous Tone files start with an 80 byte file name field.
			// See if there is that much data available in the IGStream.

			if (stream.CheckLength(80) == false)
				return false;


			// Scitex native format if ALWAYS big endian,
			// force endian order so reading in the proper information.

			stream.ByteOrder = IGByteOrder.BIG_ENDIAN;

			// The first 80 bytes hold the file name. Detection requires a ".sct" name and the "CT"
			// type code at offset 80, so CT files whose name field lacks that extension are not
			// recognised.
			byte[] b = stream.ReadBytes(80);
			string fname = ScitexValueFormat.BytesToString(b);
			fname = fname.ToLower();

			// See if the filename indicates a Scitex CT image
			if(fname.IndexOf(".sct") >=0)
			{
				// Check that the scitex type indicates a CT image

				stream.Seek(80, IGSeekOrigin.BEGIN);
				b = stream.ReadBytes(2);
				if(b[0] == (byte)'C' && 
					b[1] == (byte)'T')
				{
					return true;
				}
			}
			return false;
		}



		/// <summary>
		/// Creates an ImGearRasterPage object based on information in the header.
		/// </summary>
		/// <param name="header">
		/// An ImGearFixedHeader object from which <see cref="ImGearRasterPage"/> parameters
		/// (width, height, bits per sample, clor space, and if accelerated) will be created.
		/// </param>
		/// <category>Decompression/Drawing</category>
		public override ImGearRasterPage CreatePage(FormatInfoBase header)
		{
            // The page is always CMYK with four 8-bit channels, which matches the 4-byte output
            // pixels DecodePixels writes into.
            int[] Bits = {8, 8, 8, 8};
			ImGearColorSpace ColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.CMYK);
			ScitexHeader Header = (ScitexHeader) header;

			return new ImGearRasterPage(Header.PageInfo.WidthInPixels, Header.PageInfo.HeightInPixels, ColorSpace, Bits, false);
		}



		/// <summary>
		/// Gets the number of pages currently available in the Scitex image.
		/// </summary>
		/// <param name="Stream">
		/// IGStream object representing the data to be decoded.
		/// </param>
		/// <param name="FrmtOptions">
		/// Format-specific options to decode the data with.
		/// </param>
		/// <returns>
		/// Integer representing the number of pages in the image data.
		/// </returns>
		/// <category>Decompression/Drawing</category>
		public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
		{
			// A Scitex CT file holds exactly one page.
			return 1;
		}



		/// <summary>
		/// Fills in the Scitex CT header for the page and writes it to the provided IGStream.
		/// </summary>
		private void WriteHeader(ImGearRasterPage Page, EndianStream igStream, int PageNum, ScitexOptions frmtOptionsTyped)
		{
			ScitexHeader Header = new ScitexHeader();

			// Fill in Native structures
			if(igStream is EndianStream)
			{
				EndianStream tmp = (EndianStream) igStream;
				if(tmp.BaseIO is System.IO.FileStream)
				{
					string FileName = ((System.IO.FileStream) tmp.BaseIO).Name;
					// Only a backslash is treated as a path separator. With no backslash found,
					// the name falls through to "unknown.sct".
					int slash = FileName.LastIndexOf(@"\");
					if(slash >= 0)
					{
						Header.FileName = ScitexValueFormat.StringToBytes(FileName.Remove(0,slash+1));
					}
				}
			}
			if(Header.FileName == null)
			{
				Header.FileName = ScitexValueFormat.StringToBytes("unknown.sct");
			}
			Header.ScitexType = ScitexValueFormat.enumScitexTypes.SCITEXTYPE_CT;
			Header.Revision = 0;
			Header.PageInfo.UnitsOfMeasurement = 1;
			Header.PageInfo.NumColorSeparations = 4;
            // The mask enables separations 0 to 3 (value 0x000F). It is swapped here because the
            // decoder swaps it back after reading.
            Header.PageInfo.SeparationsBitMask = ScitexValueFormat.SwapBytes((ushort)(1 | 1 << 1| 1 << 2 | 1 << 3));
			Header.PageInfo.HeightInUnits = 0.0;
			Header.PageInfo.WidthInUnits = 0.0;
            Header.PageInfo.HeightInPixels = Page.DIB.Height;
            Header.PageInfo.WidthInPixels = Page.DIB.Width;
			Header.PageInfo.ScanDirection = 0;

			// Write the actual Scitex header

			igStream.ByteOrder = IGByteOrder.BIG_ENDIAN;

			// The name is written as-is at offset 0, and the seek to 80 then fixes the type field
			// position whatever the name length. A name longer than 80 bytes would be overwritten
			// by the type and revision fields.
			igStream.WriteBytes(Header.FileName);
			igStream.Seek(80, IGSeekOrigin.BEGIN);
			igStream.WriteInt16((short) Header.ScitexType);
			ScitexValueFormat.WriteInt(igStream, Header.Revision);
			// The image header begins at 1024. The seek to 2048 after it leaves the stream where
			// the pixel data starts, which WritePixels relies on.
			igStream.Seek(1024, IGSeekOrigin.BEGIN);
			igStream.WriteByteValue(Header.PageInfo.UnitsOfMeasurement);
			igStream.WriteByteValue(Header.PageInfo.NumColorSeparations);
			igStream.WriteInt16((short) Header.PageInfo.SeparationsBitMask);
			ScitexValueFormat.WriteReal(igStream, Header.PageInfo.HeightInUnits);
			ScitexValueFormat.WriteReal(igStream, Header.PageInfo.WidthInUnits);
			ScitexValueFormat.WriteInt(igStream, Header.PageInfo.HeightInPixels);
			ScitexValueFormat.WriteInt(igStream, Header.PageInfo.WidthInPixels);
			igStream.WriteByteValue(Header.PageInfo.ScanDirection);
			igStream.Seek(2048, IGSeekOrigin.BEGIN);

			// The header is stored in the options so that WritePixels can use the same dimensions
			// and separation settings.
			frmtOptionsTyped.Header = Header;
		}



		/// <summary>
		/// Converts an ImGearRasterPage to Scitex CT format and writes it to the provided IGStream.
		/// </summary>
		/// <param name="Page">
		/// The ImGearRasterPage object to write to IGSTream.
		/// </param>
		/// <param name="igStream">
		/// IGStream object representing the opened file and in what mode.
		/// </param>
		/// <param name="PageNum">
		/// The ImGearPage number that will be assigned to Page when stored to file.
		/// </param>
		/// <param name="Compression">
		/// The desired compression algorithm to use when encoding data.
		/// </param>
		/// <param name="SaveMode">
		/// The desired save mode to use when storing data.
		/// </param>
		/// <param name="saveOptions">
		/// Options to save the image with.
		/// </param>
		/// <param name="frmtOptions">
		/// Format specific options to encode and save the image with.
		/// </param>
		/// <category>Compression/Saving</category>
		/// <exception cref="ImGearException">
		/// Error ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE is caused if the image
		/// is incompatible with the output format and/or the requested compression.
		/// </exception>
		public override void WritePage(ImGearRasterPage Page, EndianStream igStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			// Will perform worst-case scenario; no metadata is written at all
			// Thus, no metadata node is required.

			ScitexOptions frmtOptionsTyped = (ScitexOptions) frmtOptions;

			// Both compression IDs are accepted by PrepareSavingParams; they are mapped to
			// IG_COMP_NONE before the saving parameters are built.
			if(Compression == ImGearCompressions.IG_COMP_NONE_CT)
			{
				Compression = ImGearCompressions.NONE;
			}

			// A null result means the page cannot be converted to CMYK_32 with this compression,
			// and the write is refused before anything reaches the stream.
			using(ConversionResult ConversionParams = base.GetSavingParams(Page, frmtOptions, Compression, saveOptions))
			{
				if(ConversionParams == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.", (int) ImGearMetadataFormats.ImGearSCI, (int) Compression);
				}

				// Write out the raster data
				this.WriteHeader(Page, igStream, PageNum, frmtOptionsTyped);
				this.WritePixels(Page, igStream, frmtOptionsTyped, ConversionParams);
			}

		}

        public override Codecs.FormatOptions GetOptions()
        {
            return new ScitexOptions();
        }

	    
		/// <summary>
		/// Decodes and retrieves the ImGearFixedHeader object from the IGStream that corresponds to the ImGearRasterPage with index PageNum.
		/// </summary>
		/// <param name="igStream">
		/// IGStream object representing the data to decode.
		/// </param>
		/// <param name="PageNum">
		/// Index number of the packet to decode the Header of.
		/// </param>
		/// <param name="ReadMetaData">
		/// If true, appropriate metadata nodes will be created, and the fields will be filled in.
		/// If false, only the size and spatial characteristics will be decoded.
		/// </param>
		/// <param name="frmtOptions">
		/// Format-specific options to decode the image header with.
		/// </param>
		/// <returns>
		/// ImGearFixedHeader object for the ImGearRasterPage.
		/// </returns>
		/// <category>Decompression/Drawing</category>
		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
		{
			ScitexHeader Header = new ScitexHeader();

			// Scitex Header contains both a file-header and an image-header

			// Read file header ---------------------------------------------------

			igStream.Seek(80, IGSeekOrigin.BEGIN);

			// Scitex Image Type
			Header.ScitexType = (ScitexValueFormat.enumScitexTypes) igStream.ReadInt16();

			// Revision
			Header.Revision = ScitexValueFormat.ReadInt(igStream);

			// Read image header ---------------------------------------------------

			igStream.Seek(1024, IGSeekOrigin.BEGIN);

			Header.PageInfo.UnitsOfMeasurement = igStream.ReadByte();
			Header.PageInfo.NumColorSeparations = igStream.ReadByte();
			Header.PageInfo.SeparationsBitMask = (ushort) igStream.ReadInt16();
			// The short is read big endian and then byte-swapped. The mask is stored with its low
			// byte first, so after this swap bit n means separation n. WriteHeader applies the
			// same swap before writing.
			Header.PageInfo.SeparationsBitMask = ScitexValueFormat.SwapBytes((ushort)Header.PageInfo.SeparationsBitMask);
			Header.PageInfo.HeightInUnits = ScitexValueFormat.ReadReal(igStream);
			Header.PageInfo.WidthInUnits = ScitexValueFormat.ReadReal(igStream);
			Header.PageInfo.HeightInPixels = ScitexValueFormat.ReadInt(igStream);
			Header.PageInfo.WidthInPixels = ScitexValueFormat.ReadInt(igStream);
			Header.PageInfo.ScanDirection = igStream.ReadByte();


			// Initialize the metadata tree
			Header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearSCI, (int) ImGearMetadataFormats.ImGearSCI);

			// The metadata tree is always attached; its leaves are added only on request. The ids
			// run from 4100 to 4109 in header field order.
			if(ReadMetaData == true)
			{
				// Add the Scitex specific information
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4100, Header.ScitexType, ImGearNativeDataTypes.INT32, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4101, Header.Revision, ImGearNativeDataTypes.INT32, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4102, Header.PageInfo.UnitsOfMeasurement, ImGearNativeDataTypes.UINT32, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4103, Header.PageInfo.NumColorSeparations, ImGearNativeDataTypes.UINT32, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4104, Header.PageInfo.SeparationsBitMask, ImGearNativeDataTypes.UINT16, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4105, Header.PageInfo.HeightInUnits, ImGearNativeDataTypes.DOUBLE, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4106, Header.PageInfo.WidthInUnits, ImGearNativeDataTypes.DOUBLE, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4107, Header.PageInfo.HeightInPixels, ImGearNativeDataTypes.INT32, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4108, Header.PageInfo.WidthInPixels, ImGearNativeDataTypes.INT32, false));
				((FormatInfoBase) Header).Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearSCI, 4109, Header.PageInfo.ScanDirection, ImGearNativeDataTypes.UINT32, false));
			}

			return Header;
		}



		/// <summary>
		/// Decodes the raster data from igStream into an ImGearRasterPage
		/// </summary>
		/// <param name="Page">
		/// Destination to decode raster data from igStream into.
		/// </param>
		/// <param name="igStream">
		/// IGStream object representing the data to decode.
		/// </param>
		/// <param name="Header">
		/// The ImGearFixedHeader object of this Scitex CT image.
		/// </param>
		/// <category>Decompression/Drawing</category>
		public override void DecodePixels(ImGearRasterPage Page, EndianStream igStream, FormatInfoBase Header)
		{
			
			int i, j, k, m;

			ScitexHeader HeaderTyped = (ScitexHeader) Header;

			int EffectiveWidth = HeaderTyped.PageInfo.WidthInPixels;
			int ScaledWidth = EffectiveWidth;

		
			
			short Polarity = 0x1;
			int CurColor = 0;
			byte [] BitEnabled = new byte[4];

			byte [] Input = null;
			byte [] Output = null;

			// Scitex Continuous Tone files are always in CMYK order

			if(HeaderTyped.PageInfo.NumColorSeparations > 4)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}

			// The header dimensions drive every offset below, so they must describe the destination page
			if(HeaderTyped.PageInfo.WidthInPixels < 0 || HeaderTyped.PageInfo.HeightInPixels < 0 ||
				HeaderTyped.PageInfo.WidthInPixels != Page.DIB.Width ||
				HeaderTyped.PageInfo.HeightInPixels != Page.DIB.Height ||
				Page.DIB.BitDepth != 32)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE);
			}

			// Move to the image data, should be degenerate case
			m = (int)igStream.Seek(2048, IGSeekOrigin.BEGIN);
			// Pixel data always starts at offset 2048, after the 1024-byte file header and the
			// image header.
			if(m != 2048)
			{
				ImGearException.ThrowError(ImGearErrorCodes.DATA_STREAM_INCOMPLETE);
			}

			// Scan lines are padded to an even width.
			if(ScaledWidth % 2 != 0)
			{
				ScaledWidth++;
			}

			// Find the colors enabled and create the enable array, 
			// any bit set means the color is in the image.

			for(i = 0; i<HeaderTyped.PageInfo.NumColorSeparations; ++i)
			{
				// Only the bits below NumColorSeparations are tested, so the mask can enable at
				// most four entries. That is what keeps BitEnabled and CurColor within 4.
				if((Polarity & HeaderTyped.PageInfo.SeparationsBitMask) != 0)
				{
					BitEnabled[CurColor] = (byte) i;
					++CurColor;
				}

				Polarity <<= 1;

			}

			// One source scan line holds every enabled separation back to back, each ScaledWidth
			// bytes long. Four separations on a 5 pixel wide image read 4 * 6 = 24 bytes per row.
			int WritingOffset = CurColor * ScaledWidth;

			// Row stride of the destination: bits per row rounded up to a multiple of 32, then
			// converted to bytes. For a 32-bit page 5 pixels wide, (160 + 31) & ~31 = 160 bits =
			// 20 bytes, so the stride is always a multiple of 4.
			int ScanWidth = (((Page.DIB.Width * Page.DIB.BitDepth) + 31) & ~31) >> 3;
			int CurrentOutByteOffset = 0;

            Output = (byte[])Page.DIB.GetImage().Content;

			// Read Scans
			if((HeaderTyped.PageInfo.ScanDirection & 0x01) != 0)
			{
				// Bit 0 of ScanDirection means rows are stored bottom-up. Writing starts at the
				// last output row and then steps backwards by one stride per row.
				CurrentOutByteOffset += (ScanWidth * (HeaderTyped.PageInfo.HeightInPixels-1));
			}

			for(i = 0; i<HeaderTyped.PageInfo.HeightInPixels; ++i)
			{
				Input = igStream.ReadBytes(WritingOffset);
				// A short read means the file is truncated. Stopping here keeps Input from being
				// indexed past its length.
				if(Input == null || Input.Length != WritingOffset)
				{
					ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS);
				}

				// The name is misleading: this is the output byte position of the current pixel,
				// which advances 4 bytes per pixel.
				int CurrentInOffset = CurrentOutByteOffset;

				for(j = 0; j < EffectiveWidth; ++j)
				{
					int k2;

					// If scan direction in X axis is reversed, copy from reversed pos
					if((HeaderTyped.PageInfo.ScanDirection & 0x02) != 0)
					{
						// Bit 1 of ScanDirection mirrors each row horizontally. The source index
						// is taken from the right end while the output still fills left to right.
						k2 = EffectiveWidth - 1 - j;
					}
					else
					{
						k2 = j;
					}

					for(k = 0; k<CurColor; ++k)
					{
                        // Scitex uses an inverted equation to compute the color value:
                        // 8 bit Maximum color - source color = actual final color value

						Output[CurrentInOffset+BitEnabled[k]] = 
                              (byte)(255 - Input[k2]);
						// Step to the same pixel in the next separation plane. The stride is the
						// padded width, not the real width, so the pad byte at the end of each
						// plane is skipped.
						k2 += ScaledWidth;
					}
					CurrentInOffset += 4;
				}

				if((HeaderTyped.PageInfo.ScanDirection & 0x01) != 0)
				{
					CurrentOutByteOffset -= ScanWidth;
				}
				else
				{
					CurrentOutByteOffset += ScanWidth;
				}
			}
		}




		// Scitex CT specific adapters

		#region Scitex CT Adapter Specific

		/// <summary>
		/// Derived class of the ImGearFixedHeader for Scitex CT header wrapping.
		/// </summary>
		[SuppressMessage("Microsoft.Maintainability", "CA1501:AvoidExcessiveInheritance", Justification="ImageGear Conversion")]
		private partial class ScitexHeader : FormatInfoBase
		{
            public override ImGearCompressions CommonCompression
            {
                get { return ImGearCompressions.NONE; }
            }
		}


        /// <summary>
        /// Derived class of the ImGearFormatOptions for Scitex CT header wrapping.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1501:AvoidExcessiveInheritance", Justification="ImageGear Conversion")]
        private partial class ScitexOptions : Codecs.FormatOptions
        {
        }

		#endregion
	}
}
