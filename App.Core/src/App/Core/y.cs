using System;

using ImageGear.Formats;
using ImageGear.Core;

using Codecs;

using App.Metadata;
using TiffCodecs;
using App.Core;

namespace App.Core
{
	// Summary:
	//     Provides access to common methods for JPEG.
	internal partial class JpegFormat2 : RasterFormatBase
	{
		#region Primary Methods
		// Summary:
		//     Prepares the parameters for JPEG saving.
		// 
		// Returns:
		//     The saving parameters.
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			// Copies each JPEG option into the save settings one field at a time; any option added
			// to JpegOptions is ignored here unless it is copied too. WritePage repeats the same
			// mapping, so the two must stay in step.
			JpegFormat2.JpegOptions JPEGOptions = (JpegFormat2.JpegOptions)frmtOptions;
			JpegFormat.aa PredictedOptions = new JpegFormat.aa();
			PredictedOptions.SaveQuality = JPEGOptions.Quality;
			PredictedOptions.DecimationType = JPEGOptions.DecimationType;
			PredictedOptions.SaveExif = JPEGOptions.SaveExif;
			PredictedOptions.SaveExistingExif = JPEGOptions.SaveExistingExif;
			PredictedOptions.SaveType = JPEGOptions.SaveType;
			PredictedOptions.Predictor = JPEGOptions.Predictor;
			PredictedOptions.Allow32bit = JPEGOptions.Allow32bit;
			PredictedOptions.Allow32bitRGBA = JPEGOptions.Allow32bitRGBA;
			PredictedOptions.AllowLossy12bpcSaving = JPEGOptions.AllowLossy12bpcSaving;
			return JpegFormat.a(page, PredictedOptions, allocateBuffers, saveOptions);
		}
		#endregion // Primary Methods

		#region Construction & Destruction
		// Summary:
		//     Initializes a new instance of the JpegFormat2 class.
		public JpegFormat2()
		{
			// Both initialisation calls run before the handler is used. The container handler
			// calls only p(), so r() is specific to JPEG.
			this.p();
			this.r();
		}
		#endregion // Construction & Destruction

		#region Abstract Members Overrides
		// Summary:
		//     Creates an empty page described by the JPEG header.
		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			JpegFormat2.JpegHeaderData JPEGFormatHeader = (JpegFormat2.JpegHeaderData)formatHeader;
			JpegFormat.y JpegHeader = JPEGFormatHeader.JPEGHeader;
			ImGearRasterPage newJpegPage = null;

			ImGearColorSpace c;
			int[] pixelDepths = null;

			JpegFormat.ad sofSegment;
			sofSegment = JpegHeader.SOF;
			// A JPEG without a start-of-frame segment has no size or component count, so no page
			// can be built.
			if (sofSegment == null)
				ImGearException.ThrowError((ImGearErrorCodes)10, "SOF segment is not present");

			// Derived values such as the colour space must be computed from the whole header
			// before colorspace is read below.
			sofSegment.BuildHelperValues(JpegHeader);

			c = sofSegment.colorspace;
			// Every component gets the same depth, because SOF stores one precision for all of
			// them. For example, 3 components at 8-bit precision give {8, 8, 8}.
			pixelDepths = new int[sofSegment.NumberOfComponents];
			for (int x = 0; x < sofSegment.NumberOfComponents; x++)
			{
				pixelDepths[x] = sofSegment.Precision;
			}

			newJpegPage = new ImGearRasterPage(sofSegment.Width, sofSegment.Height, c, pixelDepths, false);

			if (formatHeader.Metadata != null)
				newJpegPage.Metadata.Child = (ImGearMetadataNode)formatHeader.Metadata;

			// Starts with an empty resolution (0/1 by 0/1, units 0) so that the checks below can
			// tell whether EXIF supplied a value.
			newJpegPage.DIB.ImageResolution = new ImGearResolution(0, 1, 0, 1, (ImGearResolutionUnits)0);

			if (JpegHeader.EXIF != null)
			{
				newJpegPage.DIB.ImageResolution = TiffCodec.ReadResolutionWithDefault(JpegHeader.EXIF.ExifData.ExifTree, (ImGearResolutionUnits)0);
			}

