/*
 * Reads and writes PNG images for the raster format framework, parsing a stream chunk by chunk and
 * building PNG chunks when encoding. DecodeHeader scans the chunks into an AT_PNG_CHUNKS record
 * held by a PngReadContainer, filling the header, resolution, background, a 256-entry palette
 * buffer, the offset of the first IDAT chunk and a metadata tree. CreatePage turns that record
 * into a raster page without pixels, with color space, transparency and ICC profile. DecodePixels
 * then seeks to the stored offset and inflates rows across consecutive IDAT chunks through
 * PNG_IDAT_STREAM, unfilters them and stores them in the DIB, scattering interlaced passes through
 * row buffers. Encode packs each row behind a zero filter byte, deflates the rows and splits the
 * output into CRC-stamped IDAT chunks before an IEND chunk, so the read methods must run in that
 * order on one container.
 */
using System;
using TiffCodecs;
using ImageGear.Core;
using ImageGear.Formats;
using Codecs;
using App.Metadata;

namespace App.Core
{
	internal partial class PngFormat : RasterFormatBase
	{
		private partial struct AT_PNGHEADER
		{
			/// <summary>
			/// Multiplies the channel count by the per-channel depth, e.g. PNG_CT_COLOR_ALPHA at 8
			/// bits gives 4 * 8 = 32; an unrecognized color type makes the channel count -1 and the
			/// result negative.
			/// </summary>
			public int GetBitsPerPixel()
			{
				return GetChannelCount() * bits_per_channel;
			}

			/// <summary>
			/// A palette pixel counts as one channel because each pixel is a single index; any
			/// color type outside the five listed cases returns -1.
			/// </summary>
			public int GetChannelCount()
			{
				int result = -1;
				switch (color_type)
				{
				case IGPNGColorFormat.PNG_CT_COLOR:
					result = 3;
					break;
				case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
					result = 4;
					break;
				case IGPNGColorFormat.PNG_CT_GRAY:
					result = 1;
					break;
				case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
					result = 2;
					break;
				case IGPNGColorFormat.PNG_CT_PALETTE:
					result = 1;
					break;
				}
				return result;
			}
		}

		private partial struct AT_PNGFLAGS
		{
			public AT_PNGFLAGS(ImGearPNGStrip nStripConfig, int dwBufferSize, int nStripCount, int comp_level, bool bKeepAlpha)
			{
				this.nStripConfig = nStripConfig;
				this.dwBufferSize = dwBufferSize;
				this.nStripCount = nStripCount;
				this.comp_level = comp_level;
				this.bKeepAlpha = bKeepAlpha;
			}
		}

		private partial struct AT_PNG_WRITE_TRANSFER_DATA
		{
			/// <summary>
			/// Copies the header struct by value, so later changes to the caller's value fields are
			/// not seen here; reference fields such as the chunk list stay shared. Always returns
			/// true.
			/// </summary>
			public bool Configure(EndianStream ios_Img, ref AT_PNGHEADER lpHdr_Img, ImageGear.Core.ImGearDIB lpDIB_Img, int dwChunkSize, ConversionResult convInfo)
			{
				this.ios_Img = ios_Img;
				this.lpHdr_Img = lpHdr_Img;
				this.lpDIB_Img = lpDIB_Img;
				this.dwChunkSize = dwChunkSize;
				this.convInfo = convInfo;
				return true;
			}

			public void Finish()
			{
			}
		}

		private partial class PngReadContainer : FormatInfoBase
		{
			/// <summary>
			/// Every PNG page reports DEFLATE, regardless of what the chunks contain.
			/// </summary>
			public override ImageGear.Formats.ImGearCompressions CommonCompression
			{
				get
				{
					return ImageGear.Formats.ImGearCompressions.DEFLATE;
				}
			}

			public PngReadContainer()
			{
				// The chunk record starts zeroed; DecodeHeader resets it to explicit defaults
				// before scanning.
				a = default(AT_PNG_CHUNKS);
			}
		}

		private partial class PngWriteOptions : FormatOptions
		{
			public PngWriteOptions()
			{
				// Defaults are a fixed strip count with zero buffer size and zero strips,
				// compression level 6, and alpha kept as a separate channel; Encode overrides the
				// strip settings itself.
				a = new AT_PNGFLAGS(ImGearPNGStrip.STRIP_FIXED_COUNT, 0, 0, 6, true);
			}
		}

		private partial struct PNG_IDAT_STREAM : DeflateCodec.bs
		{
			/// <summary>
			/// Struct copy: the new value shares lpDataBuff and the stream with obj1 but has its
			/// own counters, so reading through one copy does not advance the other.
			/// </summary>
			public PNG_IDAT_STREAM(ref PNG_IDAT_STREAM obj1)
			{
				this = obj1;
			}

			public void Reset()
			{
				lIOposition = 0L;
				dwCurChunkSize = 0L;
				dwPosInChunk = 0L;
				dwDataBuffSize = 0L;
				dwValidDataInBuf = 0L;
				dwCurrDataReadPos = 0L;
				lpDataBuff = null;
			}

			/// <summary>
			/// The stream must sit at the length field of the first IDAT chunk, because the first
			/// ReadNextChunk call reads a chunk header from there. Allocates the whole staging
			/// buffer once and always returns true.
			/// </summary>
			public bool Open(EndianStream InputStream, long dwBufferSize)
			{
				bool result = false;
				Reset();
				lIOposition = InputStream.Position;
				lpDataBuff = new byte[dwBufferSize];
				dwCurChunkSize = 0L;
				dwPosInChunk = 0L;
				dwDataBuffSize = dwBufferSize;
				dwValidDataInBuf = 0L;
				dwCurrDataReadPos = 0L;
				ios = InputStream;
				result = true;
				return result;
			}

			public void Close()
			{
				Reset();
			}

			/// <summary>
			/// Refills the staging buffer from the current IDAT chunk, stepping into the next chunk
			/// header when the current one is used up. Data is placed at the current read position
			/// while it is still inside the buffer, otherwise at 0; e.g. with a 32768-byte buffer
			/// and a 50000-byte chunk the first call loads 32768 bytes and the second loads 17232
			/// bytes and then the CRC.
			/// </summary>
			public bool ReadNextChunk()
			{
				string idat = "IDAT";
				byte[] typeBytes = new byte[4];
				string type = "";
				long position = 0L;
				long chunkLength = 0L;
				long bytesToRead = 0L;
				long start = 0L;
				long bytesRead = 0L;
				position = ios.Position;
				ImageGear.Core.IGByteOrder order = ios.ByteOrder;
				// Chunk lengths and CRCs are big-endian whatever order the caller set; the saved
				// order is put back on the normal exit path.
				ios.ByteOrder = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
				if (dwPosInChunk == dwCurChunkSize)
				{
					chunkLength = ios.ReadInt32();
					typeBytes = ios.ReadBytes(4);
					type = (typeBytes != null) ? TextCodec.GetDefaultString(4, typeBytes, 0) : "";
					// Zero-length IDAT chunks carry no data: their CRC is read and the next header
					// is taken, with position moved to that header so a rewind lands on it.
					while (type == idat && chunkLength == 0L)
					{
						ios.ReadInt32();
						position = ios.Position;
						chunkLength = ios.ReadInt32();
						typeBytes = ios.ReadBytes(4);
						type = (typeBytes != null) ? TextCodec.GetDefaultString(4, typeBytes, 0) : "";
					}
					// A non-IDAT chunk or a negative length ends the image data; the stream is
					// rewound to that chunk's header so later readers see it intact.
					if (type != idat || chunkLength < 0L)
					{
						ios.Seek(position, ImageGear.Core.IGSeekOrigin.BEGIN);
						return false;
					}
					dwPosInChunk = 0L;
					dwCurChunkSize = chunkLength;
				}
				if (dwPosInChunk != dwCurChunkSize)
				{
					// Read calls here only once all buffered bytes are consumed, so new bytes go
					// right after them if room remains, and dwValidDataInBuf marks the end of
					// valid data.
					start = (dwCurrDataReadPos < dwDataBuffSize) ? dwCurrDataReadPos : 0L;
					bytesToRead = Math.Min(dwDataBuffSize - start, dwCurChunkSize - dwPosInChunk);
					bytesRead = bytesToRead;
					ios.Read(lpDataBuff, (int)start, (int)bytesToRead);
					dwValidDataInBuf = start + bytesRead;
					dwCurrDataReadPos = start;
					dwPosInChunk += bytesRead;
					// After the last data byte of a chunk its 4-byte CRC is read past, unchecked,
					// and the counters reset so the next call parses a fresh header.
					if (dwPosInChunk >= dwCurChunkSize)
					{
						ios.ReadInt32();
						dwCurChunkSize = 0L;
						dwPosInChunk = 0L;
					}
				}
				ios.ByteOrder = order;
				return bytesRead != 0L;
			}

			/// <summary>
			/// Reads a single byte through Read; false means the IDAT data is exhausted.
			/// </summary>
			public bool ReadByte(ref byte data)
			{
				byte[] buffer = new byte[1];
				long count = Read(buffer, 0, 1L);
				if (count == 1L)
				{
					data = buffer[0];
					return true;
				}
				return false;
			}

			/// <summary>
			/// Returns at most the bytes already buffered, so a result shorter than dwLen does not
			/// mean the end; callers must call again. Zero is returned only when no further IDAT
			/// data can be loaded.
			/// </summary>
			public long Read(byte[] pBuffer, int nDstOffset, long dwLen)
			{
				long result = 0L;
				int count = 0;
				if (dwCurrDataReadPos >= dwValidDataInBuf && !ReadNextChunk())
				{
					return result;
				}
				// Example: 10 bytes left in the buffer and dwLen 4096 copies 10; the next call
				// triggers a refill.
				count = (int)Math.Min(dwValidDataInBuf - dwCurrDataReadPos, (long)(int)dwLen);
				System.Array.Copy(lpDataBuff, (int)dwCurrDataReadPos, pBuffer, nDstOffset, count);
				dwCurrDataReadPos += count;
				result += count;
				return result;
			}
		}

		/// <summary>
		/// Holds AT_PNGCHUNK values boxed as objects; readers must unbox them back to the struct.
		/// </summary>
		private class ChunkList : System.Collections.ArrayList
		{
			public ChunkList()
			{
			}
		}

		private partial struct AT_PNGCHUNK
		{
			/// <summary>
			/// Copies the 4 type bytes and, for a positive length, the data, then builds crc from
			/// the type and data through DeflateCodec.b seeded with -1 and finally inverted. A zero
			/// length leaves data null, which WriteChunk then skips.
			/// </summary>
			public void Initialize(byte[] ctype, byte[] chunk_data, int dwLen)
			{
				length = dwLen;
				type = new byte[4];
				System.Array.Copy(ctype, 0, type, 0, 4);
				if (dwLen > 0)
				{
					data = new byte[dwLen];
					System.Array.Copy(chunk_data, 0, data, 0, dwLen);
				}
				crc = DeflateCodec.b(-1, type, 0, 4);
				if (dwLen > 0)
				{
					crc = DeflateCodec.b(crc, data, 0, dwLen);
				}
				crc = (int)(crc ^ 0xFFFFFFFFL);
			}

			/// <summary>
			/// Emits the chunk through WriteChunk using the stored length, data and crc.
			/// </summary>
			public int WriteTo(EndianStream ios_Img)
			{
				return WriteChunk(ios_Img, type, data, 0, length, crc);
			}
		}

		/// <summary>
		/// Builds the chunk and boxes it into the list; always returns 0.
		/// </summary>
		private static int AddChunk(ChunkList chunks, byte[] type, byte[] data, int dwLen)
		{
			AT_PNGCHUNK aT_PNGCHUNK = default(AT_PNGCHUNK);
			aT_PNGCHUNK.Initialize(type, data, dwLen);
			chunks.Add(aT_PNGCHUNK);
			return 0;
		}

		/// <summary>
		/// Writes length, type, data and CRC in that order, using the stream's current byte order
		/// for the two integers; null data writes only the framing. Always returns 0.
		/// </summary>
		private static int WriteChunk(EndianStream ios_Img, byte[] ctype, byte[] chunk_data, int offset, int length, int crc)
		{
			ios_Img.WriteInt32(length);
			ios_Img.Write(ctype, 0, 4);
			if (chunk_data != null)
			{
				ios_Img.Write(chunk_data, offset, length);
			}
			ios_Img.WriteInt32(crc);
			return 0;
		}

		/// <summary>
		/// XOR with -1 inverts all 32 bits.
		/// </summary>
		private int FinalizeCrc(int crc)
		{
			return crc ^ -1;
		}

		public PngFormat()
		{
			p();
			r();
		}

		/// <summary>
		/// Compares the first sw.Length bytes of the stream with sw; a stream shorter than that, or
		/// any differing byte, gives false. The bytes read are consumed, not rewound.
		/// </summary>
		public override bool CanBeDetected(EndianStream stream)
		{
			int num = sw.GetLength(0);
			byte[] array = new byte[num];
			int num2 = stream.ReadMax(array, 0, num);
			if (num2 == num)
			{
				for (int i = 0; i < num; i++)
				{
					if (array[i] != sw[i])
					{
						return false;
					}
				}
				return true;
			}
			return false;
		}

		/// <summary>
		/// Always one page; the stream is not read.
		/// </summary>
		public override int GetPageCount(EndianStream Stream, FormatOptions FrmtOptions)
		{
			return 1;
		}

		/// <summary>
		/// Scales a bitCount-bit sample to 0..255 by value * 255 / max, e.g. 8 with 4 bits gives 8
		/// * 255 / 15 = 136, and 15 gives 255.
		/// </summary>
		private static byte ScaleToByte(short iVal, int bitCount)
		{
			uint num = (uint)((1 << bitCount) - 1);
			return (byte)(((int)iVal * 255) / num);
		}

		/// <summary>
		/// Inverse of ScaleToByte, rounding down: 128 at 4 bits gives 128 * 15 / 255 = 7.
		/// </summary>
		private static short ScaleFromByte(byte iVal, int bitCount)
		{
			uint num = (uint)((1 << bitCount) - 1);
			return (short)((uint)((int)iVal * (int)num) / 255u);
		}

