/*
 * Builds strip readers and a strip writer for JPEG-compressed TIFF images. The read factory sets
 * the stream to little-endian and picks a decoder from the header's Compression value: JPEG goes
 * through JpegStripDecoder.SelectDecoder, which chooses one of three decoders, and JPEG_2 goes
 * straight to the single-strip one. Each decoder gathers its JPEG header state once, in its
 * constructor. LoadStrip is then called with a rising startRow and returns the next start row.
 * When there are several strips, each strip is decoded into a scratch image b that holds one
 * strip, and its rows are copied into the destination at startRow.
 */
using System;

using App.Core;
using Codecs;
using App.Metadata;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace TiffCodecs
{
	internal class JpegReadCodecFactory : TiffCodec.StripCodecFactory
	{
		public override TiffCodec.StripCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, Codecs.RowDecoder decoder)
		{
			TiffCodec.StripCodec result = null;
			// Byte order is set before any decoder is built, because each decoder constructor
			// reads from this stream right away.
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			switch (header.Compression)
			{
			case ImGearTIFFCompression.JPEG:
				result = JpegStripDecoder.SelectDecoder(dib, header, stream);
				break;
			// JPEG_2 skips selection and always uses one embedded stream, found at
			// JPEGInterchangeFormat if that is nonzero, or else at the first strip offset.
			case ImGearTIFFCompression.JPEG_2:
				result = new SingleStripJpegDecoder(dib, header, stream);
				break;
			default:
				ImGearException.ThrowError(ImGearErrorCodes.CANT_DETECT_FORMAT);
				break;
			}
			return result;
		}

		public override TiffCodec.StripCodecType Type
		{
			get
			{
				return TiffCodec.StripCodecType.JPEG;
			}
		}
	}
	internal class JpegWriteCodecFactory : TiffCodec.TileCodecFactory
	{
		public override TiffCodec.TileCodec Create(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream, Codecs.ConversionResult convInfo, Codecs.RowEncoder encoder)
		{
			// The stream and row encoder are not passed on; the encoder gets only the image, the
			// header and the conversion result.
			return new JpegStripEncoder(dib, header, convInfo);
		}

		public override TiffCodec.StripCodecType Type
		{
			get
			{
				return TiffCodec.StripCodecType.JPEG;
			}
		}
	}
	internal abstract class JpegStripDecoder : TiffCodec.StripCodec
	{
		/// <summary>
		/// The order of the checks matters. With exactly one strip, an interchange tag or a marker
		/// at the first strip offset selects the single-strip decoder. Otherwise a nonzero
		/// interchange offset that starts with SOI selects the interchange decoder, and anything
		/// else falls back to headers built from TIFF tags. For example, a two-strip file whose
		/// interchange tag points at SOI fails the first branch and gets InterchangeJpegDecoder.
		/// </summary>
		public static JpegStripDecoder SelectDecoder(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream)
		{
			if (header.LookUpTag(ImGearTIFTagIDs.JPEG_INTERCHANGE) != null || TiffCodec.IsJpegMarkerAt(stream, header.StripOffsets[0]))
			{
				if (header.StripOffsets.Length == 1)
				{
					return new SingleStripJpegDecoder(dib, header, stream);
				}
			}
			if (header.JPEGInterchangeFormat > 0 && JpegStripDecoder.IsSoiAt(stream, header.JPEGInterchangeFormat))
			{
				return new InterchangeJpegDecoder(dib, header, stream);
			}
			return new SynthesizedJpegDecoder(dib, header, stream);
		}

		/// <summary>
		/// Reads two bytes at offset and compares them with SOI. On a match it steps back so the
		/// stream sits at the marker; on no match the stream is left two bytes past offset.
		/// </summary>
		private static bool IsSoiAt(EndianStream stream, int offset)
		{
			stream.Seek((long)offset, IGSeekOrigin.BEGIN);
			JPEGMarker jPEGMarker = (JPEGMarker)stream.ReadInt16();
			if (jPEGMarker == JPEGMarker.SOI)
			{
				stream.Seek(-2L, IGSeekOrigin.CURRENT);
				return true;
			}
			return false;
		}
	}
	internal partial class SingleStripJpegDecoder : JpegStripDecoder
	{
		/// <summary>
		/// Headers are parsed from the start of the embedded stream, preferring
		/// JPEGInterchangeFormat over the first strip offset. The scratch image b exists only when
		/// there are several strips, and LoadStrip checks b to choose its path.
		/// </summary>
		public SingleStripJpegDecoder(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream)
		{
			this.ui = (ArrayDIB)dib;
			this.uj = header;
			int num;
			if (header.JPEGInterchangeFormat != 0)
			{
				num = header.JPEGInterchangeFormat;
			}
			else
			{
				num = header.StripOffsets[0];
			}
			stream.Seek((long)num, IGSeekOrigin.BEGIN);
			this.uk = this.ParseHeaders(stream, header);
			// If a JFIF segment is present, any color space other than gray or Adobe CMYK is
			// forced to YCbCr, overriding what ParseHeaders derived from PhotoInterp. Lossless
			// files keep their color space.
			if (this.uk.JFIF != null && this.uk.SOF.nativeColorSpace != JpegFormat.JPEGNativeColorSpaces.Gray && this.uk.SOF.nativeColorSpace != JpegFormat.JPEGNativeColorSpaces.AdobeCMYK && this.uk.JpegType != JpegFormat.JPEGType.LOSSLESS)
			{
				this.uk.SOF.nativeColorSpace = JpegFormat.JPEGNativeColorSpaces.YCbCr;
			}
			if (this.uj.StripOffsets.Length > 1)
			{
				// RowsPerStrip is refreshed from the ROWS_PER_STRIP tag before b is sized, so b
				// holds one strip capped at the image height: 16 rows per strip on a 10-row image
				// gives a 10-row buffer.
				ImGearMetadataLeaf imGearMetadataLeaf = this.uj.LookUpTag(ImGearTIFTagIDs.ROWS_PER_STRIP);
				if (imGearMetadataLeaf != null)
				{
					this.uj.RowsPerStrip = TiffCodec.ToInt(imGearMetadataLeaf.Data);
				}
				this.b = new ArrayDIB(header.Width, Math.Min(header.RowsPerStrip, header.Height), dib.ColorSpace, dib.ChannelDepths, true);
			}
		}

		/// <summary>
		/// Reads one segment at a time and stops at the first SOS or EOI segment; each segment's
		/// contents are kept by the reader itself.
		/// </summary>
		private void ReadSegments(EndianStream stream, JpegFormat.y reader)
		{
			JpegFormat.FormatBase item;
			do
			{
				item = reader.ReadSegment(stream);
			}
			while (item.Marker != JPEGMarker.EOI && item.Marker != JPEGMarker.SOS);
		}

		/// <summary>
		/// When the JPEG_TABLES tag holds an array, those bytes are read through their own buffer
		/// into the same reader. This happens before the strip's own segments are read from the
		/// main stream.
		/// </summary>
		private void ReadTables(EndianStream stream, TiffCodec.TiffHeader header, JpegFormat.y reader)
		{
			ImGearMetadataLeaf leaf = TiffCodec.LookUpTagLeaf(((Codecs.FormatInfoBase)this.uj).Metadata, ImGearTIFTagIDs.JPEG_TABLES);
			if (leaf != null && leaf.Data is Array)
			{
				byte[] array = leaf.Data as byte[];
				EndianStream tableStream = EndianStream.OpenBuffer(array, 0, array.Length, IGStreamAccess.READ);
				tableStream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
				this.ReadSegments(tableStream, reader);
			}
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			this.ReadSegments(stream, reader);
		}

		/// <summary>
		/// Builds a fresh reader, fills it from the tables and the strip, then rejects a missing
		/// SOF, the progressive SOF2 marker or a missing SOS. The native color space comes from the
		/// ReadJPEGasYCBCR option if it is set, otherwise from PhotoInterp for RGB, YCbCr and CMYK.
		/// Any other interpretation keeps whatever the reader set.
		/// </summary>
		public JpegFormat.y ParseHeaders(EndianStream stream, TiffCodec.TiffHeader header)
		{
			JpegFormat.y reader = new JpegFormat.y();
			reader.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.JPG, 46);
			this.ReadTables(stream, header, reader);
			if (reader.SOF == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "SOF segment is not present");
			}
			if (reader.SOF.Marker == JPEGMarker.SOF2)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Progressive TIFF-JPEG reading is not implemented yet.");
			}
			if (reader.SOS == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "SOS segment is not present");
			}
			if (header.options.ReadJPEGasYCBCR)
			{
				reader.SOF.nativeColorSpace = JpegFormat.JPEGNativeColorSpaces.YCbCr;
			}
			else
			{
				switch (header.PhotoInterp)
				{
				case ImGearPhotoInterpretations.RGB:
					reader.SOF.nativeColorSpace = JpegFormat.JPEGNativeColorSpaces.RGB;
					break;
				case ImGearPhotoInterpretations.YCBCR:
					reader.SOF.nativeColorSpace = JpegFormat.JPEGNativeColorSpaces.YCbCr;
					break;
				case ImGearPhotoInterpretations.CMYK:
					reader.SOF.nativeColorSpace = JpegFormat.JPEGNativeColorSpaces.AdobeCMYK;
					break;
				}
			}
			return reader;
		}

		/// <summary>
		/// Called before every strip on the multi-strip path. If the strip starts with 0xFF 0xD8
		/// (SOI), the headers are parsed again and the stream is moved to the scan data. Otherwise
		/// the two bytes are un-read, so the strip is read with the headers already held in uk.
		/// </summary>
		private void ReparseStripHeader(EndianStream stream)
		{
			long position = stream.Position;
			byte b = stream.ReadByte();
			byte b2 = stream.ReadByte();
			if (b == 255 && b2 == 216)
			{
				this.uk = this.ParseHeaders(stream, this.uj);
				stream.Seek((long)this.uk.SOS.OffsetAfterHeader, IGSeekOrigin.BEGIN);
				if (this.uk.JFIF != null && this.uk.SOF.nativeColorSpace != JpegFormat.JPEGNativeColorSpaces.Gray && this.uk.SOF.nativeColorSpace != JpegFormat.JPEGNativeColorSpaces.AdobeCMYK)
				{
					this.uk.SOF.nativeColorSpace = JpegFormat.JPEGNativeColorSpaces.YCbCr;
					return;
				}
			}
			else
			{
				stream.Seek(position, IGSeekOrigin.BEGIN);
			}
		}

		public override int LoadStrip(EndianStream stream, int startRow, int plane)
		{
			// Rows for this strip are RowsPerStrip capped by the rows left: 16 per strip, height
			// 40 and startRow 32 give 8. Zero rows returns startRow unchanged.
			int num = Math.Min(this.uj.RowsPerStrip, this.ui.Height - startRow);
			if (num == 0)
			{
				return startRow;
			}
			// Multi-strip: the strip is decoded into b, then rowStride × rows bytes are copied
			// from b's first row to the destination at startRow. A short final strip therefore
			// copies only its valid rows.
			if (this.b != null)
			{
				this.ReparseStripHeader(stream);
				JpegFormat.c(this.b, stream, this.uk);
				ImGearArrayRef raster = this.b.GetRaster(0);
				byte[] array = (byte[])raster.Content;
				ImGearArrayRef raster2 = this.ui.GetRaster(startRow);
				byte[] array2 = (byte[])raster2.Content;
				int num2 = this.ui.GetRowStride() * num;
				System.Array.Copy(array, 0, array2, raster2.Offset, num2);
			}
			else
			{
				// Single strip: the destination image itself is handed to JpegFormat.c, starting
				// from the scan position recorded at parse time.
				stream.Seek((long)this.uk.SOS.OffsetAfterHeader, IGSeekOrigin.BEGIN);
				JpegFormat.c(this.ui, stream, this.uk);
			}
			return startRow + num;
		}
	}
	internal partial class InterchangeJpegDecoder : JpegStripDecoder
	{
		/// <summary>
		/// Headers come from the interchange offset, with the first strip offset used as a fallback
		/// source for SOS. b is always created here, so every strip passes through it.
		/// </summary>
		public InterchangeJpegDecoder(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream)
		{
			this.ul = (ArrayDIB)dib;
			this.um = header;
			this.un = this.SeekAndParseHeaders(stream, header);
			if (this.un.SOF == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "SOF segment is not present");
			}
			if (this.un.SOF.Marker == JPEGMarker.SOF2)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Progressive TIFF-JPEG reading is not implemented yet.");
			}
			if (this.un.SOS == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "SOS segment is not present");
			}
			ImGearMetadataLeaf imGearMetadataLeaf = this.um.LookUpTag(ImGearTIFTagIDs.ROWS_PER_STRIP);
			if (imGearMetadataLeaf != null)
			{
				this.um.RowsPerStrip = TiffCodec.ToInt(imGearMetadataLeaf.Data);
			}
			this.b = new ArrayDIB(header.Width, Math.Min(header.RowsPerStrip, header.Height), dib.ColorSpace, dib.ChannelDepths, true);
		}

		public override int LoadStrip(EndianStream stream, int startRow, int plane)
		{
			int num = Math.Min(this.um.RowsPerStrip, this.ul.Height - startRow);
			if (num == 0)
			{
				return startRow;
			}
			// Only the first strip checks for the fixed eight-byte pattern and rewinds if it is
			// absent; either way it then jumps to the scan data after the parsed headers. Later
			// strips are read from the stream position as given.
			if (startRow == 0)
			{
				byte[] array = new byte[]
				{
					228,
					157,
					7,
					0,
					228,
					157,
					7,
					0
				};
				byte[] array2 = stream.ReadBytes(array.Length);
				bool flag = true;
				for (int i = 0; i < array.Length; i++)
				{
					// Every byte must match: flag turns false at the first difference and stays
					// false.
					flag &= (array[i] == array2[i]);
				}
				if (!flag)
				{
					stream.Seek((long)(-(long)array.Length), IGSeekOrigin.CURRENT);
				}
				stream.Seek((long)this.un.SOS.OffsetAfterHeader, IGSeekOrigin.BEGIN);
			}
			JpegFormat.c(this.b, stream, this.un);
			ImGearArrayRef raster = this.b.GetRaster(0);
			byte[] array3 = (byte[])raster.Content;
			ImGearArrayRef raster2 = this.ul.GetRaster(startRow);
			byte[] array4 = (byte[])raster2.Content;
			// Copying rowStride × rows bytes keeps a short final strip from copying rows past the
			// image height.
			int num2 = this.ul.GetRowStride() * num;
			System.Array.Copy(array3, 0, array4, raster2.Offset, num2);
			return startRow + num;
		}

		/// <summary>
		/// Reads SOI, then segments up to SOS or EOI. If no SOS was found, one more segment is read
		/// from the first strip offset, so the scan header may be taken from the strip data
		/// instead.
		/// </summary>
		private JpegFormat.y ReadHeaders(EndianStream stream, int stripOffset)
		{
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			JpegFormat.y reader = new JpegFormat.y();
			reader.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.JPG, 46);
			reader.ReadSOI(stream);
			JpegFormat.FormatBase item;
			do
			{
				item = reader.ReadSegment(stream);
			}
			while (item.Marker != JPEGMarker.EOI && item.Marker != JPEGMarker.SOS);
			if (reader.SOS == null)
			{
				stream.Seek((long)stripOffset, IGSeekOrigin.BEGIN);
				item = reader.ReadSegment(stream);
			}
			return reader;
		}

		public JpegFormat.y SeekAndParseHeaders(EndianStream stream, TiffCodec.TiffHeader header)
		{
			// The stream is placed at the interchange offset because ReadHeaders starts by reading
			// SOI at the current position.
			stream.Seek((long)header.JPEGInterchangeFormat, IGSeekOrigin.BEGIN);
			new JpegFormat();
			return this.ReadHeaders(stream, header.StripOffsets[0]);
		}
	}
	internal partial class SynthesizedJpegDecoder : JpegStripDecoder
	{
		/// <summary>
		/// Builds all header state from TIFF tags, without reading any SOI. b exists only when
		/// there are several strips, which matches LoadStrip using b only when startRow is above
		/// zero.
		/// </summary>
		public SynthesizedJpegDecoder(ImGearDIB dib, TiffCodec.TiffHeader header, EndianStream stream)
		{
			this.uo = (ArrayDIB)dib;
			this.up = header;
			this.uq = this.SynthesizeHeaders(stream, header);
			if (this.up.StripOffsets.Length > 1)
			{
				this.b = new ArrayDIB(header.Width, Math.Min(header.RowsPerStrip, header.Height), dib.ColorSpace, dib.ChannelDepths, true);
			}
		}

		public override int LoadStrip(EndianStream stream, int startRow, int plane)
		{
			int num = Math.Min(this.up.RowsPerStrip, this.uo.Height - startRow);
			if (num == 0)
			{
				return startRow;
			}
			// Strips after the first are decoded into b and copied into place. The first strip
			// skips the fixed eight-byte pattern if it is present, then hands the destination
			// image itself to JpegFormat.c.
			if (startRow > 0)
			{
				JpegFormat.c(this.b, stream, this.uq);
				ImGearArrayRef raster = this.b.GetRaster(0);
				byte[] array = (byte[])raster.Content;
				ImGearArrayRef raster2 = this.uo.GetRaster(startRow);
				byte[] array2 = (byte[])raster2.Content;
				int num2 = this.uo.GetRowStride() * num;
				System.Array.Copy(array, 0, array2, raster2.Offset, num2);
			}
			else
			{
				byte[] array3 = new byte[]
				{
					228,
					157,
					7,
					0,
					228,
					157,
					7,
					0
				};
				byte[] array4 = stream.ReadBytes(array3.Length);
				bool flag = true;
				for (int i = 0; i < array3.Length; i++)
				{
					flag &= (array3[i] == array4[i]);
				}
				if (!flag)
				{
					stream.Seek((long)(-(long)array3.Length), IGSeekOrigin.CURRENT);
				}
				JpegFormat.c(this.uo, stream, this.uq);
			}
			return startRow + num;
		}

		/// <summary>
		/// Builds one frame component per sample. IDs start at 1, the first component takes the
		/// YCBCR_SUBSAMPLING factors (1×1 when the tag is missing or short), the others take 1×1,
		/// and component i uses quantization table i. For example, three samples with subsampling
		/// [2,2] give IDs 1, 2, 3, factors 2×2, 1×1, 1×1 and tables 0, 1, 2.
		/// </summary>
		public JpegFormat.y SynthesizeHeaders(EndianStream stream, TiffCodec.TiffHeader header)
		{
			JpegFormat.y reader = new JpegFormat.y();
			JpegFormat.ad.FrameComponent[] array = new JpegFormat.ad.FrameComponent[this.up.SamplesPerPixel];
			int num = 1;
			int num2 = 1;
			ImGearMetadataLeaf imGearMetadataLeaf = this.up.LookUpTag(ImGearTIFTagIDs.YCBCR_SUBSAMPLING);
			if (imGearMetadataLeaf != null)
			{
				int[] array2 = TiffCodec.ToIntArray(imGearMetadataLeaf.Data);
				if (array2 != null && array2.Length >= 2)
				{
					num = array2[0];
					num2 = array2[1];
				}
			}
			for (int i = 0; i < this.up.SamplesPerPixel; i++)
			{
				array[i].ComponentID = (byte)(i + 1);
				if (i == 0)
				{
					array[i].HVSamplingFactors = JpegFormat.ad.FrameComponent.BuildHVSampling(num, num2);
				}
				else
				{
					array[i].HVSamplingFactors = JpegFormat.ad.FrameComponent.BuildHVSampling(1, 1);
				}
				array[i].QuantTableSelector = (byte)i;
			}
			// The SOF0 frame takes the first BitsPerSample value as its precision, with height and
			// width cast to ushort.
			reader.SOF = new JpegFormat.ad(JPEGMarker.SOF0, 0, (byte)this.up.BitsPerSample[0], (ushort)this.up.Height, (ushort)this.up.Width, array);
			// JPEG_Q_TABLES holds file offsets. At each offset 64 single bytes are read into one
			// table, and tables are numbered in tag order.
			imGearMetadataLeaf = this.up.LookUpTag(ImGearTIFTagIDs.JPEG_Q_TABLES);
			if (imGearMetadataLeaf != null)
			{
				int[] array3 = TiffCodec.ToIntArray(imGearMetadataLeaf.Data);
				if (array3 != null)
				{
					int[][] array4 = new int[array3.Length][];
					for (int j = 0; j < array3.Length; j++)
					{
						array4[j] = new int[64];
						stream.Seek((long)array3[j], IGSeekOrigin.BEGIN);
						for (int k = 0; k < 64; k++)
						{
							array4[j][k] = stream.ReadByte();
						}
					}
					reader.DQT = new JpegFormat.ag(array4);
				}
			}
			int[] array5 = null;
			int[] array6 = null;
			JpegFormat.ae.af[] array7 = null;
			JpegFormat.ae.af[] array8 = null;
			// DC and AC Huffman tables are read from their tags' offsets, with table classes 0 and
			// 1. Either array stays null if its tag is missing, and DHT is built either way.
			imGearMetadataLeaf = this.up.LookUpTag(ImGearTIFTagIDs.JPEG_DC_TABLES);
			if (imGearMetadataLeaf != null)
			{
				array5 = TiffCodec.ToIntArray(imGearMetadataLeaf.Data);
				if (array5 != null)
				{
					array7 = this.ReadHuffmanTables(stream, array5, 0);
				}
			}
			imGearMetadataLeaf = this.up.LookUpTag(ImGearTIFTagIDs.JPEG_AC_TABLES);
			if (imGearMetadataLeaf != null)
			{
				array6 = TiffCodec.ToIntArray(imGearMetadataLeaf.Data);
				if (array6 != null)
				{
					array8 = this.ReadHuffmanTables(stream, array6, 1);
				}
			}
			reader.DHT = new JpegFormat.ae(array7, array8);
			// A DRI segment is made only when the restart interval tag exists.
			imGearMetadataLeaf = this.up.LookUpTag(ImGearTIFTagIDs.JPEG_RESTART_INTERVAL);
			if (imGearMetadataLeaf != null)
			{
				int restartInterval = TiffCodec.ToInt(imGearMetadataLeaf.Data);
				reader.DRI = new JpegFormat.aj(JPEGMarker.DRI, 0, (ushort)restartInterval);
			}
			// Each scan component pairs selector l+1 with DC and AC table index l, so with three
			// samples it refers to the tables read from tag positions 0, 1 and 2. The scan takes
			// 0, 63 and 0 as its remaining values.
			int samplesPerPixel = this.up.SamplesPerPixel;
			JpegFormat.ai.a[] array9 = new JpegFormat.ai.a[samplesPerPixel];
			for (int l = 0; l < samplesPerPixel; l++)
			{
				array9[l] = new JpegFormat.ai.a();
				array9[l].Selector = (byte)(l + 1);
				array9[l].DC_AC = JpegFormat.ai.a.BuildDCAC(l, l);
			}
			reader.SOS = new JpegFormat.ai(array9, 0, 63, 0);
			return reader;
		}

		private JpegFormat.ae.af[] ReadHuffmanTables(EndianStream stream, int[] offsets, byte tableClass)
		{
			// Table i is read at offsets[i] and given index i, so the order of entries in the tag
			// sets the table numbers.
			JpegFormat.ae.af[] array = new JpegFormat.ae.af[offsets.Length];
			for (int i = 0; i < offsets.Length; i++)
			{
				stream.Seek((long)offsets[i], IGSeekOrigin.BEGIN);
				array[i] = JpegFormat.ae.ReadTable(stream, tableClass, i);
			}
			return array;
		}
	}
	internal partial class JpegStripEncoder : TiffCodec.TileCodec
	{
		/// <summary>
		/// A null conversion result is rejected first. The output is SOI, then JpegFormat.a with no
		/// metadata head, then JpegFormat.a with ut, then EOI. For JPEG (not JPEG_2) compression,
		/// the first strip offset is recorded at the position between the two calls.
		/// </summary>
		private void WriteJpegStrip(ImGearRasterPage page, EndianStream stream, ConversionResult convInfo)
		{
			if (convInfo == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.", 46, 0);
			}
			// The caller's byte order is saved so it can be restored after the little-endian
			// write.
			IGByteOrder iGColorOrder = stream.ByteOrder;
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			this.uw = new JpegFormat.y();
			this.uw.InitFieldsFromPage(page, convInfo, this.uu);
			stream.WriteUInt16((ushort)JPEGMarker.SOI);
			JpegFormat.a(this.uw, stream, (ImGearMetadataHead)null);
			if (this.us.Compression == ImGearTIFFCompression.JPEG)
			{
				this.us.StripOffsets[0] = (int)stream.Position;
			}
			JpegFormat.a(this.uw, stream, this.ut);
			stream.WriteUInt16((ushort)JPEGMarker.EOI);
			stream.ByteOrder = iGColorOrder;
		}

		private void EncodeBuffer(EndianStream stream)
		{
			// Wraps ut in a raster page. The ConversionResult from JpegFormat.a is disposed by the
			// using block once the strip is written.
			ImGearRasterPage imGearRasterPage = new ImGearRasterPage();
			((ImGearPage)imGearRasterPage).InternalDIB = this.ut;
			using (ConversionResult convInfo = JpegFormat.a(imGearRasterPage, this.uu, true, (ImGearSaveOptions)null))
			{
				this.WriteJpegStrip(imGearRasterPage, stream, convInfo);
			}
		}

		/// <summary>
		/// Nothing to clear here: WriteJpegStrip creates uw anew for every strip.
		/// </summary>
		public override void Reset()
		{
		}

		/// <summary>
		/// For each of uv rows, takes xCount pixel groups starting at column xStart of the row
		/// fetched by RowFetcher and copies them into ut. Rows past the image height are skipped
		/// but still counted. With uv 16, height 40 and startRow 32, rows 32 to 39 are copied, the
		/// last eight rows of ut keep their old contents, and 48 is returned.
		/// </summary>
		public override int SaveTile(EndianStream stream, int startRow, int xStart, int xCount, int plane)
		{
			int num = startRow;
			ImGearArrayRef raster;
			ImGearArrayRef imGearArrayRef = this.ut.GetRaster(0);
			int num2 = 0;
			IGByteOrder iGColorOrder = stream.ByteOrder;
			// The start position is kept so UpdateJPEGTags receives both the strip's offset and
			// its byte length.
			long position = stream.Position;
			for (int i = 0; i < this.uv; i++)
			{
				if (num < this.ur.Height)
				{
					imGearArrayRef = this.ut.GetRaster(i);
					raster = this.us.ConvInfo.RowFetcher(this.ur, startRow + i, this.us.ConvInfo);
					num2 = raster.Offset + xStart * this.us.SamplesPerPixel;
					System.Array.Copy(raster.Content, num2, imGearArrayRef.Content, imGearArrayRef.Offset, xCount * this.us.SamplesPerPixel);
				}
				num++;
			}
			this.EncodeBuffer(stream);
			if (this.us.Compression == ImGearTIFFCompression.JPEG)
			{
				this.us.UpdateJPEGTags(this.uw, position, stream.Position - position);
			}
			// Restores the byte order the caller had before EncodeBuffer.
			stream.ByteOrder = iGColorOrder;
			return num;
		}
	}
}