			// It's better to use resolution from this section, 'cause resolution from EXIF actually also comes from it.
			if (newJpegPage.DIB.ImageResolution.XNumerator == 0 && newJpegPage.DIB.ImageResolution.YNumerator == 0 && newJpegPage.DIB.ImageResolution.Units == (ImGearResolutionUnits)0 && JpegHeader.JFIF != null)
			{
				// Maps JFIF units to toolkit units: JFIF 1 becomes unit 2, JFIF 2 becomes unit 3,
				// and anything else, including 0 (aspect ratio only), becomes 0.
				ImGearResolutionUnits units = JpegHeader.JFIF.Units == 1 ? (ImGearResolutionUnits)2 : JpegHeader.JFIF.Units == 2 ? (ImGearResolutionUnits)3 : (ImGearResolutionUnits)0;

				// A zero density in either direction leaves the resolution empty instead of
				// storing a half-set value.
				if (JpegHeader.JFIF.XDensity > 0 && JpegHeader.JFIF.YDensity > 0)
				{
					newJpegPage.DIB.ImageResolution = new ImGearResolution(JpegHeader.JFIF.XDensity, 1, JpegHeader.JFIF.YDensity, 1, units);
				}
				else
				{
					newJpegPage.DIB.ImageResolution = new ImGearResolution(0, 1, 0, 1, (ImGearResolutionUnits)0);
				}
			}