		/// <summary>
		/// Maps the PNG color type and bit depth to channel depths and a color space, then creates
		/// a page without pixel storage. Returns null when no depth array is chosen, e.g. for a
		/// gray or palette depth outside 1, 2, 4, 8, 16. Transparency comes from tRNS metadata
		/// leaves, so it is set only when the header was decoded with metadata reading on.
		/// </summary>
		public override ImageGear.Core.ImGearRasterPage CreatePage(FormatInfoBase header)
		{
			PngReadContainer container = (PngReadContainer)header;
			ImageGear.Core.ImGearRasterPage result = null;
			int[] array = null;
			ImageGear.Core.ImGearColorSpace colorspace = new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.Unknown);
			int num = 0;
			int num2 = container.a.PNG_hdr.bit_depth;
			bool bKeepAlpha = container.a.bKeepAlpha;
			int num3 = 0;
			ImageGear.Core.ImGearColorSpaceIDs value = ImageGear.Core.ImGearColorSpaceIDs.Unknown;
			switch (container.a.PNG_hdr.color_type)
			{
			case IGPNGColorFormat.PNG_CT_COLOR:
				array = new int[3]
				{
					num2,
					num2,
					num2
				};
				colorspace = new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.RGB);
				break;
			// With bKeepAlpha the page has four channels; without it three, and DecodeImage blends
			// alpha onto the background color instead.
			case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
			{
				if (bKeepAlpha)
				{
					num3 = 4;
					value = ImageGear.Core.ImGearColorSpaceIDs.RGBA;
				}
				else
				{
					num3 = 3;
					value = ImageGear.Core.ImGearColorSpaceIDs.RGB;
				}
				array = new int[num3];
				for (int i = 0; i < num3; i++)
				{
					array[i] = num2;
				}
				colorspace = new ImageGear.Core.ImGearColorSpace(value);
				break;
			}
			case IGPNGColorFormat.PNG_CT_GRAY:
			case IGPNGColorFormat.PNG_CT_PALETTE:
			{
				// A 2-bit source becomes a 4-bit channel because UnfilterRow widens each 2-bit
				// value into its own nibble; depths 1, 4, 8 and 16 pass through.
				num = num2;
				switch (num2)
				{
				case 2:
					num = 4;
					break;
				case 16:
					num = 16;
					break;
				}
				switch (num)
				{
				case 1:
					array = new int[1];
					array[0] = num;
					break;
				case 4:
					array = new int[1];
					array[0] = num;
					break;
				case 8:
					array = new int[1];
					array[0] = num;
					break;
				case 16:
					array = new int[1];
					array[0] = num;
					break;
				}
				if (container.a.PNG_hdr.color_type == IGPNGColorFormat.PNG_CT_GRAY)
				{
					colorspace = new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.Grayscale);
				}
				else
				{
					colorspace = new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.Palette);
				}
				break;
			}
			// Same choice as the color case: two channels with alpha kept, else one gray channel
			// with alpha blended in during decoding.
			case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
				if (bKeepAlpha)
				{
					num3 = 2;
					value = ImageGear.Core.ImGearColorSpaceIDs.GyA;
				}
				else
				{
					num3 = 1;
					value = ImageGear.Core.ImGearColorSpaceIDs.Grayscale;
				}
				array = new int[num3];
				for (int j = 0; j < num3; j++)
				{
					array[j] = num2;
				}
				colorspace = new ImageGear.Core.ImGearColorSpace(value);
				break;
			}
			if (array != null)
			{
				result = new ImageGear.Core.ImGearRasterPage(container.a.PNG_hdr.width, container.a.PNG_hdr.height, colorspace, array, allocatePixels: false);
				result.DIB.ImageResolution = container.a.res;
				// Palette images take the transparent color from the palette entry
				// FindTransparentIndex picks, and only when that index lies inside the palette.
				if (container.a.PNG_hdr.color_type == IGPNGColorFormat.PNG_CT_PALETTE)
				{
					int num4 = FindTransparentIndex(header.Metadata);
					if (header.Palette != null && num4 >= 0 && num4 < header.Palette.Length)
					{
						result.Transparency = new ImageGear.Core.ImGearTransparency(header.Palette[num4].Red, header.Palette[num4].Green, header.Palette[num4].Blue);
					}
				}
				else if (container.a.PNG_hdr.color_type == IGPNGColorFormat.PNG_CT_GRAY)
				{
					// Gray tRNS is a single short scaled by the channel depth; e.g. 100 at depth 8
					// stays 100 for all three components.
					ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = header.Metadata.Children.LookUp(ImGearPNGTagIDs.PNG_Tag_tRNS) as ImageGear.Core.ImGearMetadataLeaf;
					if (imGearMetadataLeaf != null && imGearMetadataLeaf.Data is short)
					{
						byte iVal = ScaleToByte((short)imGearMetadataLeaf.Data, array[0]);
						result.Transparency = new ImageGear.Core.ImGearTransparency(iVal, iVal, iVal);
					}
				}
				else if (container.a.PNG_hdr.color_type == IGPNGColorFormat.PNG_CT_COLOR)
				{
					// RGB tRNS must be a three-element array of shorts; each component is scaled
					// by its own channel depth.
					ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf2 = header.Metadata.Children.LookUp(ImGearPNGTagIDs.PNG_Tag_tRNS) as ImageGear.Core.ImGearMetadataLeaf;
					if (imGearMetadataLeaf2 != null)
					{
						System.Array array2 = (System.Array)imGearMetadataLeaf2.Data;
						if (array2.Length == 3 && array2.GetValue(0).GetType() == typeof(short))
						{
							byte red = ScaleToByte((short)array2.GetValue(0), array[0]);
							byte green = ScaleToByte((short)array2.GetValue(1), array[1]);
							byte blue = ScaleToByte((short)array2.GetValue(2), array[2]);
							result.Transparency = new ImageGear.Core.ImGearTransparency(red, green, blue);
						}
					}
				}
				result.Metadata.Child = header.Metadata;
				// A profile the color-profile constructor rejects is reported as a warning and the
				// page is still returned without it.
				byte[] array3 = GetIccProfile(header.Metadata);
				if (array3 != null)
				{
					try
					{
						result.ColorProfile = new ImageGear.Core.ImGearColorProfile(array3);
					}
					catch (System.Exception ex)
					{
						ImageGear.Core.ImGearWarning.Warning(ImageGear.Core.ImGearErrorCodes.CANT_READ_PIXELS, ex.Message);
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Returns a copy of the ICC data bytes from the profile subtree, or null when the subtree
		/// or its data leaf is missing.
		/// </summary>
		private byte[] GetIccProfile(ImageGear.Core.ImGearMetadataTree metadata)
		{
			byte[] result = null;
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = (metadata.Children.LookUp(ImGearPNGTagIDs.ICC_PROFILE) as ImGearMetadataTree);
			if (imGearMetadataTree != null)
			{
				ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = (imGearMetadataTree.Children.LookUp(ImGearPNGTagIDs.ICCP_DATA) as ImGearMetadataLeaf);
				if (imGearMetadataLeaf != null && imGearMetadataLeaf.Data is System.Array)
				{
					result = (byte[])((byte[])imGearMetadataLeaf.Data).Clone();
				}
			}
			return result;
		}

		/// <summary>
		/// Unboxes short or int values; any other type yields 0.
		/// </summary>
		private static int ToInt(object obj)
		{
			if (obj is short)
			{
				return (short)obj;
			}
			if (obj is int)
			{
				return (int)obj;
			}
			return 0;
		}

		/// <summary>
		/// For a byte array, returns the index of the first entry with the smallest value, e.g.
		/// [255, 0, 128, 0] gives 1 because only a strictly smaller value replaces the current
		/// best. A non-byte array gives -1, a scalar goes through ToInt, and a missing tRNS leaf
		/// gives -1.
		/// </summary>
		private int FindTransparentIndex(ImageGear.Core.ImGearMetadataTree metadata)
		{
			int result = -1;
			ImageGear.Core.ImGearMetadataNode imGearMetadataNode = metadata.Children.LookUp(ImGearPNGTagIDs.PNG_Tag_tRNS);
			if (imGearMetadataNode is ImageGear.Core.ImGearMetadataLeaf)
			{
				ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = (ImageGear.Core.ImGearMetadataLeaf)imGearMetadataNode;
				if (imGearMetadataLeaf.Data is System.Array)
				{
					System.Array array = (System.Array)imGearMetadataLeaf.Data;
					System.Type type = imGearMetadataLeaf.Data.GetType();
					System.Type elementType = type.GetElementType();
					// 256 exceeds any byte, so the first entry is always taken as the starting
					// best.
					short num = 256;
					for (int i = 0; i < array.Length; i++)
					{
						if (elementType == typeof(byte))
						{
							byte b = (byte)array.GetValue(i);
							if (num > b)
							{
								num = (short)b;
								result = i;
							}
						}
					}
				}
				else
				{
					result = ToInt(imGearMetadataLeaf.Data);
				}
			}
			return result;
		}

		/// <summary>
		/// FrmtOptions must be a PngWriteOptions, since its bKeepAlpha decides how alpha is
		/// decoded; the palette is scanned into a 256-entry buffer and then trimmed.
		/// </summary>
		public override FormatInfoBase DecodeHeader(EndianStream stream, int PageNum, bool ReadMetaData, FormatOptions FrmtOptions)
		{
			ImageGear.Core.ImGearRGBQuad[] array = new ImageGear.Core.ImGearRGBQuad[256];
			PngWriteOptions options = (PngWriteOptions)FrmtOptions;
			PngReadContainer container = new PngReadContainer();
			ResetChunks(ref container.a);
			container.a.bKeepAlpha = options.a.bKeepAlpha;
			container.a.bReadMetaData = ReadMetaData;
			ReadChunks(stream, ref container, ref container.a, array);
			if (container.a.PNG_hdr.color_type == IGPNGColorFormat.PNG_CT_PALETTE)
			{
				// Keeps 1 << bit_depth entries, e.g. 16 for 4-bit images; depths up to 8 fit the
				// 256-entry buffer.
				int num = 1 << container.a.PNG_hdr.bit_depth;
				ImageGear.Core.ImGearRGBQuad[] array2 = new ImageGear.Core.ImGearRGBQuad[num];
				System.Array.Copy(array, 0, array2, 0, num);
				((FormatInfoBase)container).Palette = array2;
			}
			return container;
		}

		/// <summary>
		/// Puts the chunk record into a known state: zero sizes, gray color type, no image offset
		/// and a 0/1 resolution in inches. The background is set later by SetDefaultBackground when
		/// IHDR is read.
		/// </summary>
		private void ResetChunks(ref AT_PNG_CHUNKS png)
		{
			png.PNG_hdr.width = 0;
			png.PNG_hdr.height = 0;
			png.PNG_hdr.bit_depth = 0;
			png.PNG_hdr.color_type = IGPNGColorFormat.PNG_CT_GRAY;
			png.PNG_hdr.comp_type = 0;
			png.PNG_hdr.filter_type = 0;
			png.PNG_hdr.interlace_type = 0;
			png.PNG_Phy_Dim.xres = 0;
			png.PNG_Phy_Dim.yres = 0;
			png.PNG_Phy_Dim.units = 0;
			png.PNG_Img_Offset = 0;
			png.res.XNumerator = 0;
			png.res.XDenominator = 1;
			png.res.YNumerator = 0;
			png.res.YDenominator = 1;
			png.res.Units = ImageGear.Core.ImGearResolutionUnits.INCHES;
		}

		/// <summary>
		/// Scans chunks until IEND, a truncated chunk or end of stream, dispatching each chunk type
		/// to its reader. Only the position of the first IDAT chunk is kept for DecodePixels. CRCs
		/// are read but only PLTE hands its value on.
		/// </summary>
		private void ReadChunks(EndianStream stream, ref PngReadContainer innerHeader, ref AT_PNG_CHUNKS png, ImageGear.Core.ImGearRGBQuad[] array)
		{
			ImageGear.Core.IGByteOrder iGByteOrder = stream.ByteOrder;
			stream.ByteOrder = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
			// Assumes the stream sits at the start of the 8 signature bytes, which are skipped
			// unread.
			stream.Seek(8L, ImageGear.Core.IGSeekOrigin.CURRENT);
			png.PNG_Img_Offset = 0;
			byte[] array2 = new byte[5];
			int length;
			int crc = 0;
			bool flag = false;
			byte[] array3 = null;
			long position;
			int num = 0;
			string text = "";
			((FormatInfoBase)innerHeader).Metadata = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 14);
			png.Metadata = ((FormatInfoBase)innerHeader).Metadata;
			try
			{
				do
				{
					position = stream.Position;
					length = stream.ReadInt32();
					array2 = stream.ReadBytes(4);
					// A short type read skips to the loop test; at the true end the next ReadInt32
					// throws EndOfStreamException, which ends the scan.
					if (array2.GetLength(0) != 4)
					{
						continue;
					}
					text = TextCodec.GetDefaultString(4, array2, 0);
					// Lengths that are negative or run past the end of the stream stop the scan
					// instead of reading garbage.
					if (!IsChunkDataAvailable(stream, length))
					{
						break;
					}
					if (text == "IDAT")
					{
						array3 = null;
						// IDAT data is skipped here, and position still holds the chunk start, so
						// DecodePixels can reparse its header.
						stream.Seek(length, ImageGear.Core.IGSeekOrigin.CURRENT);
						crc = stream.ReadInt32();
						if (png.PNG_Img_Offset == 0)
						{
							png.PNG_Img_Offset = (int)position;
						}
					}
					else if (text == "IEND")
					{
						flag = true;
					}
					else
					{
						// C# zero-fills new arrays, so the two bytes past the data are zero; scans
						// for a zero terminator in text, profile and background readers stop
						// inside the array even when the chunk holds no terminator.
						array3 = new byte[length + 2];
						ArrayResizer.a(array3, 0, array3.Length, (byte)0);
						// Absolute position of the chunk data, passed to readers that reopen
						// compressed data through Inflate.
						num = (int)stream.Position;
						stream.Read(array3, 0, length);
						crc = stream.ReadInt32();
						switch (text)
						{
						case "IHDR":
						{
							// A header shorter than 13 bytes is ignored and the zero defaults
							// stay.
							if (length < 13)
							{
								break;
							}
							ImageGear.Core.ImGearMetadataTree headerTree = ReadHeaderChunk(stream, ref png.PNG_hdr, array3, length, png.bReadMetaData);
							if (png.bReadMetaData)
							{
								png.Metadata.Children.Add(headerTree);
							}
							// Must follow the header parse: the gray ramp and the background depth
							// both depend on bit depth and color type.
							InitPalette(ref png.PNG_hdr, ref array);
							SetDefaultBackground(ref png.PNG_hdr, ref png.PNG_bkgd);
							break;
						}
						case "pHYs":
						{
							if (length < 9)
							{
								break;
							}
							ImageGear.Core.ImGearMetadataTree physTree = ReadPhysChunk(stream, ref png.PNG_Phy_Dim, ref png.res, array3, length);
							if (png.bReadMetaData)
							{
								png.Metadata.Children.Add(physTree);
							}
							break;
						}
						// A PLTE chunk overwrites whatever InitPalette put in the buffer.
						case "PLTE":
							ReadPaletteChunk(stream, ref png.PNG_hdr, array, array3, length, crc);
							break;
						case "IDAT":
							png.PNG_Img_Offset = (png.PNG_Img_Offset != 0) ? png.PNG_Img_Offset : (int)position;
							break;
						case "IEND":
							flag = true;
							break;
						case "tRNS":
							ReadTransparencyChunk(stream, ref png, array3, length);
							break;
						case "gAMA":
							ReadGammaChunk(stream, ref png, array3, length);
							break;
						case "cHRM":
							ReadChromaticityChunk(stream, ref png, array3, length);
							break;
						case "sRGB":
							ReadSrgbChunk(stream, ref png, array3, length);
							break;
						case "iCCP":
							ReadIccChunk(stream, num, ref png, array3, length);
							break;
						case "bKGD":
							ReadBackgroundChunk(stream, ref png, array3, length);
							break;
						case "sBIT":
							ReadSignificantBitsChunk(stream, ref png, array3, length);
							break;
						case "sPLT":
							ReadSuggestedPaletteChunk(stream, ref png, array3, length);
							break;
						case "hIST":
							ReadHistogramChunk(stream, ref png, array3, length);
							break;
						case "tIME":
							ReadTimeChunk(stream, ref png, array3, length);
							break;
						case "tEXt":
							ReadTextChunk(stream, ref png, array3, length);
							break;
						case "zTXt":
							ReadCompressedTextChunk(stream, num, ref png, array3, length);
							break;
						case "iTXt":
							ReadInternationalTextChunk(stream, num, ref png, array3, length);
							break;
						case s:
							SkipCustomChunk1(stream, ref png, array3, length);
							break;
						case t:
							ReadScaleChunk(stream, ref png, array3, length);
							break;
						case u:
							SkipCustomChunk2(stream, ref png, array3, length);
							break;
						case v:
							SkipCustomChunk3(stream, ref png, array3, length);
							break;
						case w:
							ReadOffsetChunk(stream, ref png, array3, length);
							break;
						case x:
							SkipCustomChunk4(stream, ref png, array3, length);
							break;
						case y:
							SkipCustomChunk5(stream, ref png, array3, length);
							break;
						default:
							StoreUnknownChunk(stream, ref png, array2, array3, length);
							break;
						}
					}
				}
				while (!flag);
			}
			catch (System.IO.EndOfStreamException)
			{
			}
			// Restored after a normal end or a caught end-of-stream.
			stream.ByteOrder = iGByteOrder;
		}

		/// <summary>
		/// Rejects negative lengths and those within 2 of int.MaxValue, since ReadChunks allocates
		/// length + 2 bytes. Otherwise probes the last data byte and seeks back; e.g. length 100 at
		/// position 1000 reads byte 1099, and a negative ReadByte result means the stream is too
		/// short.
		/// </summary>
		private static bool IsChunkDataAvailable(EndianStream stream, int length)
		{
			if (length < 0 || length > int.MaxValue - 2)
			{
				return false;
			}
			if (length == 0)
			{
				return true;
			}
			long start = stream.Position;
			stream.Seek(start + length - 1, ImageGear.Core.IGSeekOrigin.BEGIN);
			int last = stream.ReadByte();
			stream.Seek(start, ImageGear.Core.IGSeekOrigin.BEGIN);
			return last >= 0;
		}

		/// <summary>
		/// Parses the 13-byte header: big-endian width and height at 0 and 4, then one byte each
		/// for depth, color type, compression, filter and interlace. The metadata tree, flagged
		/// ignoredOnSave, is built only when requested; otherwise null is returned.
		/// </summary>
		private ImageGear.Core.ImGearMetadataTree ReadHeaderChunk(EndianStream file, ref PNGIMAGEHEADER hdr, byte[] rgPngData, int dwByteCnt, bool bReadMetaData)
		{
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			hdr.width = ByteConverter.ReadInt32(rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			hdr.height = ByteConverter.ReadInt32(rgPngData, 4, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			hdr.bit_depth = rgPngData[8];
			hdr.color_type = (IGPNGColorFormat)rgPngData[9];
			hdr.comp_type = rgPngData[10];
			hdr.filter_type = rgPngData[11];
			hdr.interlace_type = rgPngData[12];
			if (bReadMetaData)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1229472850);
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789684, hdr.width, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: true));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789685, hdr.height, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: true));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789686, hdr.bit_depth, ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: true));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789687, hdr.color_type, ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: true));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789688, hdr.comp_type, ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: true));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789689, hdr.filter_type, ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: true));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789690, hdr.interlace_type, ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: true));
			}
			return imGearMetadataTree;
		}

		/// <summary>
		/// 16-bit depths are treated as 8 so the gray ramp never exceeds 256 entries; only the two
		/// gray types get a ramp, others keep the cleared entries.
		/// </summary>
		private void InitPalette(ref PNGIMAGEHEADER hdr, ref ImageGear.Core.ImGearRGBQuad[] array)
		{
			int depth;
			if (hdr.bit_depth == 16)
			{
				depth = 8;
			}
			else
			{
				depth = hdr.bit_depth;
			}
			ClearPalette(array);
			switch (hdr.color_type)
			{
			default:
			case IGPNGColorFormat.PNG_CT_COLOR:
			case IGPNGColorFormat.PNG_CT_PALETTE:
			case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
				break;
			case IGPNGColorFormat.PNG_CT_GRAY:
			case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
				BuildGrayPalette(ref array, depth);
				break;
			}
		}

		/// <summary>
		/// Clears all 256 entries, so the array must hold at least 256.
		/// </summary>
		private void ClearPalette(ImageGear.Core.ImGearRGBQuad[] array)
		{
			for (int i = 0; i <= 255; i++)
			{
				array[i].Blue = 0;
				array[i].Green = 0;
				array[i].Red = 0;
				array[i].Reserved = 0;
			}
		}

		/// <summary>
		/// Spreads 2^depth gray levels evenly over 0..255, e.g. depth 2 gives 0, 85, 170, 255 and
		/// depth 1 gives 0, 255.
		/// </summary>
		private void BuildGrayPalette(ref ImageGear.Core.ImGearRGBQuad[] array, int depth)
		{
			int num = 1;
			num <<= depth;
			byte b = default(byte);
			for (int i = 0; i < num; i++)
			{
				b = (byte)((255 * i) / (num - 1));
				array[i].Blue = b;
				array[i].Green = b;
				array[i].Red = b;
				array[i].Reserved = 0;
			}
		}

		/// <summary>
		/// Background used when no bKGD chunk overrides it: 16-bit images get 60160, which is 235
		/// shifted into the high byte, per channel, others 235; the palette index is 235.
		/// </summary>
		private void SetDefaultBackground(ref PNGIMAGEHEADER hdr, ref PNG_BKGD pBackCoLot)
		{
			if (hdr.bit_depth == 16)
			{
				pBackCoLot.RGBColor_r0 = (pBackCoLot.RGBColor_g1 = (pBackCoLot.RGBColor_b2 = 60160));
			}
			else
			{
				pBackCoLot.RGBColor_r0 = (pBackCoLot.RGBColor_g1 = (pBackCoLot.RGBColor_b2 = 235));
			}
			pBackCoLot.PalIndex = 235;
		}

		/// <summary>
		/// Resolution is pixels per unit with a denominator of 1; unit 1 means centimeters and any
		/// other value inches. res is updated even when metadata is off, while the tree is always
		/// built and only attached by the caller.
		/// </summary>
		private ImageGear.Core.ImGearMetadataTree ReadPhysChunk(EndianStream buff, ref PNGPHYDIM image_res, ref ImageGear.Core.ImGearResolution res, byte[] rgPngData, int dwByteCnt)
		{
			image_res.xres = ByteConverter.ReadInt32(rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			image_res.yres = ByteConverter.ReadInt32(rgPngData, 4, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			image_res.units = rgPngData[8];
			res.XNumerator = image_res.xres;
			res.XDenominator = 1;
			res.YNumerator = image_res.yres;
			res.YDenominator = 1;
			res.Units = ((image_res.units == 1) ? ImageGear.Core.ImGearResolutionUnits.CENTIMETERS : ImageGear.Core.ImGearResolutionUnits.INCHES);
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789683);
			imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789691, image_res.xres, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: false));
			imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789692, image_res.yres, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: false));
			imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789693, image_res.units, ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: false));
			return imGearMetadataTree;
		}

		private void ReadPaletteChunk(EndianStream stream, ref PNGIMAGEHEADER hdr, ImageGear.Core.ImGearRGBQuad[] array, byte[] rgPngData, int dwByteCnt, int chunkCrc)
		{
			ClearPalette(array);
			DecodePalette(stream, array, hdr.bit_depth, dwByteCnt, rgPngData, chunkCrc);
		}

		/// <summary>
		/// Takes length / 3 RGB triples, at most 256, ignoring leftover bytes; e.g. 10 bytes give 3
		/// entries. Also leaves the stream in big-endian order.
		/// </summary>
		private void DecodePalette(EndianStream file, ImageGear.Core.ImGearRGBQuad[] RGBQuadarray, int Bit_Depth, int buffer_ptr_size, byte[] stream_buffer, int chunkCrc)
		{
			file.ByteOrder = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
			int[] crcTable = new int[256];
			BuildCrcTable(crcTable);
			int crc = UpdateCrc(-1, TextCodec.GetDefaultBytes("PLTE"), 4, crcTable);
			crc = UpdateCrc(crc, stream_buffer, buffer_ptr_size, crcTable);
			FinalizeCrc(crc);
			ClearPalette(RGBQuadarray);
			short num;
			short num2 = (short)(buffer_ptr_size / 3);
			short num3 = 0;
			for (num = 0; num < num2 && num < 256; num = (short)(num + 1))
			{
				RGBQuadarray[num].Red = stream_buffer[num3++];
				RGBQuadarray[num].Green = stream_buffer[num3++];
				RGBQuadarray[num].Blue = stream_buffer[num3++];
			}
		}

		/// <summary>
		/// Fills a 256-entry table: each byte value goes through eight right shifts, XORing in the
		/// constant whenever the bit shifted out was 1; results are stored as int, so high-bit
		/// values become negative.
		/// </summary>
		private void BuildCrcTable(int[] crcTable)
		{
			long num = 0L;
			short num2 = 0;
			while (num2 < 256)
			{
				num = num2;
				for (short num3 = 0; num3 < 8; num3 = (short)(num3 + 1))
				{
					if ((num & 1) != 0)
					{
						num = (long)(3988292384u ^ ((ulong)num >> 1));
					}
					else
					{
						num = (long)((ulong)num >> 1);
					}
				}
				crcTable[num2] = (int)num;
				num2 = (short)(num2 + 1);
			}
		}

		/// <summary>
		/// Per byte, indexes the table with the low byte of crc XOR the data byte and XORs in crc
		/// shifted right by 8; len bytes of buf are used.
		/// </summary>
		private int UpdateCrc(int crc, byte[] buf, int len, int[] crcTable)
		{
			long num = crc;
			for (int i = 0; i < len; i++)
			{
				num = (crcTable[(num ^ buf[i]) & 0xFF] ^ (num >> 8));
			}
			return (int)num;
		}

		/// <summary>
		/// The padded buffer is first cut to the chunk's own length so the stored leaf holds
		/// exactly the chunk bytes.
		/// </summary>
		private void ReadTransparencyChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			byte[] array;
			if (rgPngData.Length > dwDataLen)
			{
				array = new byte[dwDataLen];
				System.Array.Copy(rgPngData, 0, array, 0, dwDataLen);
			}
			else
			{
				array = rgPngData;
			}
			short[] array2 = new short[3];
			switch (png.PNG_hdr.color_type)
			{
			// Gray tRNS needs 2 bytes, one big-endian short; a shorter chunk stores nothing.
			case IGPNGColorFormat.PNG_CT_GRAY:
			{
				if (dwDataLen < 2)
				{
					break;
				}
				short value = ByteConverter.ReadInt16(array, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1951551059, value, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
				break;
			}
			case IGPNGColorFormat.PNG_CT_COLOR:
				// RGB tRNS needs 6 bytes; the short[] from ArrayResizer.a becomes the leaf, which
				// CreatePage expects to have three entries.
				if (dwDataLen < 6)
				{
					break;
				}
				array2 = ArrayResizer.a(3, array, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1951551059, array2, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
				break;
			// Palette and any other color type keep the raw bytes, one per entry, which
			// FindTransparentIndex searches for the smallest value.
			default:
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1951551059, array, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
				break;
			}
		}

		/// <summary>
		/// A gamma chunk shorter than 4 bytes is ignored; otherwise its big-endian int is stored.
		/// </summary>
		private void ReadGammaChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			int num = 0;
			if (dwDataLen < 4)
			{
				return;
			}
			num = ByteConverter.ReadInt32(rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			if (png.bReadMetaData)
			{
				png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1732332865, num, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: false));
			}
		}

		/// <summary>
		/// Reads two big-endian ints at dwrPtr and leaves dwrPtr 8 bytes further on, so consecutive
		/// calls walk the chunk pair by pair.
		/// </summary>
		private void ReadChromaticityPair(ref byte[] buffer, ref int dwrPtr, ImageGear.Core.ImGearMetadataTree png_chrm)
		{
			ImageGear.Core.IGByteOrder order = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
			int value = ByteConverter.ReadInt32(buffer, dwrPtr, order);
			png_chrm.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789700, value, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: false));
			dwrPtr += 4;
			value = ByteConverter.ReadInt32(buffer, dwrPtr, order);
			png_chrm.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789701, value, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: false));
			dwrPtr += 4;
		}

		/// <summary>
		/// Reads up to four pairs, each only while dwrPtr + 8 is below the padded buffer length; a
		/// full 32-byte chunk has a 34-byte buffer, so all four pass. The tree is attached only
		/// when metadata is on.
		/// </summary>
		private void ReadChromaticityChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			if (rgPngData != null)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1665684045);
				ImageGear.Core.ImGearMetadataTree png_chrm = null;
				int dwrPtr = 0;
				if (dwrPtr + 8 < rgPngData.Length)
				{
					png_chrm = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789696);
					ReadChromaticityPair(ref rgPngData, ref dwrPtr, png_chrm);
					imGearMetadataTree.Children.Add(png_chrm);
				}
				if (dwrPtr + 8 < rgPngData.Length)
				{
					png_chrm = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789697);
					ReadChromaticityPair(ref rgPngData, ref dwrPtr, png_chrm);
					imGearMetadataTree.Children.Add(png_chrm);
				}
				if (dwrPtr + 8 < rgPngData.Length)
				{
					png_chrm = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789698);
					ReadChromaticityPair(ref rgPngData, ref dwrPtr, png_chrm);
					imGearMetadataTree.Children.Add(png_chrm);
				}
				if (dwrPtr + 8 < rgPngData.Length)
				{
					png_chrm = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789699);
					ReadChromaticityPair(ref rgPngData, ref dwrPtr, png_chrm);
					imGearMetadataTree.Children.Add(png_chrm);
				}
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(imGearMetadataTree);
				}
			}
		}

		/// <summary>
		/// Stores the first byte; an empty chunk still yields the padding zero.
		/// </summary>
		private void ReadSrgbChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			if (png.bReadMetaData)
			{
				png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1934772034, rgPngData[0], ImageGear.Formats.ImGearNativeDataTypes.INT8, ignoredOnSave: false));
			}
		}

		/// <summary>
		/// The profile name ends at the first zero byte; the compressed data begins 2 bytes later,
		/// past the terminator and the method byte, and is inflated from a stream opened over the
		/// chunk buffer.
		/// </summary>
		private void ReadIccChunk(EndianStream stream, int stream_offset, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			if (dwDataLen > 0)
			{
				int dwDataLen2 = 0;
				for (dwDataLen2 = 0; rgPngData[dwDataLen2] != 0; dwDataLen2++)
				{
				}
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1766015824);
				string text = TextCodec.GetDefaultString(dwDataLen2, rgPngData, 0);
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789694, text, ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
				byte[] outbuf = null;
				int outnbytes = 0;
				EndianStream stream2 = EndianStream.OpenBuffer(rgPngData, dwDataLen2 + 2, dwDataLen - dwDataLen2, ImageGear.Core.IGStreamAccess.READ);
				Inflate(stream2, 0, dwDataLen - dwDataLen2 - 2, ref outbuf, ref outnbytes);
				if (outbuf != null)
				{
					// Inflate leaves two spare bytes after the decoded data, so cutting 2 leaves
					// exactly the decoded size.
					outbuf = (byte[])ArrayResizer.Resize(outbuf, outbuf.Length - 2);
					imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789695, outbuf, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
			}
			if (png.bReadMetaData)
			{
				png.Metadata.Children.Add(imGearMetadataTree);
			}
		}

		/// <summary>
		/// Gray types store one 16-bit value masked to 0..65535 in RGBColor_r0, which the gray
		/// blend functions read; an empty chunk reads the two padding zeros.
		/// </summary>
		private void ReadBackgroundChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			switch (png.PNG_hdr.color_type)
			{
			case IGPNGColorFormat.PNG_CT_GRAY:
			case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
				png.PNG_bkgd.RGBColor_r0 = (0xFFFF & ByteConverter.ReadInt16(rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN));
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1649100612, png.PNG_bkgd.RGBColor_r0, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
				break;
			case IGPNGColorFormat.PNG_CT_COLOR:
			// RGB background needs 6 bytes; each masked 16-bit channel goes into the matching
			// RGBColor field used by the color blends.
			case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
			{
				if (dwDataLen < 6)
				{
					break;
				}
				short[] array = ArrayResizer.a(3, rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
				int[] value = new int[3]
				{
					0xFFFF & array[0],
					0xFFFF & array[1],
					0xFFFF & array[2]
				};
				png.PNG_bkgd.RGBColor_r0 = value[0];
				png.PNG_bkgd.RGBColor_g1 = value[1];
				png.PNG_bkgd.RGBColor_b2 = value[2];
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1649100612, value, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
				break;
			}
			// Palette images store the index byte.
			default:
				png.PNG_bkgd.PalIndex = rgPngData[0];
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1649100612, (int)png.PNG_bkgd.PalIndex, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				}
				break;
			}
		}

		/// <summary>
		/// Stores a copy of exactly the chunk bytes, without the padding.
		/// </summary>
		private void ReadSignificantBitsChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			byte[] array = new byte[dwDataLen];
			System.Array.Copy(rgPngData, 0, array, 0, array.Length);
			if (png.bReadMetaData)
			{
				png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1933723988, array, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
			}
		}

		private void ReadSuggestedPaletteChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		private void ReadHistogramChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		/// <summary>
		/// Needs 7 bytes: a big-endian 16-bit year then five single-byte fields, each stored as its
		/// own leaf.
		/// </summary>
		private void ReadTimeChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			if (dwDataLen >= 7)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1950960965);
				short year = ByteConverter.ReadInt16(rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789722, year, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789723, rgPngData[2], ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789724, rgPngData[3], ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789725, rgPngData[4], ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789726, rgPngData[5], ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789727, rgPngData[6], ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(imGearMetadataTree);
				}
			}
		}

		/// <summary>
		/// The keyword runs to the first zero byte; at most 79 bytes are copied into the 80-byte
		/// buffer, but num keeps counting to the terminator. The text follows the separator, e.g.
		/// "Title\0Hello" with length 11 gives a keyword length of 5 and 5 text bytes from offset
		/// 6.
		/// </summary>
		private void ReadTextChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			byte[] array = new byte[80];
			int num = 0;
			ArrayResizer.a(array, 0, array.Length, (byte)0);
			for (num = 0; rgPngData[num] != 0; num++)
			{
				if (num < 79)
				{
					array[num] = rgPngData[num];
				}
			}
			int dwDataLen2 = num;
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			if (png.bReadMetaData)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1950701684);
				png.Metadata.Children.Add(imGearMetadataTree);
			}
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789702, TextCodec.GetDefaultString(dwDataLen2, array, 0), ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
			}
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789703, TextCodec.GetDefaultString(Math.Max(dwDataLen - dwDataLen2 - 1, 0), rgPngData, dwDataLen2 + 1), ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
			}
		}

		private void SkipCustomChunk1(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		/// <summary>
		/// Byte 0 is stored as a leaf and a string is read from offset 1; nothing is stored when
		/// that string is empty.
		/// </summary>
		private void ReadScaleChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			int num = 0;
			// The scan stops at a zero byte or at dwDataLen - 1, so it never reaches the padding.
			for (num = 1; num < dwDataLen - 1 && rgPngData[num] != 0; num++)
			{
			}
			string text = TextCodec.GetDefaultString(num, rgPngData, 1);
			if (text.Length > 0)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1933787468);
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789693, rgPngData[0], ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: false));
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789691, text, ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
				for (; num < dwDataLen && rgPngData[num] != 0; num++)
				{
				}
				text = TextCodec.GetDefaultString(Math.Max(rgPngData.Length - 2 - num, 0), rgPngData, num);
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789692, text, ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
				if (png.bReadMetaData)
				{
					png.Metadata.Children.Add(imGearMetadataTree);
				}
			}
		}

		private void SkipCustomChunk2(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		private void SkipCustomChunk3(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		/// <summary>
		/// Needs 9 bytes: two big-endian ints and a trailing unit byte.
		/// </summary>
		private void ReadOffsetChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			int num = 0;
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			if (dwDataLen < 9)
			{
				return;
			}
			if (png.bReadMetaData)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 1866876531);
				png.Metadata.Children.Add(imGearMetadataTree);
			}
			num = ByteConverter.ReadInt32(rgPngData, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789728, num, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
			}
			num = ByteConverter.ReadInt32(rgPngData, 4, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789729, num, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
			}
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789730, rgPngData[8], ImageGear.Formats.ImGearNativeDataTypes.UINT8, ignoredOnSave: false));
			}
		}

		private void SkipCustomChunk4(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		private void SkipCustomChunk5(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
		}

		/// <summary>
		/// Packs the four type bytes big-endian into an int used as the leaf ID, so each unknown
		/// chunk type gets its own ID; the stored data is the padded buffer, two bytes longer than
		/// the chunk.
		/// </summary>
		private void StoreUnknownChunk(EndianStream stream, ref AT_PNG_CHUNKS png, byte[] rgPngChunkHdr, byte[] rgPngData, int dwDataLen)
		{
			int num = 0;
			num = (((int)rgPngChunkHdr[0] << 24) | ((int)rgPngChunkHdr[1] << 16) | ((int)rgPngChunkHdr[2] << 8) | rgPngChunkHdr[3]);
			if (png.bReadMetaData)
			{
				png.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, num, rgPngData, ImageGear.Formats.ImGearNativeDataTypes.UINT16, ignoredOnSave: false));
			}
		}

		/// <summary>
		/// The keyword is copied up to 79 bytes, then the separator is skipped and the next byte is
		/// stored as the method. The compressed text is reinflated from the stream at stream_offset
		/// + keyword length + 2, e.g. keyword "Comment" places it 9 bytes into the chunk.
		/// </summary>
		private void ReadCompressedTextChunk(EndianStream stream, int stream_offset, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			int num = 0;
			byte[] array = new byte[80];
			int num2 = 0;
			byte one_bit_data = 0;
			byte[] outbuf = null;
			int outnbytes = 0;
			int num3 = 0;
			ArrayResizer.a(array, 0, array.Length, (byte)0);
			num2 = 0;
			for (; rgPngData[num3] != 0 && num2 < 79; num2++, num3++)
			{
				array[num2] = rgPngData[num2];
			}
			int dwDataLen2 = num2;
			num3++;
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = null;
			if (png.bReadMetaData)
			{
				imGearMetadataTree = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.PNG, 2052348020);
				png.Metadata.Children.Add(imGearMetadataTree);
			}
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789704, TextCodec.GetDefaultString(dwDataLen2, array, 0), ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
			}
			one_bit_data = rgPngData[num3++];
			if (png.bReadMetaData)
			{
				imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789705, one_bit_data, ImageGear.Formats.ImGearNativeDataTypes.INT8, ignoredOnSave: false));
			}
			num = Inflate(stream, stream_offset + dwDataLen2 + 2, dwDataLen - dwDataLen2 - 2, ref outbuf, ref outnbytes);
			// Only a call that returns 0 with non-empty output adds the text; Inflate also returns
			// 0 with null output when the header check fails.
			if (num == 0 && outbuf != null && outbuf.GetLength(0) != 0)
			{
				string value = TextCodec.GetDefaultString(outnbytes, outbuf, 0);
				if (png.bReadMetaData)
				{
					imGearMetadataTree.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.PNG, 1883789706, value, ImageGear.Formats.ImGearNativeDataTypes.STRING, ignoredOnSave: false));
				}
			}
		}

		/// <summary>
		/// Fields run: keyword, zero, compression flag, method byte, language tag to a zero,
		/// translated keyword to a zero, then text. num4 is the byte position in the chunk and num3
		/// a count of consumed bytes.
		/// </summary>
		private void ReadInternationalTextChunk(EndianStream stream, int stream_offset, ref AT_PNG_CHUNKS png, byte[] rgPngData, int dwDataLen)
		{
			byte[] array = new byte[80];
			int num = 0;
			int num2 = 0;
			bool flag = false;
			int num3 = 0;
			byte[] array2 = null;
			byte[] outbuf = null;
			int outnbytes = 0;
			int num4 = 0;
			ArrayResizer.a(array, 0, array.Length, (byte)0);
			num = 0;
			while (rgPngData[num4] != 0 && num < 79)
			{
				array[num] = rgPngData[num];
				num++;
				num4++;
			}
			// Leaves when the keyword plus its terminator, flag and method bytes would run past
			// the chunk.
			if (num4 + 3 > dwDataLen)
			{
				return;
			}
			num4++;
			num3++;
			flag = (rgPngData[num4++] != 0);
			num3++;
			_ = rgPngData[num4++];
			num3++;
			num2 = 0;
			// Each string scan is bounded both by the remaining count and by dwDataLen, so a
			// missing terminator stops at the end of the chunk.
			while (num2 < dwDataLen - num3 && num4 + num2 < dwDataLen && rgPngData[num4 + num2] != 0)
			{
				num2++;
			}
			array2 = new byte[num2 + 1];
			ArrayResizer.a(array2, 0, array2.Length, (byte)0);
			for (int i = 0; i < num2; i++)
			{
				array2[i] = rgPngData[i + num4];
			}
			num3 += num2 + 1;
			num4 += num2 + 1;
			num2 = 0;
			while (num2 < dwDataLen - num3 && num2 + num4 < dwDataLen && rgPngData[num2 + num4] != 0)
			{
				num2++;
			}
			array2 = new byte[num2 + 1];
			ArrayResizer.a(array2, 0, array2.Length, (byte)0);
			for (int j = 0; j < num2; j++)
			{
				array2[j] = rgPngData[j + num4];
			}
			num3 += num2 + 1;
			num4 += num2 + 1;
			if (flag)
			{
				Inflate(stream, stream_offset + num3, dwDataLen - num3, ref outbuf, ref outnbytes);
				return;
			}
			outbuf = rgPngData;
			outnbytes = dwDataLen - num3;
		}

		/// <summary>
		/// Seeks to stream_offset, checks the two header bytes of the zlib stream there and
		/// inflates the rest into a growing buffer. A header with the dictionary bit set, a sum not
		/// divisible by 31 or a method other than 8 skips decoding: the result is 0 with outbuf
		/// null, so callers must test outbuf too.
		/// </summary>
		private int Inflate(EndianStream stream, int stream_offset, int stream_length, ref byte[] outbuf, ref int outnbytes)
		{
			int num = 0;
			bool flag = false;
			byte b = 0;
			byte b2 = 0;
			int num4 = 0;
			DeflateCodec.DFL_WND_SIZE wnd_size = DeflateCodec.DFL_WND_SIZE.DFL_WND_0K;
			ImageGear.Core.IGByteOrder iGByteOrder = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
			DeflateCodec.DeflateState pInfo = new DeflateCodec.DeflateState();
			pInfo.Empty();
			long nValue = 0L;
			int num2 = (int)stream.Position;
			int num3 = 0;
			byte[] array = null;
			outbuf = null;
			outnbytes = 0;
			stream.Seek((long)stream_offset, ImageGear.Core.IGSeekOrigin.BEGIN);
			iGByteOrder = stream.ByteOrder;
			b = (byte)stream.ReadByte();
			b2 = (byte)stream.ReadByte();
			num4 += 2;
			if ((b2 & 0x20) != 0)
			{
				flag = true;
			}
			if (num4 != 2 || (b * 256 + b2) % 31 != 0)
			{
				flag = true;
			}
			if ((b & 0xF) != 8)
			{
				flag = true;
			}
			// The window size comes from the header's upper nibble plus 8.
			wnd_size = (DeflateCodec.DFL_WND_SIZE)((short)((uint)b >> 4) + 8);
			pInfo.Empty();
			// The two header bytes are already consumed, so 2 less is left for the compressed
			// data.
			pInfo.dwChunkBufSize = stream_length - 2;
			if (!flag)
			{
				num += DeflateCodec.a(ref pInfo, stream, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS, 0, wnd_size, 16384, 0);
			}
			if (num == 0 && !flag)
			{
				num += DeflateCodec.a(ref pInfo, 32768L, ref nValue);
				// Each round grows the buffer by nValue plus 2 spare bytes and hands it the offset
				// num3, then adds nValue to num3; the loop ends when nValue is 0 or any call
				// reports nonzero.
				while (num == 0 && nValue != 0)
				{
					if (array == null)
					{
						array = new byte[nValue + 2];
					}
					else
					{
						array = (byte[])ArrayResizer.Resize(array, (int)((long)num3 + nValue + 2));
					}
					if (array == null)
					{
						num++;
					}
					else
					{
						ArrayResizer.a(array, num3, (int)nValue + 2, (byte)0);
						num += DeflateCodec.a(ref pInfo, array, (long)num3, nValue);
						num3 += (int)nValue;
					}
					num += DeflateCodec.a(ref pInfo, 32768L, ref nValue);
				}
			}
			if (num == 0 && !flag)
			{
				outbuf = array;
				outnbytes = num3;
			}
			DeflateCodec.a(ref pInfo);
			// Position and byte order are restored, so ReadChunks can continue from where it
			// called.
			stream.Seek((long)num2, ImageGear.Core.IGSeekOrigin.BEGIN);
			stream.ByteOrder = iGByteOrder;
			return num;
		}

		/// <summary>
		/// Decodes only when ReadChunks saw an IDAT chunk; with offset 0 the DIB is left as it was.
		/// </summary>
		public override void DecodePixels(ImageGear.Core.ImGearRasterPage inPage, EndianStream stream, FormatInfoBase inHeader)
		{
			PngReadContainer container = (PngReadContainer)inHeader;
			ImageGear.Core.ImGearDIB dib = inPage.DIB;
			if (container.a.PNG_Img_Offset != 0)
			{
				stream.Seek(container.a.PNG_Img_Offset, ImageGear.Core.IGSeekOrigin.BEGIN);
				DecodeImage(stream, ref container.a.PNG_hdr, ref container.a, ref dib);
			}
		}

		private int DecodeImage(EndianStream ios_Img, ref PNGIMAGEHEADER IMAGEHEADER, ref AT_PNG_CHUNKS png_header, ref ImageGear.Core.ImGearDIB lpDIB_Img)
		{
			// Pass tables run 1..7; index 0 of each table is never read because the loop starts at
			// pass 1.
			PNG_RECT[] passes = new PNG_RECT[8];
			short pass = 0;
			// Start rows and row steps are in units of even-row buffer entries: buffer entry k
			// holds image row 2k, e.g. pass 3 starts at image row 4, which is buffer 2, stepping 8
			// rows or 4 entries. Columns are in image pixels.
			byte[] passStartRow = new byte[8]
			{
				15,
				0,
				0,
				2,
				0,
				1,
				0,
				1
			};
			byte[] passStartColumn = new byte[8]
			{
				15,
				0,
				4,
				0,
				2,
				0,
				1,
				0
			};
			byte[] passRowStep = new byte[8]
			{
				15,
				4,
				4,
				4,
				2,
				2,
				1,
				1
			};
			byte[] passColumnStep = new byte[8]
			{
				15,
				8,
				8,
				4,
				4,
				2,
				2,
				1
			};
			short bufferRow = 0;
			short column = 0;
			short pixel;
			System.Array[] evenRows = null;
			System.Array[] evenAlphaRows = null;
			byte[] rawRow;
			byte[] pixelRow;
			byte[] alphaRow;
			byte[] prevRow;
			byte[] swapRow;
			int rowBytes;
			int maxRowBytes;
			int pixelRowSize;
			int alphaRowSize;
			short index;
			short imageRow = 0;
			int rowCount;
			byte bytesPerPixel;
			int errors = 0;
			DeflateCodec.DeflateState pInfo = new DeflateCodec.DeflateState();
			pInfo.Empty();
			bool keepAlpha = png_header.bKeepAlpha;
			// Row length includes the leading filter byte.
			rowBytes = RowBytes(ref IMAGEHEADER);
			maxRowBytes = rowBytes;
			// prevRow starts zeroed, so Up, Average and Paeth see zeros above the first row.
			rawRow = new byte[rowBytes];
			prevRow = new byte[rowBytes];
			ArrayResizer.a(prevRow, 0, rowBytes, (byte)0);
			ImageGear.Core.ImGearColorSpace colorSpace = lpDIB_Img.ColorSpace;
			// Alpha is split into its own row only when the DIB carries alpha and the caller asked
			// to keep it; otherwise keepAlpha is forced false so UnfilterRow blends alpha onto the
			// background.
			if ((colorSpace.Value == ImageGear.Core.ImGearColorSpaceIDs.GyA || lpDIB_Img.ColorSpace.Value == ImageGear.Core.ImGearColorSpaceIDs.RGBA) && keepAlpha)
			{
				alphaRowSize = RowSize(lpDIB_Img.Width, lpDIB_Img.ChannelDepths[lpDIB_Img.ChannelCount - 1]);
				alphaRow = new byte[alphaRowSize];
			}
			else
			{
				alphaRowSize = 0;
				alphaRow = null;
				keepAlpha = false;
			}
			pixelRowSize = RowSize(lpDIB_Img.Width, lpDIB_Img.BitDepth);
			if (alphaRowSize != 0)
			{
				// With a separate alpha row the pixel row excludes alpha bits; RowSize rounds both
				// up to a 32-bit boundary.
				pixelRowSize = RowSize(lpDIB_Img.Width, lpDIB_Img.BitDepth - lpDIB_Img.ChannelDepths[lpDIB_Img.ChannelCount - 1]);
			}
			pixelRow = new byte[pixelRowSize];
			rowCount = (short)lpDIB_Img.Height;
			pInfo.Empty();
			// Setting a mode other than uncompress makes the first ReadRow call run InitInflate on
			// the IDAT data.
			pInfo.nMode = DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESSED;
			if (IMAGEHEADER.interlace_type == 1)
			{
				// One buffer per even image row, rounded to a multiple of 4; e.g. height 5 gives
				// (5 + 7) / 8 * 4 = 4 entries for rows 0, 2, 4 and a spare.
				int bufferCount = (rowCount + 7) / 8 * 4;
				evenRows = new System.Array[bufferCount];
				for (index = 0; index < bufferCount; index++)
				{
					evenRows[index] = new byte[pixelRowSize];
					ArrayResizer.a((byte[])evenRows[index], 0, ((byte[])evenRows[index]).Length, (byte)255);
				}
				evenAlphaRows = new System.Array[bufferCount];
				for (index = 0; index < bufferCount; index++)
				{
					if (keepAlpha)
					{
						evenAlphaRows[index] = new byte[alphaRowSize];
						ArrayResizer.a((byte[])evenAlphaRows[index], 0, ((byte[])evenAlphaRows[index]).Length, (byte)255);
					}
					else
					{
						evenAlphaRows[index] = null;
					}
				}
				ComputePasses(ref passes, ref IMAGEHEADER);
				for (pass = 1; pass <= 7; pass++)
				{
					if (passes[pass].xPixels == 0)
					{
						continue;
					}
					// Filters restart at each pass, so the previous row is cleared before the
					// pass's first row.
					for (index = 0; index < maxRowBytes; index++)
					{
						prevRow[index] = 0;
					}
					// Passes have their own row byte counts and row counts from ComputePasses; a
					// pass with no pixels is skipped above.
					rowBytes = passes[pass].Width;
					rowCount = passes[pass].Height;
					bufferRow = passStartRow[pass];
					index = 0;
					imageRow = 0;
					for (; rowCount > 0; rowCount--)
					{
						errors += ReadRow(ios_Img, ref pInfo, ref rawRow, rowBytes);
						// Filter stride from the pass's row size, e.g. 8-bit RGB with 2 pixels
						// gives (7 - 1) / 2 = 3; sub-byte depths would give 0, which is raised to
						// 1.
						bytesPerPixel = (byte)((rowBytes - 1) / passes[pass].xPixels);
						if (bytesPerPixel == 0)
						{
							bytesPerPixel = 1;
						}
						UnfilterRow(rawRow, prevRow, pixelRow, alphaRow, rowBytes, bytesPerPixel, ref png_header, ref png_header.PNG_hdr, keepAlpha);
						if (pass < 7)
						{
							column = passStartColumn[pass];
							for (index = 0; index < passes[pass].xPixels; index++)
							{
								// Gray, palette and gray-alpha color data are copied pixel by
								// pixel at ChannelDepths[0] bits; RGB copies 3 * depth / 8 bytes
								// per pixel.
								if (lpDIB_Img.ChannelCount <= 2)
								{
									pixel = GetPixel(pixelRow, (byte)lpDIB_Img.ChannelDepths[0], index);
									SetPixel((byte[])evenRows[bufferRow], (byte)lpDIB_Img.ChannelDepths[0], column, pixel);
								}
								else
								{
									int pixelBytes = lpDIB_Img.ChannelDepths[0] * 3 / 8;
									int channelBytes = lpDIB_Img.ChannelDepths[0] / 8;
									for (int i = 0; i < pixelBytes; i++)
									{
										((byte[])evenRows[bufferRow])[column * channelBytes * 3 + i] = pixelRow[index * channelBytes * 3 + i];
									}
								}
								// Alpha is one byte per pixel up to 8 bits and two bytes at 16
								// bits.
								if (keepAlpha)
								{
									if (lpDIB_Img.ChannelDepths[0] <= 8)
									{
										((byte[])evenAlphaRows[bufferRow])[column] = alphaRow[index];
									}
									else
									{
										((byte[])evenAlphaRows[bufferRow])[column * 2] = alphaRow[index * 2];
										((byte[])evenAlphaRows[bufferRow])[column * 2 + 1] = alphaRow[index * 2 + 1];
									}
								}
								column += passColumnStep[pass];
							}
							bufferRow += passRowStep[pass];
						}
						else
						{
							// Pass 7 carries every odd image row: before each one, the buffered
							// even row above it is written, then the pass-7 row itself.
							if (imageRow < (short)IMAGEHEADER.height)
							{
								WriteRow(lpDIB_Img, imageRow, (byte[])evenRows[index], (byte[])evenAlphaRows[index]);
								index++;
								imageRow++;
							}
							if (imageRow < (short)IMAGEHEADER.height)
							{
								WriteRow(lpDIB_Img, imageRow, pixelRow, alphaRow);
								imageRow++;
							}
						}
						// Unfiltering happens in place in rawRow, so after the swap prevRow holds
						// the reconstructed row the next row's filter needs, and rawRow reuses the
						// old buffer; the swap must come after UnfilterRow.
						swapRow = rawRow;
						rawRow = prevRow;
						prevRow = swapRow;
					}
				}
				// An odd height leaves the last even row buffered once pass 7 ends; e.g. height 5
				// writes rows 0 to 3 in pass 7 and row 4 here.
				if (pass >= 7 && imageRow == IMAGEHEADER.height - 1)
				{
					WriteRow(lpDIB_Img, imageRow, (byte[])evenRows[index], (byte[])evenAlphaRows[index]);
					index++;
					imageRow++;
				}
				for (index = 0; index < (short)bufferCount; index++)
				{
					evenRows[index] = null;
				}
			}
			else
			{
				// Non-interlaced rows are decoded top to bottom and stop at the first ReadRow
				// error.
				for (rowCount = 0; rowCount < IMAGEHEADER.height && errors == 0; rowCount++)
				{
					errors += ReadRow(ios_Img, ref pInfo, ref rawRow, rowBytes);
					bytesPerPixel = (byte)((rowBytes - 1) / IMAGEHEADER.width);
					if (bytesPerPixel == 0)
					{
						bytesPerPixel = 1;
					}
					UnfilterRow(rawRow, prevRow, pixelRow, alphaRow, rowBytes, bytesPerPixel, ref png_header, ref png_header.PNG_hdr, keepAlpha);
					swapRow = rawRow;
					rawRow = prevRow;
					prevRow = swapRow;
					WriteRow(lpDIB_Img, rowCount, pixelRow, alphaRow);
				}
			}
			if (pInfo.lpCBreadData != null)
			{
				ReleaseReader(pInfo.lpCBreadData);
			}
			DeflateCodec.a(ref pInfo);
			// The stream is left in big-endian order rather than the order it had on entry.
			ios_Img.ByteOrder = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
			return 0;
		}

		/// <summary>
		/// Copies one decoded row into the DIB, chosen by the first channel's depth; alpha, when
		/// given, is interleaved after the color samples.
		/// </summary>
		private static void WriteRow(ImageGear.Core.ImGearDIB lpDIB_Img, int dwPixelPos, byte[] lpPixelRow, byte[] lpPixelRow_alpha)
		{
			ImageGear.Core.ImGearArrayRef raster = lpDIB_Img.GetRaster(dwPixelPos);
			int num = lpPixelRow.GetLength(0);
			bool flag = lpPixelRow_alpha != null;
			switch (lpDIB_Img.ChannelDepths[0])
			{
			// 1-bit DIBs must be RunLengthDib; the row goes through the PixelStorage calls and is
			// stored as the PixelStorage.PackRow result in RowRuns.
			case 1:
			{
				RunLengthDib rowWriter = (RunLengthDib)lpDIB_Img;
				int[] array = PixelStorage.b(rowWriter.Width);
				PixelStorage.a(lpPixelRow, 0, array, rowWriter.Width);
				rowWriter.RowRuns[dwPixelPos] = PixelStorage.PackRow(array);
				break;
			}
			case 4:
			{
				// 4-bit DIBs must be ArrayDIB; the row passes through PixelConverter.g.
				ArrayDIB dibBuffer = (ArrayDIB)lpDIB_Img;
				if (!flag)
				{
					PixelConverter.g(lpPixelRow, 0, (byte[])raster.Content, raster.Offset, dibBuffer.Width);
					break;
				}
				byte[] array3 = new byte[dibBuffer.Width];
				PixelConverter.g(lpPixelRow, 0, array3, 0, dibBuffer.Width);
				for (int j = 0; j < dibBuffer.Width; j++)
				{
					((byte[])raster.Content)[raster.Offset + j] = array3[j];
					((byte[])raster.Content)[raster.Offset + j + 1] = (byte)(255 - lpPixelRow_alpha[j]);
				}
				break;
			}
			case 8:
				// 8-bit color rows without alpha are copied whole and then passed to
				// PixelConverter.b; with alpha each pixel is written as 3 color bytes followed by
				// its alpha byte.
				if (lpDIB_Img.ChannelCount > 2)
				{
					ArrayDIB dibBuffer = (ArrayDIB)lpDIB_Img;
					if (!flag)
					{
						for (int i = 0; i < num; i++)
						{
							((byte[])raster.Content)[raster.Offset + i] = lpPixelRow[i];
						}
						PixelConverter.b((byte[])raster.Content, raster.Offset, dibBuffer.Width);
						break;
					}
					for (int l = 0; l < dibBuffer.Width; l++)
					{
						((byte[])raster.Content)[raster.Offset + l * 4] = lpPixelRow[l * 3];
						((byte[])raster.Content)[raster.Offset + l * 4 + 1] = lpPixelRow[l * 3 + 1];
						((byte[])raster.Content)[raster.Offset + l * 4 + 2] = lpPixelRow[l * 3 + 2];
						((byte[])raster.Content)[raster.Offset + l * 4 + 3] = lpPixelRow_alpha[l];
					}
				}
				else if (!flag)
				{
					for (int k = 0; k < num; k++)
					{
						((byte[])raster.Content)[raster.Offset + k] = lpPixelRow[k];
					}
				}
				else
				{
					// 8-bit gray with alpha interleaves gray and alpha bytes, two per pixel.
					int num2 = 0;
					for (int m = 0; m < lpDIB_Img.Width; m++)
					{
						((byte[])raster.Content)[raster.Offset + num2] = lpPixelRow[m];
						((byte[])raster.Content)[raster.Offset + num2 + 1] = lpPixelRow_alpha[m];
						num2 += 2;
					}
				}
				break;
			case 16:
			{
				// 16-bit rasters are short arrays; every two row bytes are combined big-endian
				// into one short.
				ImageGear.Core.IGByteOrder order = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
				if (lpDIB_Img.ChannelCount > 2)
				{
					ArrayDIB dibBuffer = (ArrayDIB)lpDIB_Img;
					int num2;
					if (!flag)
					{
						num2 = 0;
						for (int i = 0; i < num; i += 2)
						{
							((short[])raster.Content)[raster.Offset + num2] = ByteConverter.ReadInt16(lpPixelRow, i, order);
							num2++;
						}
						return;
					}
					// 16-bit RGBA writes four shorts per pixel, taking three from the color row
					// and one from the alpha row.
					int pixelPos = 0;
					int alphaPos = 0;
					for (int n = 0; n < dibBuffer.Width; n++)
					{
						((short[])raster.Content)[raster.Offset + n * 4] = ByteConverter.ReadInt16(lpPixelRow, pixelPos, order);
						pixelPos += 2;
						((short[])raster.Content)[raster.Offset + n * 4 + 1] = ByteConverter.ReadInt16(lpPixelRow, pixelPos, order);
						pixelPos += 2;
						((short[])raster.Content)[raster.Offset + n * 4 + 2] = ByteConverter.ReadInt16(lpPixelRow, pixelPos, order);
						pixelPos += 2;
						((short[])raster.Content)[raster.Offset + n * 4 + 3] = ByteConverter.ReadInt16(lpPixelRow_alpha, alphaPos, order);
						alphaPos += 2;
					}
				}
				else if (!flag)
				{
					for (int num6 = 0; num6 < lpDIB_Img.Width; num6++)
					{
						((short[])raster.Content)[raster.Offset + num6] = ByteConverter.ReadInt16(lpPixelRow, num6 * 2, order);
					}
				}
				else
				{
					for (int num7 = 0; num7 < lpDIB_Img.Width; num7++)
					{
						((short[])raster.Content)[raster.Offset + num7 * 2] = ByteConverter.ReadInt16(lpPixelRow, num7 * 2, order);
						((short[])raster.Content)[raster.Offset + num7 * 2 + 1] = ByteConverter.ReadInt16(lpPixelRow_alpha, num7 * 2, order);
					}
				}
				break;
			}
			}
		}

		/// <summary>
		/// The IDAT reader is stored boxed in the deflate state; unboxing gives a copy, so it is
		/// written back after reading or the advanced counters would be lost.
		/// </summary>
		private static int ReadCompressedData(ref DeflateCodec.DeflateState lpInputInfo, byte[] buffer, int dst_offset, long nBytesToRead)
		{
			PNG_IDAT_STREAM idatStream = (PNG_IDAT_STREAM)lpInputInfo.lpCBreadData;
			int num = (int)idatStream.Read(buffer, dst_offset, nBytesToRead);
			lpInputInfo.lpCBreadData = idatStream;
			return num;
		}

		/// <summary>
		/// Opens an IDAT reader with a 32 KB buffer at the stream's position and checks the two
		/// header bytes as Inflate does; any failure returns a nonzero count. The reader is copied
		/// into the deflate state only after those two bytes are read, so its counters start past
		/// them.
		/// </summary>
		private static int InitInflate(EndianStream stream, ref DeflateCodec.DeflateState pInfo)
		{
			byte one_bit_val = 0;
			byte one_bit_val2 = 0;
			DeflateCodec.DFL_WND_SIZE wnd_size = DeflateCodec.DFL_WND_SIZE.DFL_WND_0K;
			int num = 0;
			byte data = 0;
			PNG_IDAT_STREAM one_instance = default(PNG_IDAT_STREAM);
			one_instance.Open(stream, 32768L);
			if (one_instance.ReadByte(ref data))
			{
				one_bit_val = data;
				if (one_instance.ReadByte(ref data))
				{
					one_bit_val2 = data;
					if ((one_bit_val2 & 0x20) != 0)
					{
						num++;
					}
					if (num == 0)
					{
						if ((one_bit_val * 256 + one_bit_val2) % 31 != 0)
						{
							num++;
						}
						else
						{
							if ((one_bit_val & 0xF) != 8)
							{
								num++;
							}
							wnd_size = (DeflateCodec.DFL_WND_SIZE)((short)((uint)one_bit_val >> 4) + 8);
						}
					}
					if (num == 0)
					{
						pInfo.Empty();
						pInfo.dwChunkBufSize = 32768L;
						// Compressed bytes then come from ReadCompressedData through the reader
						// just stored, not directly from the stream.
						pInfo.pfnDflDataRead = new DeflateCodec.bq(ReadCompressedData);
						pInfo.lpCBreadData = new PNG_IDAT_STREAM(ref one_instance);
						num += DeflateCodec.a(ref pInfo, stream, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS, 0, wnd_size, 16384, 0);
						pInfo.bIsEOD = false;
					}
				}
				else
				{
					num++;
				}
			}
			else
			{
				num++;
			}
			return num;
		}

		/// <summary>
		/// Fills outbuf with exactly outnbytes bytes, the filter byte included, initializing the
		/// inflater when its mode is not uncompress. Returns the sum of error counts, 0 on success.
		/// </summary>
		internal static int ReadRow(EndianStream stream, ref DeflateCodec.DeflateState pInfo, ref byte[] outbuf, int outnbytes)
		{
			long nValue = 0L;
			int num = 0;
			if (pInfo.nMode != DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
			{
				num += InitInflate(stream, ref pInfo);
				if (num != 0)
				{
					return num;
				}
			}
			num += DeflateCodec.a(ref pInfo, (long)outnbytes, ref nValue);
			if (num != 0)
			{
				return num;
			}
			// num2 tracks how much of outbuf the pieces have covered: each round hands the call
			// outbuf, num2 and nValue, then adds nValue, until the remainder fits and is requested
			// at num2.
			if (nValue < outnbytes)
			{
				int num2 = 0;
				while (num2 + nValue < outnbytes)
				{
					num += DeflateCodec.a(ref pInfo, outbuf, (long)num2, nValue);
					num2 += (int)nValue;
					if (pInfo.nMode != DeflateCodec.DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
					{
						num += InitInflate(stream, ref pInfo);
						if (num != 0)
						{
							return num;
						}
					}
					num += DeflateCodec.a(ref pInfo, (long)outnbytes, ref nValue);
				}
				num += DeflateCodec.a(ref pInfo, outbuf, (long)num2, (long)outnbytes - (long)num2);
			}
			else
			{
				num += DeflateCodec.a(ref pInfo, outbuf, 0L, (long)outnbytes);
			}
			return num;
		}

		private static void ReleaseReader(object lpCBreadData)
		{
		}

		/// <summary>
		/// Reverses the row's filter in place from byte 1, then converts the unfiltered bytes into
		/// in_row_buf without the filter byte. Filter type 0 and unknown types leave the bytes as
		/// they are.
		/// </summary>
		private void UnfilterRow(byte[] io_buffer, byte[] prev_row_buf, byte[] in_row_buf, byte[] alpha_row_buf, int buffer_size, byte byteAdv, ref AT_PNG_CHUNKS png_chunks, ref PNGIMAGEHEADER hdr, bool bIsAlpha)
		{
			int i;
			switch (io_buffer[0])
			{
			case 1:
				FilterSub(io_buffer, buffer_size, byteAdv);
				break;
			case 2:
				FilterUp(io_buffer, prev_row_buf, buffer_size);
				break;
			case 3:
				FilterAverage(io_buffer, prev_row_buf, buffer_size, byteAdv);
				break;
			case 4:
				FilterPaeth(io_buffer, prev_row_buf, buffer_size, byteAdv);
				break;
			}
			switch (hdr.color_type)
			{
			case IGPNGColorFormat.PNG_CT_GRAY:
				switch (hdr.bit_depth)
				{
				case 2:
					// 2-bit gray is widened into one nibble per pixel, matching the 4-bit channel
					// CreatePage chose.
					Expand2BitPixels(io_buffer, in_row_buf, buffer_size);
					break;
				case 16:
					Copy16BitGray(io_buffer, in_row_buf, buffer_size);
					break;
				default:
					for (i = 1; i < buffer_size; i++)
					{
						in_row_buf[i - 1] = io_buffer[i];
					}
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_COLOR:
				switch (hdr.bit_depth)
				{
				case 8:
					// 8-bit RGB is written in reversed byte order per pixel; 16-bit RGB keeps its
					// order.
					SwapRgb8(io_buffer, in_row_buf, buffer_size, 0);
					break;
				case 16:
					CopyRgb16(io_buffer, in_row_buf, buffer_size, 0);
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_PALETTE:
				switch (hdr.bit_depth)
				{
				case 2:
					Expand2BitPixels(io_buffer, in_row_buf, buffer_size);
					break;
				default:
					System.Array.Copy(io_buffer, 1, in_row_buf, 0, buffer_size - 1);
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
				switch (hdr.bit_depth)
				{
				case 8:
					// Alpha either goes to its own buffer or is blended onto the background,
					// depending on the keepAlpha decision in DecodeImage.
					if (bIsAlpha)
					{
						SplitGrayAlpha8(io_buffer, in_row_buf, alpha_row_buf, buffer_size);
					}
					else
					{
						BlendGrayAlpha8(io_buffer, in_row_buf, buffer_size, ref png_chunks.PNG_bkgd);
					}
					break;
				case 16:
					if (bIsAlpha)
					{
						SplitGrayAlpha16(io_buffer, in_row_buf, alpha_row_buf, buffer_size);
					}
					else
					{
						BlendGrayAlpha16(io_buffer, in_row_buf, buffer_size, ref png_chunks.PNG_bkgd);
					}
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
				switch (hdr.bit_depth)
				{
				case 8:
					if (bIsAlpha)
					{
						SplitRgbAlpha8(io_buffer, in_row_buf, alpha_row_buf, buffer_size);
					}
					else
					{
						BlendRgbAlpha8(io_buffer, in_row_buf, buffer_size, ref png_chunks.PNG_bkgd);
					}
					break;
				case 16:
					if (bIsAlpha)
					{
						SplitRgbAlpha16(io_buffer, in_row_buf, alpha_row_buf, buffer_size);
					}
					else
					{
						BlendRgbAlpha16(io_buffer, in_row_buf, buffer_size, ref png_chunks.PNG_bkgd);
					}
					break;
				}
				break;
			}
		}

		/// <summary>
		/// Bytes 1..bpp have no left neighbor and stay as they are; each later byte adds the byte
		/// bpp to its left, wrapping at 256.
		/// </summary>
		private void FilterSub(byte[] io_buffer, int size, byte bpp)
		{
			for (int i = 1 + bpp; i < size; i++)
			{
				io_buffer[i] = (byte)((io_buffer[i] + io_buffer[i - bpp]) % 256);
			}
		}

		/// <summary>
		/// Adds the byte above, wrapping at 256; prev must hold the previous unfiltered row
		/// including its filter byte slot.
		/// </summary>
		private void FilterUp(byte[] io_buffer, byte[] prev, int size)
		{
			for (int i = 1; i < size; i++)
			{
				io_buffer[i] = (byte)((io_buffer[i] + prev[i]) % 256);
			}
		}

		/// <summary>
		/// Adds the floor of the average of left and above; the first bpp bytes use half of above
		/// only. Example: raw 10, above 200, left 100 gives 10 + 150 = 160.
		/// </summary>
		private void FilterAverage(byte[] io_buffer, byte[] prev, int size, int bpp)
		{
			for (int i = 1; i < size; i++)
			{
				if (i <= bpp)
				{
					io_buffer[i] = (byte)((io_buffer[i] + prev[i] / 2) % 256);
				}
				else
				{
					io_buffer[i] = (byte)((io_buffer[i] + (prev[i] + io_buffer[i - bpp]) / 2) % 256);
				}
			}
		}

		/// <summary>
		/// Estimates left + up - upLeft and returns whichever neighbor is closest, preferring left,
		/// then up, on ties. Example: left 10, up 20, upLeft 15 gives an estimate of 15 and
		/// distances 5, 5, 0, so upLeft.
		/// </summary>
		private byte PaethPredictor(byte left, byte up, byte upLeft)
		{
			int num = left + up - upLeft;
			int num2 = Math.Abs(num - left);
			int num3 = Math.Abs(num - up);
			int num4 = Math.Abs(num - upLeft);
			if (num2 <= num3 && num2 <= num4)
			{
				return left;
			}
			if (num3 <= num4)
			{
				return up;
			}
			return upLeft;
		}

		/// <summary>
		/// Within the first bpp bytes left and upLeft count as 0, so the predictor reduces to up.
		/// </summary>
		private void FilterPaeth(byte[] io_buffer, byte[] prev, int size, byte bpp)
		{
			for (int i = 1; i < size; i++)
			{
				byte raw = io_buffer[i];
				byte up = prev[i];
				byte left;
				byte upLeft;
				if (i > bpp)
				{
					left = io_buffer[i - bpp];
					upLeft = prev[i - bpp];
				}
				else
				{
					upLeft = 0;
					left = 0;
				}
				byte predictor = PaethPredictor(left, up, upLeft);
				io_buffer[i] = (byte)((predictor + raw) % 256);
			}
		}

		/// <summary>
		/// Rounds a row up to a whole number of 32-bit words: width 10 at 24 bits gives (240 + 31)
		/// &amp; -32 = 256 bits, 32 bytes. Depths between 9 and 15 are treated as 16.
		/// </summary>
		private int RowSize(int width, int bpc)
		{
			if (bpc > 8 && bpc < 16)
			{
				bpc = 16;
			}
			int result = (int)(((long)(width * bpc + 31)) & -32L) >> 3;
			return result;
		}

		/// <summary>
		/// Copies byte pairs after the filter byte, shifting the row left by one byte.
		/// </summary>
		private static void Copy16BitGray(byte[] in_buffer, byte[] out_buffer, int buffer_size)
		{
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				out_buffer[num2++] = in_buffer[num];
				out_buffer[num2++] = in_buffer[num + 1];
				num += 2;
			}
		}

		/// <summary>
		/// Each input byte holds four 2-bit values and becomes two output bytes with one value per
		/// nibble, unscaled. Example: 0xE4 (values 3, 2, 1, 0) gives 0x32 and 0x10; the output is
		/// twice as long as the data after the filter byte.
		/// </summary>
		private static void Expand2BitPixels(byte[] in_buffer, byte[] out_buffer, int buffer_size)
		{
			for (int i = 1; i < buffer_size; i++)
			{
				byte bmask = 192;
				int num = in_buffer[i];
				int num2 = 0;
				for (int j = 0; j < 4; j++)
				{
					num2 |= (num & bmask) << (4 - (j + 1)) * 2;
					bmask = (byte)((uint)bmask >> 2);
				}
				out_buffer[i * 2 - 2] = (byte)((num2 & 0xFF00) >> 8);
				out_buffer[i * 2 - 1] = (byte)(num2 & 0xFF);
			}
		}

		/// <summary>
		/// With bytes 0, the only value passed here, each 3-byte pixel is reversed. With bytes 1
		/// the step is 4 and the fourth byte blends each channel against 235.
		/// </summary>
		private static void SwapRgb8(byte[] in_buffer, byte[] out_buffer, int buffer_size, byte bytes)
		{
			byte b = byte.MaxValue;
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				if (bytes == 1)
				{
					b = in_buffer[num + 3];
					int num3 = in_buffer[num + 2] * b / 255 + (235 - 235 * b / 255);
					out_buffer[num2++] = (byte)num3;
					num3 = in_buffer[num + 1] * b / 255 + (235 - 235 * b / 255);
					out_buffer[num2++] = (byte)num3;
					num3 = in_buffer[num] * b / 255 + (235 - 235 * b / 255);
					out_buffer[num2++] = (byte)num3;
				}
				else
				{
					out_buffer[num2++] = in_buffer[num + 2];
					out_buffer[num2++] = in_buffer[num + 1];
					out_buffer[num2++] = in_buffer[num];
				}
				num += (short)(3 + bytes);
			}
		}

		/// <summary>
		/// Each channel is c * a / 255 + bg * (255 - a) / 255, written in reversed channel order.
		/// Example: c 200, a 128, bg 235 gives 100 + 117 = 217.
		/// </summary>
		private static void BlendRgbAlpha8(byte[] in_buffer, byte[] out_buffer, int buffer_size, ref PNG_BKGD png_back_color)
		{
			byte b = byte.MaxValue;
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				b = in_buffer[num + 3];
				out_buffer[num2++] = (byte)(in_buffer[num + 2] * b / 255 + png_back_color.RGBColor_b2 * (255 - b) / 255);
				out_buffer[num2++] = (byte)(in_buffer[num + 1] * b / 255 + png_back_color.RGBColor_g1 * (255 - b) / 255);
				out_buffer[num2++] = (byte)(in_buffer[num] * b / 255 + png_back_color.RGBColor_r0 * (255 - b) / 255);
				num += 4;
			}
		}

		/// <summary>
		/// Sends gray bytes to out_buffer and alpha bytes to alpha_buf, one per pixel each.
		/// </summary>
		private static void SplitGrayAlpha8(byte[] io_buffer, byte[] out_buffer, byte[] alpha_buf, int buffer_size)
		{
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				out_buffer[num2] = io_buffer[num];
				alpha_buf[num2] = io_buffer[num + 1];
				num += 2;
				num2++;
			}
		}

		/// <summary>
		/// Splits 4-byte pixels into two gray bytes and two alpha bytes, keeping big-endian order.
		/// </summary>
		private static void SplitGrayAlpha16(byte[] io_buffer, byte[] out_buffer, byte[] alpha_buf, int buffer_size)
		{
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				alpha_buf[num2] = io_buffer[num + 2];
				alpha_buf[num2 + 1] = io_buffer[num + 3];
				out_buffer[num2] = io_buffer[num];
				out_buffer[num2 + 1] = io_buffer[num + 1];
				num += 4;
				num2 += 2;
			}
		}

		/// <summary>
		/// Blends gray onto the low byte of RGBColor_r0: a fully transparent pixel becomes the
		/// background, e.g. 235 with the default background.
		/// </summary>
		private static void BlendGrayAlpha8(byte[] io_buffer, byte[] out_buffer, int buffer_size, ref PNG_BKGD lpBackColor)
		{
			int num = lpBackColor.RGBColor_r0 & 0xFF;
			int num2 = 1;
			int num3 = 0;
			while (num2 < buffer_size)
			{
				int num4 = io_buffer[num2 + 1];
				int num5 = (io_buffer[num2] * num4 + (255 - num4) * num) / 255;
				out_buffer[num3] = (byte)num5;
				num2 += 2;
				num3++;
			}
		}

		/// <summary>
		/// Reads a big-endian 16-bit sample and blends it with back by alpha out of 65535; long
		/// arithmetic is needed because 65535 * 65535 overflows int.
		/// </summary>
		private static int Blend16(byte[] buf, int pos, int alpha, int back)
		{
			int value = (buf[pos] << 8) | buf[pos + 1];
			return (int)((value * (long)alpha + (65535 - alpha) * (long)back) / 65535);
		}

		private static void BlendGrayAlpha16(byte[] io_buffer, byte[] out_buffer, int buffer_size, ref PNG_BKGD lpBackColor)
		{
			int num = lpBackColor.RGBColor_r0 & 0xFFFF;
			int num2 = 1;
			int num3 = 0;
			while (num2 < buffer_size)
			{
				int num4 = (io_buffer[num2 + 2] << 8) | io_buffer[num2 + 3];
				int num5 = Blend16(io_buffer, num2, num4, num);
				out_buffer[num3] = (byte)(num5 >> 8);
				out_buffer[num3 + 1] = (byte)num5;
				num2 += 4;
				num3 += 2;
			}
		}

		/// <summary>
		/// Unlike SwapRgb8, the three color bytes keep their order; alpha goes to its own buffer.
		/// </summary>
		private static void SplitRgbAlpha8(byte[] io_buffer, byte[] out_buffer, byte[] alpha_buffer, int buffer_size)
		{
			int num = 1;
			int num2 = 0;
			int num3 = 0;
			while (num < buffer_size)
			{
				alpha_buffer[num3++] = io_buffer[num + 3];
				out_buffer[num2++] = io_buffer[num];
				out_buffer[num2++] = io_buffer[num + 1];
				out_buffer[num2++] = io_buffer[num + 2];
				num += 4;
			}
		}

		/// <summary>
		/// Splits 8-byte pixels into six color bytes and two alpha bytes, all kept big-endian.
		/// </summary>
		private static void SplitRgbAlpha16(byte[] io_buffer, byte[] out_buffer, byte[] alpha_buffer, int buffer_size)
		{
			int num = 1;
			int num2 = 0;
			int num3 = 0;
			while (num < buffer_size)
			{
				alpha_buffer[num3++] = io_buffer[num + 6];
				alpha_buffer[num3++] = io_buffer[num + 7];
				out_buffer[num2++] = io_buffer[num];
				out_buffer[num2++] = io_buffer[num + 1];
				out_buffer[num2++] = io_buffer[num + 2];
				out_buffer[num2++] = io_buffer[num + 3];
				out_buffer[num2++] = io_buffer[num + 4];
				out_buffer[num2++] = io_buffer[num + 5];
				num += 8;
			}
		}

		/// <summary>
		/// The caller passes bytes 0, so the step is 6 and each 16-bit RGB pixel is copied
		/// unchanged.
		/// </summary>
		private static void CopyRgb16(byte[] io_buffer, byte[] out_buffer, int buffer_size, byte bytes)
		{
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				if (bytes == 1)
				{
					_ = io_buffer[num + 6];
					_ = io_buffer[num + 7];
				}
				out_buffer[num2++] = io_buffer[num];
				out_buffer[num2++] = io_buffer[num + 1];
				out_buffer[num2++] = io_buffer[num + 2];
				out_buffer[num2++] = io_buffer[num + 3];
				out_buffer[num2++] = io_buffer[num + 4];
				out_buffer[num2++] = io_buffer[num + 5];
				num += (short)(6 + bytes * 2);
			}
		}

		/// <summary>
		/// Alpha is the big-endian value in bytes 6 and 7 of each pixel; each color channel is
		/// blended with its own masked background value and written big-endian.
		/// </summary>
		private static void BlendRgbAlpha16(byte[] io_buffer, byte[] out_buffer, int buffer_size, ref PNG_BKGD lpBackColor)
		{
			byte b = byte.MaxValue;
			int[] array = new int[3]
			{
				lpBackColor.RGBColor_r0 & 0xFFFF,
				lpBackColor.RGBColor_g1 & 0xFFFF,
				lpBackColor.RGBColor_b2 & 0xFFFF
			};
			int num = 1;
			int num2 = 0;
			while (num < buffer_size)
			{
				b = io_buffer[num + 6];
				int alpha = (b << 8) | io_buffer[num + 7];
				for (int c = 0; c < 3; c++)
				{
					int v = Blend16(io_buffer, num + c * 2, alpha, array[c]);
					out_buffer[num2++] = (byte)(v >> 8);
					out_buffer[num2++] = (byte)v;
				}
				num += 8;
			}
		}

		/// <summary>
		/// Fills, for passes 1..7, pixels per row (xPixels), bytes per row with the filter byte
		/// (Width) and row count (Height). Example: a 10 by 5 image gives pixel counts 2, 1, 3, 2,
		/// 5, 5, 10 and row counts 1, 1, 1, 2, 1, 3, 2.
		/// </summary>
		private void ComputePasses(ref PNG_RECT[] dPass, ref PNGIMAGEHEADER IMAGEHEADER)
		{
			PNGIMAGEHEADER iMAGEHEADER = default(PNGIMAGEHEADER);
			iMAGEHEADER.color_type = IMAGEHEADER.color_type;
			iMAGEHEADER.bit_depth = IMAGEHEADER.bit_depth;
			// The cast binds to the sum before the division, so this is (width + 7) / 8 in integer
			// arithmetic.
			iMAGEHEADER.width = (short)(IMAGEHEADER.width + 7) / 8;
			dPass[1].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[1].Height = (short)((IMAGEHEADER.height + 7) / 8);
			dPass[1].xPixels = (short)iMAGEHEADER.width;
			iMAGEHEADER.width = (short)(IMAGEHEADER.width + 3) / 8;
			dPass[2].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[2].Height = dPass[1].Height;
			dPass[2].xPixels = (short)iMAGEHEADER.width;
			iMAGEHEADER.width = (short)(IMAGEHEADER.width + 3) / 4;
			dPass[3].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[3].Height = (short)((IMAGEHEADER.height + 3) / 8);
			dPass[3].xPixels = (short)iMAGEHEADER.width;
			iMAGEHEADER.width = (short)(IMAGEHEADER.width + 1) / 4;
			dPass[4].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[4].Height = (short)((IMAGEHEADER.height + 3) / 4);
			dPass[4].xPixels = (short)iMAGEHEADER.width;
			iMAGEHEADER.width = (short)(IMAGEHEADER.width + 1) / 2;
			dPass[5].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[5].Height = (short)((IMAGEHEADER.height + 1) / 4);
			dPass[5].xPixels = (short)iMAGEHEADER.width;
			iMAGEHEADER.width = (short)(IMAGEHEADER.width / 2);
			dPass[6].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[6].Height = (short)((IMAGEHEADER.height + 1) / 2);
			dPass[6].xPixels = (short)iMAGEHEADER.width;
			iMAGEHEADER.width = (short)IMAGEHEADER.width;
			dPass[7].Width = (short)RowBytes(ref iMAGEHEADER);
			dPass[7].Height = (short)(IMAGEHEADER.height / 2);
			dPass[7].xPixels = (short)iMAGEHEADER.width;
		}

		/// <summary>
		/// Sub-byte samples are shifted to the top of their byte and then down, e.g. depth 4 at
		/// index 3 in byte 0xAB gives 0x0B. 16-bit samples are read big-endian.
		/// </summary>
		private short GetPixel(byte[] io_buffer, byte bit_depth, int index)
		{
			if (bit_depth <= 8)
			{
				int num = index * bit_depth / 8;
				int num2 = index * bit_depth % 8;
				byte b = io_buffer[num];
				b = (byte)(b << num2);
				b = (byte)((uint)b >> 8 - bit_depth);
				return b;
			}
			int num3 = index * bit_depth / 8;
			short result = ByteConverter.ReadInt16(io_buffer, num3, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
			return result;
		}

		/// <summary>
		/// Clears the target bits, then ORs in the value at its position, high bits first; only
		/// depths 1, 4, 8 and 16 are handled.
		/// </summary>
		private void SetPixel(byte[] io_buffer, byte bit_depth, int index, short one_bit_val)
		{
			byte b = (byte)one_bit_val;
			int num = index * bit_depth / 8;
			int num2 = index * bit_depth % 8;
			switch (bit_depth)
			{
			case 16:
				io_buffer[num + 1] = (byte)one_bit_val;
				io_buffer[num] = (byte)((one_bit_val >> 8) & 0xFF);
				break;
			case 8:
				io_buffer[num] = b;
				break;
			case 4:
			{
				if (num2 == 0)
				{
					io_buffer[num] &= 15;
				}
				else
				{
					io_buffer[num] &= 240;
				}
				// For depth 4 an offset of 0 shifts the value into the high nibble and an offset
				// of 4 leaves it low.
				byte b2 = (byte)((uint)b << (int)(bit_depth - num2));
				io_buffer[num] |= b2;
				break;
			}
			case 1:
				switch (num2)
				{
				case 0:
					io_buffer[num] &= 127;
					break;
				case 1:
					io_buffer[num] &= 191;
					break;
				case 2:
					io_buffer[num] &= 223;
					break;
				case 3:
					io_buffer[num] &= 239;
					break;
				case 4:
					io_buffer[num] &= 247;
					break;
				case 5:
					io_buffer[num] &= 251;
					break;
				case 6:
					io_buffer[num] &= 253;
					break;
				case 7:
					io_buffer[num] &= 254;
					break;
				}
				// For depth 1 the bit at offset n within the byte is bit 7 - n.
				byte b3 = (byte)((uint)b << 7 - num2);
				io_buffer[num] |= b3;
				break;
			}
		}

		/// <summary>
		/// Bytes per row for the header's width and depth, plus one filter byte; e.g. 8-bit RGB
		/// width 10 gives 31 and 1-bit gray width 10 gives 3.
		/// </summary>
		private int RowBytes(ref PNGIMAGEHEADER IMAGEHEADER)
		{
			int num = 0;
			switch (IMAGEHEADER.color_type)
			{
			case IGPNGColorFormat.PNG_CT_GRAY:
				num = (IMAGEHEADER.width * IMAGEHEADER.bit_depth + 7) / 8;
				break;
			case IGPNGColorFormat.PNG_CT_COLOR:
				num = IMAGEHEADER.width * IMAGEHEADER.bit_depth * 3 / 8;
				break;
			case IGPNGColorFormat.PNG_CT_PALETTE:
				num = (IMAGEHEADER.width * IMAGEHEADER.bit_depth + 7) / 8;
				break;
			case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
				num = IMAGEHEADER.width * IMAGEHEADER.bit_depth / 8 * 2;
				break;
			case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
				num = IMAGEHEADER.width * IMAGEHEADER.bit_depth * 4 / 8;
				break;
			}
			num++;
			return num;
		}

		/// <summary>
		/// Writes each short big-endian, high byte first.
		/// </summary>
		private static void WriteWords(short[] inBuff, int src_offset, byte[] outBuff, int dest_offset, int PixValCount)
		{
			for (int i = 0; i < PixValCount; i++)
			{
				outBuff[dest_offset++] = (byte)((inBuff[src_offset + i] >> 8) & 0xFF);
				outBuff[dest_offset++] = (byte)(inBuff[src_offset + i] & 0xFF);
			}
		}

		/// <summary>
		/// Writes filter type 0, then packs one source row for the header's color type and depth;
		/// the source array type follows the depth: int[] for 1-bit, byte[] up to 8 bits, short[]
		/// at 16. Always returns 0.
		/// </summary>
		private static int PackRow(AT_PNGHEADER header, byte[] out_buff, int out_offset, int PixValCount, ImageGear.Core.ImGearArrayRef inData)
		{
			out_buff[out_offset++] = 0;
			int num = 0;
			switch (header.color_type)
			{
			case IGPNGColorFormat.PNG_CT_GRAY:
				switch (header.bits_per_channel)
				{
				case 1:
				{
					int[] array = (int[])inData.Content;
					int num2 = (header.width + 7) / 8;
					PixelStorage.a(array, out_buff, out_offset, header.width);
					break;
				}
				case 4:
					PixelConverter.a((byte[])inData.Content, inData.Offset, out_buff, out_offset, PixValCount, header.width, packedIn0: false);
					break;
				case 8:
					System.Array.Copy((byte[])inData.Content, inData.Offset + num, out_buff, out_offset, header.width);
					break;
				case 16:
					WriteWords((short[])inData.Content, inData.Offset, out_buff, out_offset, header.width);
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_GRAY_ALPHA:
				switch (header.bits_per_channel)
				{
				case 8:
					System.Array.Copy((byte[])inData.Content, inData.Offset + num, out_buff, out_offset, header.width * 2);
					break;
				case 16:
					WriteWords((short[])inData.Content, inData.Offset, out_buff, out_offset, header.width * 2);
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_PALETTE:
				switch (header.bits_per_channel)
				{
				case 1:
				{
					int[] array2 = (int[])inData.Content;
					int num2 = (header.width + 7) / 8;
					PixelStorage.a(array2, out_buff, out_offset, header.width);
					break;
				}
				case 4:
					PixelConverter.a((byte[])inData.Content, inData.Offset, out_buff, out_offset, PixValCount, header.width, packedIn0: false);
					break;
				case 8:
					System.Array.Copy((byte[])inData.Content, inData.Offset + num, out_buff, out_offset, header.width);
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_COLOR:
				switch (header.bits_per_channel)
				{
				case 8:
					System.Array.Copy((byte[])inData.Content, inData.Offset + num, out_buff, out_offset, header.width * 3);
					break;
				case 16:
					WriteWords((short[])inData.Content, inData.Offset, out_buff, out_offset, header.width * 3);
					break;
				}
				break;
			case IGPNGColorFormat.PNG_CT_COLOR_ALPHA:
				switch (header.bits_per_channel)
				{
				case 8:
					System.Array.Copy((byte[])inData.Content, inData.Offset + num, out_buff, out_offset, header.width * 4);
					break;
				case 16:
					WriteWords((short[])inData.Content, inData.Offset, out_buff, out_offset, header.width * 4);
					break;
				}
				break;
			}
			return 0;
		}

		/// <summary>
		/// Stores the value big-endian at offset.
		/// </summary>
		private static void StoreInt32(byte[] stream, int offset, int crc)
		{
			for (int i = 0; i < 4; i++)
			{
				stream[offset + i] = (byte)((crc >> (3 - i) * 8) & 0xFF);
			}
		}

		/// <summary>
		/// Deflates the whole image as one strip, pulling rows through FillRow and flushing output
		/// through FlushIdat, then writes an IEND chunk even if compressor setup failed. Returns
		/// the sum of error codes.
		/// </summary>
		private int Encode(EndianStream ios_Img, ImageGear.Core.ImGearPage outPage, ref AT_PNGHEADER png_info, PngWriteOptions pngEncodeInfo, ConversionResult convInfo, ImageGear.Core.ImGearDIB lpDIB_Img)
		{
			int num3 = 0;
			int num5 = 0;
			int num4;
			int rowSize;
			int result = 0;
			// The strip options are overwritten to one fixed strip, so num3 becomes the full
			// height and num4 the size of the whole image.
			pngEncodeInfo.a.nStripConfig = ImGearPNGStrip.STRIP_FIXED_COUNT;
			pngEncodeInfo.a.nStripCount = 1;
			// A compression level outside 0..9 is replaced with 6.
			if (pngEncodeInfo.a.comp_level < 0 || pngEncodeInfo.a.comp_level > 9)
			{
				pngEncodeInfo.a.comp_level = 6;
			}
			switch (pngEncodeInfo.a.nStripConfig)
			{
			case ImGearPNGStrip.STRIP_FIXED_COUNT:
				num5 = Math.Max(pngEncodeInfo.a.nStripCount, 1);
				num5 = Math.Min(num5, png_info.height);
				num3 = png_info.height / num5;
				break;
			case ImGearPNGStrip.STRIP_FIXED_BUFFER:
				num3 = Math.Max(pngEncodeInfo.a.dwBufferSize / RowSize(lpDIB_Img.Width, lpDIB_Img.BitDepth), 1);
				num5 = (png_info.height + num3 - 1) / num3;
				break;
			}
			rowSize = GetRowBufferSize(ref png_info, lpDIB_Img, null);
			num4 = rowSize * num3;
			DeflateCodec.DeflateState pInfo = new DeflateCodec.DeflateState();
			int nBytesOut = 0;
			short num2 = 0;
			byte[] array = new byte[4];
			result = DeflateCodec.a(ref pInfo, ios_Img, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_COMPRESS, pngEncodeInfo.a.comp_level, DeflateCodec.DFL_WND_SIZE.DFL_WND_32K, 16384, 5);
			if (result == 0)
			{
				AT_PNG_WRITE_TRANSFER_DATA transferData = default(AT_PNG_WRITE_TRANSFER_DATA);
				DeflateCodec.DeflateBuffer buffer = new DeflateCodec.DeflateBuffer();
				transferData.Configure(ios_Img, ref png_info, lpDIB_Img, 32768, convInfo);
				pInfo.pIntPngMemBuf = buffer;
				pInfo._IOdwb_Init(rowSize, 200, lpDIB_Img.Height, lpDIB_Img.Width, transferData, new DeflateCodec.WriteCallback(FillRow), null, 0);
				pInfo.IOb_write_Custom_set(new DeflateCodec.br(FlushIdat), transferData);
				num2 = 30912;
				// Adds 31 minus the remainder so the 16-bit value divides by 31: 30912 leaves 5,
				// so 26 is added, giving 30938, written high byte first.
				num2 = (short)((num2 & 0xFFFF) + ((short)(31 - num2 % 31) & 0xFFFF));
				array[0] = (byte)(num2 >> 8);
				pInfo.IOb_byte_write(array[0]);
				array[1] = (byte)(num2 & 0xFF);
				pInfo.IOb_byte_write(array[1]);
				result += DeflateCodec.a(ref pInfo, num4, ref nBytesOut);
				// The buffer's Adler value follows the compressed data as a dword.
				pInfo.IOb_dword_write(pInfo.pIntPngMemBuf.dwAdler);
				DeflateCodec.a(ref pInfo);
				transferData.Finish();
				pInfo.IOb_write_Custom_set(null, null);
				pInfo.pIntPngMemBuf = null;
			}
			AT_PNGCHUNK aT_PNGCHUNK = default(AT_PNGCHUNK);
			aT_PNGCHUNK.Initialize(TextCodec.GetDefaultBytes("IEND"), null, 0);
			aT_PNGCHUNK.WriteTo(ios_Img);
			return result;
		}

		/// <summary>
		/// Fetches the source row through convInfo.RowFetcher and packs it at buffPosInRow; with no
		/// callback data nothing is written and 0 is returned.
		/// </summary>
		private static int FillRow(ref DeflateCodec.DeflateBuffer lpCBwrittenData, int dwRowIdx, byte[] lpSrcBuff, int buffPosInRow, int dwByteCnt)
		{
			int num = 0;
			if (lpCBwrittenData != null)
			{
				AT_PNG_WRITE_TRANSFER_DATA lpImgData = (AT_PNG_WRITE_TRANSFER_DATA)lpCBwrittenData.lpImgData;
				ImageGear.Core.ImGearArrayRef pntData = lpImgData.convInfo.RowFetcher(lpImgData.lpDIB_Img, dwRowIdx, lpImgData.convInfo);
				num += PackRow(lpImgData.lpHdr_Img, lpSrcBuff, buffPosInRow, dwByteCnt, pntData);
			}
			return num;
		}

		/// <summary>
		/// Writes the pending bytes, buffer_size minus length, as IDAT chunks of at most
		/// dwChunkSize bytes each with their own CRC, e.g. 70000 bytes with 32768 give 32768, 32768
		/// and 4464. Then marks the buffer empty and returns 1.
		/// </summary>
		private static int FlushIdat(ref DeflateCodec.AT_IOBUFFER pntBuff)
		{
			int num = 1;
			AT_PNG_WRITE_TRANSFER_DATA transferData = (AT_PNG_WRITE_TRANSFER_DATA)pntBuff.lpDataCB;
			int num2 = pntBuff.buffer_size - pntBuff.length;
			byte[] buffer = pntBuff.buffer;
			int num3 = 0;
			int num4 = transferData.dwChunkSize;
			int nSizeRead = 0;
			int num5 = 0;
			byte[] data = TextCodec.GetDefaultBytes("IDAT");
			while (num2 > 0)
			{
				nSizeRead = Math.Min(num4, num2);
				num5 = DeflateCodec.b(-1, data, 0, 4);
				num5 = DeflateCodec.b(num5, buffer, num3, nSizeRead);
				num5 = (int)((long)num5 ^ 0xFFFFFFFFu);
				WriteChunk(pntBuff.ios, data, buffer, num3, nSizeRead, num5);
				num3 += nSizeRead;
				num2 -= nSizeRead;
			}
			pntBuff.length = pntBuff.buffer_size;
			pntBuff.cur_index = 0;
			return num;
		}

		/// <summary>
		/// Deflates a whole byte array into memory with the same 2-byte header and trailing dword
		/// as Encode. The output buffer is fixed at the larger of the source length and 8192 bytes,
		/// then cut to the bytes written.
		/// </summary>
		private static byte[] CompressBuffer(byte[] lpSourceBuff, PngWriteOptions pngEncodeInfo)
		{
			int num = Math.Max(lpSourceBuff.Length, 8192);
			byte[] array = new byte[num];
			ArrayResizer.a(array, 0, array.Length, (byte)0);
			int nBytesOut = 0;
			short num2 = 0;
			byte[] array2 = new byte[4];
			EndianStream stream = EndianStream.OpenBuffer(array, 0, array.Length, ImageGear.Core.IGStreamAccess.WRITE);
			stream.ByteOrder = ImageGear.Core.IGByteOrder.BIG_ENDIAN;
			DeflateCodec.DeflateState pInfo = new DeflateCodec.DeflateState();
			pInfo.Empty();
			int num3 = DeflateCodec.a(ref pInfo, stream, DeflateCodec.DFL_MODE_COMPR.DFL_MODE_COMPRESS, pngEncodeInfo.a.comp_level, DeflateCodec.DFL_WND_SIZE.DFL_WND_32K, 16384, 5);
			pInfo._IOdwb_Init(0, 0, 0, 0, null, null, lpSourceBuff, lpSourceBuff.Length);
			int num4 = 1;
			// num4 starts at 1 and runs through DeflateCodec.a over the whole source; it is
			// written after the compressed data.
			num4 = DeflateCodec.a(num4, lpSourceBuff, 0, lpSourceBuff.Length);
			num2 = 30912;
			num2 = (short)((num2 & 0xFFFF) + (short)(31 - num2 % 31 & 0xFFFF));
			array2[0] = (byte)((num2 >> 8) & 0xFF);
			pInfo.IOb_byte_write(array2[0]);
			array2[1] = (byte)(num2 & 0xFF);
			pInfo.IOb_byte_write(array2[1]);
			num3 += DeflateCodec.a(ref pInfo, lpSourceBuff.Length, ref nBytesOut);
			pInfo.IOb_dword_write(num4);
			DeflateCodec.a(ref pInfo);
			pInfo.IOb_write_Custom_set(null, null);
			pInfo.pIntPngMemBuf = null;
			int num5 = (int)stream.Position;
			array = (byte[])ArrayResizer.Resize(array, num5);
			return array;
		}

		/// <summary>
		/// Writes the two values big-endian at offset_from and offset_from + 4; a missing or
		/// array-valued leaf leaves its slot untouched.
		/// </summary>
		private static void WriteChromaticityPair(ImageGear.Core.ImGearMetadataTree metadata, ref byte[] data, int offset_from)
		{
			ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = null;
			ImageGear.Core.ImGearMetadataNode imGearMetadataNode = metadata.Children.LookUp(1883789700);
			if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataLeaf)
			{
				imGearMetadataLeaf = (ImageGear.Core.ImGearMetadataLeaf)imGearMetadataNode;
				if (imGearMetadataLeaf != null && !(imGearMetadataLeaf.Data is System.Array))
				{
					ByteConverter.WriteInt32(ToInt(imGearMetadataLeaf.Data), data, offset_from, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
				}
			}
			imGearMetadataNode = metadata.Children.LookUp(1883789701);
			if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataLeaf)
			{
				imGearMetadataLeaf = (ImageGear.Core.ImGearMetadataLeaf)imGearMetadataNode;
				if (imGearMetadataLeaf != null && !(imGearMetadataLeaf.Data is System.Array))
				{
					ByteConverter.WriteInt32(ToInt(imGearMetadataLeaf.Data), data, offset_from + 4, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
				}
			}
		}

		/// <summary>
		/// Rebuilds a 32-byte cHRM chunk from the four sub-trees at offsets 0, 8, 16 and 24, the
		/// order the reader fills them; missing sub-trees leave zeros. Nothing is added unless a
		/// PNG-format chromaticity tree exists.
		/// </summary>
		private static void AddChromaticityChunk(ref ChunkList chunk, ImageGear.Core.ImGearPage outPage, PngWriteOptions pngEncodeInfo)
		{
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = (ImageGear.Core.ImGearMetadataTree)outPage.Metadata.Child;
			if (imGearMetadataTree == null)
			{
				return;
			}
			ImageGear.Core.ImGearMetadataNode imGearMetadataNode = imGearMetadataTree.Children.LookUp(1665684045);
			if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataTree && imGearMetadataNode.Format == ImageGear.Formats.ImGearMetadataFormats.PNG)
			{
				byte[] array = new byte[32];
				ArrayResizer.a(array, 0, array.Length, (byte)0);
				ImageGear.Core.ImGearMetadataTree tree = (ImageGear.Core.ImGearMetadataTree)imGearMetadataNode;
				imGearMetadataNode = tree.Children.LookUp(1883789696);
				if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataTree)
				{
					WriteChromaticityPair((ImageGear.Core.ImGearMetadataTree)imGearMetadataNode, ref array, 0);
				}
				imGearMetadataNode = tree.Children.LookUp(1883789697);
				if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataTree)
				{
					WriteChromaticityPair((ImageGear.Core.ImGearMetadataTree)imGearMetadataNode, ref array, 8);
				}
				imGearMetadataNode = tree.Children.LookUp(1883789698);
				if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataTree)
				{
					WriteChromaticityPair((ImageGear.Core.ImGearMetadataTree)imGearMetadataNode, ref array, 16);
				}
				imGearMetadataNode = tree.Children.LookUp(1883789699);
				if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataTree)
				{
					WriteChromaticityPair((ImageGear.Core.ImGearMetadataTree)imGearMetadataNode, ref array, 24);
				}
				byte[] data = TextCodec.GetDefaultBytes("cHRM");
				AddChunk(chunk, data, array, array.Length);
			}
		}

		/// <summary>
		/// data first aliases array; after the value is written, data is reused for the type bytes
		/// while array still holds the 4 value bytes. Only a non-array PNG gamma leaf produces a
		/// chunk.
		/// </summary>
		private static void AddGammaChunk(ref ChunkList chunk, ImageGear.Core.ImGearPage outPage, PngWriteOptions pngEncodeInfo)
		{
			byte[] array = new byte[4];
			byte[] data = array;
			ImageGear.Core.ImGearMetadataTree imGearMetadataTree = (ImageGear.Core.ImGearMetadataTree)outPage.Metadata.Child;
			if (imGearMetadataTree == null)
			{
				return;
			}
			ImageGear.Core.ImGearMetadataNode imGearMetadataNode = imGearMetadataTree.Children.LookUp(1732332865);
			if (imGearMetadataNode != null && imGearMetadataNode is ImageGear.Core.ImGearMetadataLeaf && imGearMetadataNode.Format == ImageGear.Formats.ImGearMetadataFormats.PNG)
			{
				ImageGear.Core.ImGearMetadataLeaf imGearMetadataLeaf = (ImageGear.Core.ImGearMetadataLeaf)imGearMetadataNode;
				if (!(imGearMetadataLeaf.Data is System.Array))
				{
					ByteConverter.WriteInt32(ToInt(imGearMetadataLeaf.Data), data, 0, ImageGear.Core.IGByteOrder.BIG_ENDIAN);
					data = TextCodec.GetDefaultBytes("gAMA");
					AddChunk(chunk, data, array, array.Length);
				}
			}
		}

		/// <summary>
		/// Appends the gamma chunk before the chromaticity chunk to png_info.list after the two a
		/// calls; always returns 0.
		/// </summary>
		private static int AddMetadataChunks(ref AT_PNGHEADER png_info, PngWriteOptions pngEncodeInfo, ImageGear.Core.ImGearPage inPage, ConversionResult convInfo)
		{
			int result = 0;
			a(ref png_info.list, convInfo, inPage);
			a(ref png_info.list, convInfo, pngEncodeInfo);
			AddGammaChunk(ref png_info.list, inPage, pngEncodeInfo);
			AddChromaticityChunk(ref png_info.list, inPage, pngEncodeInfo);
			return result;
		}

		/// <summary>
		/// Bits per row rounded up to whole bytes plus one filter byte, e.g. 8-bit RGBA width 10
		/// gives 320 bits, 40 bytes, 41 in all.
		/// </summary>
		private int GetRowBufferSize(ref AT_PNGHEADER png_info, ImageGear.Core.ImGearDIB lpDIB_Img, ImageGear.Core.ImGearDIB lpDIB_Cur_Img)
		{
			int num = png_info.GetChannelCount() * png_info.bits_per_channel * png_info.width;
			num = (num + 7) / 8 + 1;
			return num;
		}

		/// <summary>
		/// sw is the fixed byte sequence CanBeDetected compares against the start of a stream.
		/// </summary>
		static PngFormat()
		{
			sw = new byte[8]
			{
				137,
				80,
				78,
				71,
				13,
				10,
				26,
				10
			};
		}
	}
}