			// optional ICC profile reading
			byte[] icc = this.ReadIccProfile(formatHeader.Metadata);
			// A profile that fails to parse only raises a warning, so the page still loads without
			// a colour profile.
			if (icc != null)
			{
				try
				{
					newJpegPage.ColorProfile = new ImGearColorProfile(icc);
				}
				catch (Exception ex)
				{
					ImGearWarning.Warning((ImGearErrorCodes)36, ex.Message);
				}
			}
			return newJpegPage;
		}

		private int TakeNextTreeIndex(ref ICCTag[] tags)
		{
			// Returns the tree index of the first tag not yet taken and marks it taken by setting
			// TreeIndex to -1. Once every tag is taken it returns -1. num starts at int.MaxValue,
			// so the first unused tag always passes the comparison and the loop stops there.
			int idx = -1;
			int num = int.MaxValue;
			for (int i = 0; i < tags.Length; i++)
			{
				if (tags[i].TreeIndex > -1)
					if (num >= tags[i].ChunkNumber)
					{
						num = tags[i].ChunkNumber;
						idx = tags[i].TreeIndex;
						tags[i].TreeIndex = -1;
						break;
					}
			}
			return idx;
		}

		// returns true if data is broken, otherwise false
		private bool IsIccDataBroken(ImGearMetadataTree meta, int[] idxs)
		{
			// Only the first 20 bytes of each chunk are compared.
			int n = 20;
			bool result = false;
			// With zero or one chunk this always reports the data as not broken.
			if (idxs.Length > 1)
			{

				ImGearMetadataNode child;
				ImGearMetadataLeaf leaf;
				child = meta.Children[idxs[0]];
				leaf = ((ImGearMetadataTree)child).Children.LookUpLeaf(393);
				byte[] buf1 = (byte[])leaf.Data;

				child = meta.Children[idxs[1]];
				leaf = ((ImGearMetadataTree)child).Children.LookUpLeaf(393);
				byte[] buf2 = (byte[])leaf.Data;

				// The data counts as broken only when the first two chunks, in the order given by
				// idxs, begin with the same 20 bytes.
				result = true;
				for (int i = 0; i < n; i++)
				{
					if (buf1[i] != buf2[i])
					{
						result = false;
						break;
					}
				}
			}
			return result;
		}

		private byte[] ReadIccProfile(ImGearMetadataTree metadata)
		{
			byte[] result = null;
			ICCTag[] tags = null;

			// find all segments containing ICC data
			foreach (ImGearMetadataNode child in metadata.Children)
			{
				// Segments with tag 0xFFE2 (APP2) are taken as ICC chunks. Leaf 394 holds the
				// chunk's sequence number, and leaf 393 holds its payload.
				if (child is ImGearMetadataTree && child.Tag == 0xFFE2)
				{
					ImGearMetadataLeaf leaf;
					leaf = (((ImGearMetadataTree)child).Children.LookUp((ImGearJPEGTagIDs)394) as ImGearMetadataLeaf);
					// The leaf data is cast straight to byte, so a leaf 394 with any other value
					// type throws here.
					byte num = (byte)leaf.Data;
					this.AddIccTag(ref tags, num, metadata.Children.IndexOf(child));
				}
			}

			// reading ICC profile data from segments
			if (tags != null)
			{
				// Each call takes one tag, so after this loop every tag has been consumed exactly
				// once.
				int[] idx = new int[tags.Length];
				for (int i = 0; i < idx.Length; i++)
				{
					idx[i] = this.TakeNextTreeIndex(ref tags);
				}

				// check for correctness of ICC data
				if (!this.IsIccDataBroken(metadata, idx))
				{
					for (int i = 0; i < idx.Length; i++)
					{
						ImGearMetadataNode child = metadata.Children[idx[i]];
						ImGearMetadataLeaf leaf = ((ImGearMetadataTree)child).Children.LookUpLeaf(393);
						byte[] buff = (byte[])leaf.Data;
						int num = buff.Length;
						// The profile grows by one chunk at a time. Each payload is appended at
						// the end: for chunks of 100 and 50 bytes, the second copy starts at
						// offset 100 of a 150-byte buffer.
						if (result != null)
						{
							result = (byte[])ArrayResizer.Resize(result, result.Length + num);
						}
						else
						{
							result = new byte[num];
						}
						Array.Copy(buff, 0, result, result.Length - num, num);
					}
				}
				else
				{
					ImGearWarning.Warning((ImGearErrorCodes)36, "ICC profile data is broken");
				}
			}
			// Returns null when there are no APP2 segments or the chunk check fails.
			return result;
		}

		private void AddIccTag(ref ICCTag[] tags, byte num, int idx)
		{
			// ICCTag is copied by value, so fields are set on the array slots themselves.
			if (tags == null)
			{
				tags = new ICCTag[1];
				tags[0].ChunkNumber = num;
				tags[0].TreeIndex = idx;
			}
			else
			{
				// The array grows by one slot per chunk, so adding n chunks costs O(n²) copies.
				ICCTag[] tmpTags = new ICCTag[tags.Length + 1];
				for (int i = 0; i < tags.Length; i++)
				{
					tmpTags[i].TreeIndex = tags[i].TreeIndex;
					tmpTags[i].ChunkNumber = tags[i].ChunkNumber;
				}
				tags = (ICCTag[])tmpTags.Clone();
				tags[tags.Length - 1].ChunkNumber = num;
				tags[tags.Length - 1].TreeIndex = idx;
			}
		}

		// Summary:
		//     Determines whether a stream represent JPEG.
		// 
		// Parameters:
		//   Stream:
		//     Source stream.
		public override bool CanBeDetected(EndianStream stream)
		{
			// A JPEG stream starts with the SOI marker 0xFFD8. The bytes are read big-endian,
			// after the byte order is set on the next line.
			if (!stream.CheckLength(2))
				return false;

			stream.ByteOrder = (IGByteOrder)1;
			ushort tmpShort = (ushort)stream.ReadInt16();

			if (tmpShort == 0xFFD8)
				return true;
			else
				return false;
		}

		// Summary:
		//     Decodes the header of the JPEG image.
		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, FormatOptions frmtOptions)
		{
			JpegFormat2.JpegHeaderData result = new JpegFormat2.JpegHeaderData();
			result.Read(stream, (JpegFormat2.JpegOptions)frmtOptions);
			return result;
		}

		/// <summary>
		/// Reads the header using default options instead of options supplied by the caller.
		/// </summary>
		public FormatInfoBase DecodeHeaderFromStream(EndianStream stream, int pageNum)
		{
			JpegHeaderData jpegFormatHeader = new JpegHeaderData();
			FormatOptions options = new JpegOptions();
			jpegFormatHeader.Read(stream, (JpegOptions)options);
			return jpegFormatHeader;
		}

		// Summary:
		//     Defines Page Count Of JPEG File.
		// 
		// Returns:
		//     Page Count Of JPEG File, always 1.
		public override int GetPageCount(EndianStream Stream, FormatOptions FrmtOptions)
		{
			return 1;
		}

		// Summary:
		//     Writes an JPEG page.
		public override void WritePage(ImGearRasterPage Page, EndianStream Stream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			JpegFormat2.JpegOptions jpegOptions = (JpegFormat2.JpegOptions)frmtOptions;
			JpegFormat.aa PredictedOptions = new JpegFormat.aa();
			PredictedOptions.SaveQuality = jpegOptions.Quality;
			PredictedOptions.DecimationType = jpegOptions.DecimationType;
			PredictedOptions.SaveExif = jpegOptions.SaveExif;
			PredictedOptions.SaveExistingExif = jpegOptions.SaveExistingExif;
			PredictedOptions.SaveType = jpegOptions.SaveType;
			PredictedOptions.Predictor = jpegOptions.Predictor;
			PredictedOptions.Allow32bit = jpegOptions.Allow32bit;
			PredictedOptions.Allow32bitRGBA = jpegOptions.Allow32bitRGBA;
			PredictedOptions.AllowLossy12bpcSaving = jpegOptions.AllowLossy12bpcSaving;

			JpegFormat.a(Page, Stream, saveOptions, PredictedOptions);
		}

		// Summary:
		//     Reads a JPEG page, with or without its pixels.
		public override ImGearPage ReadPage(EndianStream igStream, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
		{
			ImGearRasterPage igPage;

			// Bit 2 of Options asks for pixels as well. Without it, only the header and an empty
			// page are produced, with metadata read.
			if (((int)Options & 2) != 0)
			{

				FormatInfoBase jpegFormatHeader;
				jpegFormatHeader = this.DecodeHeader(igStream, PageNum, false, FrmtOptions);
				igPage = this.CreatePage(jpegFormatHeader);  
				// The palette has to be set before AllocateImage so the buffer matches it.
				igPage.DIB.Palette = jpegFormatHeader.Palette;

				igPage.DIB.AllocateImage();
				this.DecodePixels(igPage, igStream, jpegFormatHeader);

				// Bit 1 of Options asks for metadata. It is attached after decoding because
				// DecodePixels refreshes the header's metadata.
				if (((int)Options & 1) != 0 && igPage.Metadata != null)
				{
					igPage.Metadata.Child = (ImGearMetadataNode)jpegFormatHeader.Metadata;
				}
			}
			else
			{
				FormatInfoBase jpegFormatHeader;
				jpegFormatHeader = this.DecodeHeader(igStream, PageNum, true, FrmtOptions);
				igPage = this.CreatePage(jpegFormatHeader);   
			}

			return igPage;
		}

		// Summary:
		//     Decodes image data and writes it into the specified page.
		// 
		// Parameters:
		//   page:
		//     The page where the image data will be written.
		// 
		//   stream:
		//     The stream containing the image to be loaded.
		// 
		//   UniHdr:
		//     The JPEG header.
		public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase UniHdr)
		{
			JpegFormat2.JpegHeaderData JPEGFormatHeader = (JpegFormat2.JpegHeaderData)UniHdr;
			ArrayDIB igImage = (ArrayDIB)page.DIB;
			// The header read left the stream past the markers, so decoding restarts from the
			// offset where the header began.
			stream.Seek(JPEGFormatHeader.StartOffset, IGSeekOrigin.BEGIN);
			JpegFormat.b(igImage, stream, JPEGFormatHeader.JPEGHeader);
			JPEGFormatHeader.Metadata = JPEGFormatHeader.JPEGHeader.Metadata;
		}
		#endregion // Abstract Members Overrides

		#region Format-specific Methods
		// Summary:
		//     Reads the header of the thumbnail stored in the EXIF or JFIF data.
		public override BasicFormatInfo DecodeThumbnailHeader(EndianStream stream, int pageNum, bool readMetaData, FormatOptions frmtOptions)
		{
			BasicFormatInfo fmtInfo = null;
			JpegFormat2.JpegHeaderData jpegFormatHeader = new JpegHeaderData();
			jpegFormatHeader.Read(stream, (JpegFormat2.JpegOptions)frmtOptions);

			if (jpegFormatHeader.JPEGHeader == null)
				ImGearException.ThrowError((ImGearErrorCodes)35);

			JpegFormat.y JpegHeader = jpegFormatHeader.JPEGHeader;

			// EXIF thumbnails take priority. JFIF is tried only when EXIF has none.
			if (JpegHeader.EXIF != null)
			{
				if (JpegHeader.EXIF.ExifData == null)
					ImGearException.ThrowError((ImGearErrorCodes)35);
				fmtInfo = JpegHeader.EXIF.ExifData.ReadThumbnailSource(stream);

				if (fmtInfo != null)
					return fmtInfo;
			}

			// Returns null when no thumbnail is present, for example when the JFIF thumbnail
			// height is 0.
			if (JpegHeader.JFIF != null)
			{
				if (JpegHeader.JFIF.ThumbnailHeight == 0 || JpegHeader.JFIF.ThumbnailHeight == 0)
					return null;

				JpegFormat.JfifThumbnailFormat.ThumbnailDecoder FIFThumbnailHeader = new JpegFormat.JfifThumbnailFormat.ThumbnailDecoder();
				new JpegFormat.aa();
				FIFThumbnailHeader.JPEGHeader = JpegHeader;

				return FIFThumbnailHeader;
			}
			return null;
		}

		// Summary:
		//     Creates the page for the thumbnail.
		//     This page will contain no data. It is only an empty container, based on
		//     the thumbnail header.
		// 
		// Parameters:
		//   UniHdr:
		//     The thumbnail header returned by DecodeThumbnailHeader.
		public override ImGearRasterPage CreateThumbnailPage(BasicFormatInfo UniHdr)
		{
			if (UniHdr is ExifMetadataHandler.ThumbnailDecoder)
				return ExifMetadataHandler.CreateThumbnail((ExifMetadataHandler.ThumbnailDecoder)UniHdr);

			if (UniHdr is JpegFormat.JfifThumbnailFormat.ThumbnailDecoder)
			{
				return JpegFormat.JfifThumbnailFormat.CreateThumbnailPage((JpegFormat.JfifThumbnailFormat.ThumbnailDecoder)UniHdr);
			}
			return null;
		}

		// Summary:
		//     Reads the thumbnail pixels and copies them into the specified page.
		// 
		// Parameters:
		//   page:
		//     The page where the image data will be written.
		// 
		//   stream:
		//     The stream containing the image to be loaded.
		// 
		//   UniHdr:
		//     The thumbnail header returned by DecodeThumbnailHeader.
		public override void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream, BasicFormatInfo UniHdr)
		{
			if (UniHdr is ExifMetadataHandler.ThumbnailDecoder)
			{
				ExifMetadataHandler.ThumbnailDecoder pEG_ThumbNailCommonHeader = (ExifMetadataHandler.ThumbnailDecoder)UniHdr;
				ExifMetadataHandler.DecodeThumbnail(page, stream, pEG_ThumbNailCommonHeader);
			}
			else if (UniHdr is JpegFormat.JfifThumbnailFormat.ThumbnailDecoder)
			{
				JpegFormat.JfifThumbnailFormat.DecodeThumbnailPixels(page, stream, (JpegFormat.JfifThumbnailFormat.ThumbnailDecoder)UniHdr);
			}
		}
		#endregion // Format-specific Methods

		#region Nested Types
		// Summary:
		//     Represents common JPEG header.
		public partial class JpegHeaderData : FormatInfoBase
		{
			// Summary:
			//     Reads the JPEG header from the stream.
			// 
			// Parameters:
			//   stream:
			//     The stream to read the JPEG header from.
			//   options:
			//     The JPEG options.
			public void Read(EndianStream stream, JpegFormat2.JpegOptions options)
			{
				// The start offset is recorded so that DecodePixels can seek back here later.
				this.StartOffset = stream.Position;
				JpegFormat jpeg = new JpegFormat();
				JpegFormat.aa jpegLoadSettings = new JpegFormat.aa();

				this.JPEGHeader = jpeg.a(stream, jpegLoadSettings);
				base.Metadata = this.JPEGHeader.Metadata;
			}
			
			/// <summary>
			/// Always reports compression 7.
			/// </summary>
			public override ImGearCompressions CommonCompression
			{
				get { return (ImGearCompressions)7; }
			}
		}
		#endregion // Nested Types
		
		#region Nested Types
		// Summary:
		//     Options for reading and writing JPEG images.
		public partial class JpegOptions : FormatOptions
		{
		}
		#endregion // Nested Types
	}
} // Namespace

namespace App.Core
{
	// Summary:
	//     Provides access to common methods for the clipboard container format.
	internal partial class ContainerFormat : RasterFormatBase
	{
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
		{
			BmpFormat B = new BmpFormat();
			BmpFormat.BmpFormatOptions NewOptions = new BmpFormat.BmpFormatOptions();
			NewOptions.UpsideDown = false;
			NewOptions.Type = 1;
			// Compression 0 is replaced by 1 before the BMP handler prepares the save. The bitmap
			// is saved as type 1 and not upside down.
			if (compression == (ImGearCompressions)0)
			{
				compression = (ImGearCompressions)1;
			}
			ConversionResult FullParams = B.PrepareSavingParams(page, NewOptions, compression, saveOptions, allocateBuffers);
			return FullParams;
		}

		public ContainerFormat()
		{
			this.p();
		}

		public override FormatOptions GetOptions()
		{
			return null;
		}

		// Summary:
		//     Defines Page Count Of the container file.
		// 
		// Returns:
		//     Page Count Of the container file, always 1.
		public override int GetPageCount(EndianStream Stream, FormatOptions FrmtOptions)
		{
			return 1;
		}

		private bool IsBitFields32(ImGearMetadataNode k)
		{
			int ColorType = 0;
			int BitCount = 0;
			ContainerFormat.PixelFormatInfo BITMAPINFOHEADER = new ContainerFormat.PixelFormatInfo();
			if (k != null && k is ImGearMetadataTree)
			{
				ImGearMetadataTree ImageInformationHeaderTree = (ImGearMetadataTree)k;
				if (ImageInformationHeaderTree.Format == (ImGearMetadataFormats)1 && ImageInformationHeaderTree.Tag == 1)
				{
					foreach (ImGearMetadataNode child in ImageInformationHeaderTree.Children)
					{
						if (child is ImGearMetadataLeaf)
						{
							ImGearMetadataLeaf Leaf = (ImGearMetadataLeaf)child;
							switch (Leaf.Tag)
							{
								case 104:
									BITMAPINFOHEADER.a = Leaf.Data;
									break;
								case 105:
									BITMAPINFOHEADER.kj = Leaf.Data;
									break;
							}
						}
					}
				}
			}
			// A missing leaf counts as 0. Leaf 105 is the colour type and leaf 104 is the bit
			// count; colour type 3 with 32 bits means a bitfields bitmap.
			ColorType = BITMAPINFOHEADER.kj == null ? 0 : (int)BITMAPINFOHEADER.kj;
			BitCount = BITMAPINFOHEADER.a == null ? 0 : (int)(short)BITMAPINFOHEADER.a;
			if (ColorType == 3 && BitCount == 32)
				return true;
			return false;
		}

		// Summary:
		//     Reads the container header and the header of the bitmap stored in it.
		public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, FormatOptions frmtOptions)
		{
			// The container header is always read from the start of the stream, whatever the
			// current position.
			igStream.Seek(0, IGSeekOrigin.BEGIN);

			ContainerFormat.ContainerHeader result = new ContainerFormat.ContainerHeader();
			result.a.file_id = (ushort)igStream.ReadInt16();
			result.a.format_count = igStream.ReadInt16();
			CLPRECORD head = default(CLPRECORD);
			head.format_id = 0;
			head.offset = 0;
			head.name = new byte[79];
			// Directory records are scanned in order until format id 8 is found. If it never
			// appears, no bitmap header is read and the result has no inner handler.
			for (int i = 0; i < result.a.format_count; i++)
			{
				head.format_id = (ushort)igStream.ReadInt16();
				head.data_size = igStream.ReadInt32();
				head.offset = igStream.ReadInt32();
				head.name = igStream.ReadBytes(79);
				if (head.format_id == 8)
					break;
			}
			if (head.format_id == 8)
			{
				BmpFormat p = new BmpFormat();
				igStream.Seek(head.offset, IGSeekOrigin.BEGIN);
				BmpFormat.BmpFormatOptions options = (BmpFormat.BmpFormatOptions)frmtOptions;
				result.kh = p;
				result.ki = (BmpFormat.BmpPageHeader)p.DecodeHeader(igStream, PageNum, true, options);
				ImGearMetadataNode data = result.ki.Metadata;
				// For 32-bit bitfields the stream is moved back 12 bytes, three ints, so that the
				// pixel data starts at the colour masks.
				if (this.IsBitFields32(data))
				{
					igStream.Seek(-sizeof(int) * 3, IGSeekOrigin.CURRENT);
				}
				data = null;
				if (ReadMetaData)
				{
					ImGearMetadataTree newMD = new ImGearMetadataTree((ImGearMetadataFormats)3, 3);
					newMD.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)3, 1701, result.a.file_id, (ImGearNativeDataTypes)4, true));
					newMD.Children.Add(new ImGearMetadataLeaf((ImGearMetadataFormats)3, 1702, result.a.format_count, (ImGearNativeDataTypes)4, true));
					data = result.ki.Metadata;
					ImGearMetadataTree mt = (ImGearMetadataTree)data;
					// Starts at index 1 and skips leaf tags 1 and 117 when copying the bitmap
					// metadata under the container tree.
					for (int i = 1; i < mt.Children.Count; i++)
					{
						if (mt.Children[i] is ImGearMetadataLeaf)
						{
							ImGearMetadataLeaf tempLeaf = (ImGearMetadataLeaf)mt.Children[i];
							if (tempLeaf.Tag != 1 && tempLeaf.Tag != 117)
							{
								newMD.Children.Add(tempLeaf.Clone());
							}
						}
					}
					result.ki.Metadata = newMD;
				}
			}
			return result;
		}

		// Summary:
		//     Determines whether a stream represents a clipboard container.
		// 
		// Parameters:
		//   igStream:
		//     Source stream.
		public override bool CanBeDetected(EndianStream igStream)
		{
			// The signature 0xC350 is read little-endian, which is why the byte order is set
			// before reading.
			igStream.ByteOrder = (IGByteOrder)0;
			igStream.Seek(0, IGSeekOrigin.BEGIN);
			if (!igStream.CheckLength(2))
				return false;

			if (0xC350 == (ushort)igStream.ReadInt16())
			{
				return true;
			}
			else
			{
				return false;
			}
		}

		// Summary:
		//     Decodes the bitmap pixels into the specified page.
		public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
		{
			ContainerFormat.ContainerHeader formatHeader = (ContainerFormat.ContainerHeader)UniHdr;
			formatHeader.kh.DecodePixels(igPage, igStream, formatHeader.ki);
		}

		// Summary:
		//     The function CreatePage defines the new page.
		public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			ContainerFormat.ContainerHeader header = (ContainerFormat.ContainerHeader)formatHeader;

			ImGearRasterPage returnValue = header.kh.CreatePage(header.ki);

			// Takes the bitmap header's metadata for the container header once the page has been
			// created.
			header.Metadata = header.ki.Metadata;

			return returnValue;
		}

		#region Nested Types
		// Summary:
		//     Class representing the format header for the clipboard container.
		private partial class ContainerHeader : FormatInfoBase
		{
			// Summary:
			//     Gets the compression of the stored bitmap.
			public override ImGearCompressions CommonCompression
			{
				get { return ki.CommonCompression; }
			}
		}
		private partial class PixelFormatInfo
		{
		}
		#endregion // Nested Types
	}
} // Namespace

namespace App.Core
{
	// Summary:
	//     Handles EXIF metadata and its thumbnail.
	internal partial class ExifMetadataHandler
	{
		// Summary:
		//     Represents the common thumbnail header.
		public partial class ThumbnailDecoder : BasicFormatInfo
		{
			// Summary:
			//     Reads the thumbnail header stored as TIFF data in the metadata.
			public void Read(EndianStream stream, ImGearMetadataTree metadata, int ExifDataOffset)
			{
				new IGDetectData();
				// Thumbnails stored in EXIF are TIFF data, so the TIFF filter (format 20) does the
				// reading.
				TiffCodec tiffFilter = (TiffCodec)ImGearFileFormats.Filters.Get((ImGearFormats)20);
				this.a = tiffFilter.ReadHeaderFromMetadata(stream, metadata, ExifDataOffset);
			}

			public void Read(EndianStream stream)
			{
				TiffCodec tiffFilter = (TiffCodec)ImGearFileFormats.Filters.Get((ImGearFormats)20);
				this.a = tiffFilter.ReadPageHeader(stream, ((ImageFormatBase)tiffFilter).GetOptions(), new ImGearLoadOptions());
			}

			// Summary:
			//     Creates the page for the thumbnail.
			public ImGearRasterPage CreateThumbnailPage()
			{
				TiffCodec tiffFilter = (TiffCodec)ImGearFileFormats.Filters.Get((ImGearFormats)20);
				return tiffFilter.CreatePage(this.a);
			}

			// Summary:
			//     Decodes the thumbnail pixels into the specified page.
			public void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream)
			{
				TiffCodec tiffFilter = (TiffCodec)ImGearFileFormats.Filters.Get((ImGearFormats)20);
				tiffFilter.DecodePixels(page, stream, this.a);
			}
			
			public override ImGearCompressions CommonCompression
			{
				get { return this.a.CommonCompression; }
			}
		}
	}
} // Namespace
