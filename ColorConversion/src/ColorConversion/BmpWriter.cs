/*
 * Builds a complete BMP file in memory: a 14-byte file header, a 40-byte info header, a palette
 * for depths below 24 bits, and pixel rows padded to 4 bytes and stored bottom-up. The
 * constructors size the buffer and write the headers and palette. The page constructor then copies
 * an ImageGear raster page in, and ToBitmap or CopyRow read the result back. EnsureCapacity and
 * GetRequiredBitDepth size a reusable buffer in advance. The accessor classes read and write one
 * channel of interleaved 8-, 16- or 32-bit sample rows and clip written values to the channel's
 * maximum.
 */
using System;
using System.IO;

using ImGearRGBQuad = ImageGear.Core.ImGearRGBQuad;
using ImGearPage = ImageGear.Core.ImGearPage;
using ImGearRasterPage= ImageGear.Core.ImGearRasterPage;


namespace ColorConversion
{
	internal class BmpWriter
	{
		public static readonly int BitsPerByte = 8;

		// blank palette entry
		private static readonly ImGearRGBQuad BlankPaletteEntry = new ImGearRGBQuad ();

		// the boundary which determines whether DIB palette is present
		private static readonly int PaletteThreshold = 24;

		// BITMAPFILEHEADER members

		private static readonly short BmpSignature = 19778;	// 'BM'
		private static readonly int FileHeaderSize = 14;		// sizeof(BITMAPFILEHEADER)

		// BITMAPINFOHEADER members

		private static readonly int InfoHeaderSize = 40;			// sizeof(BITMAPINFOHEADER)
		private static readonly int PaletteEntrySize = 4;			// sizeof(RGBQUAD)
		private static readonly short PlaneCount = 1;		// number of bit planes

		// class fields (properties)

		public byte[] PixelBuffer;	// in memory buffer
		/// <summary>
		/// Next byte the write helpers fill. Writing the headers leaves it at the start of the
		/// pixel data, and SeekRow moves it to a given row.
		/// </summary>
		public int WritePosition;		// current position in PixelBuffer
		public int BytesPerPixel;		// bytes per pixel

		protected int FileSize;	// total buffer size (header + bits)
		protected int DataSize;	// total bit-stream size (only bits)
		/// <summary>
		/// Bytes per stored row, rounded up to a multiple of 4 as BMP rows require.
		/// </summary>
		protected int RowStride;	// total DIB scanline length

		// class methods (operations)

		public bool HasNoData()
		{
			// True when the width or height is 0, since DataSize is the row stride times the
			// height.
			return (0 == DataSize);
		}
		
		/// <summary>
		/// Image row 0 is stored last. For example, at 8 bits with width 10 and height 3, the
		/// stride is 12, the header is 1078 and FileSize is 1114, so row 0 starts at 1102 and row 2
		/// at 1078.
		/// </summary>
		public void SeekRow(int row)
		{
			// BMP is always upside down !
			WritePosition = FileSize - (row + 1) * RowStride;
		}
		
		public System.Drawing.Bitmap ToBitmap()
		{
			// Returns null instead of decoding an image that has no pixel data.
			return (DataSize > 0) ? new System.Drawing.Bitmap (new MemoryStream (PixelBuffer)) : null;
		}
		
		/// <summary>
		/// Copies target.Length bytes from the start of the stored row, so a target longer than
		/// RowStride runs on into the previous image row.
		/// </summary>
		public void CopyRow(byte[] target, int row)
		{
			// BMP is always upside down !
			int start = FileSize - (row + 1) * RowStride;
			System.Array.Copy (PixelBuffer, start, target, 0, target.Length);
		}
		public BmpWriter (int width, int height, int bitsPerPixel, ImGearRGBQuad[] palette, int nDevPpmX, int nDevPpmY) : this (width, height, bitsPerPixel, palette, null, nDevPpmX, nDevPpmY)
		{
		}

		public BmpWriter (int width, int height, int bitsPerPixel, ImGearRGBQuad[] palette, byte[] bitmapBitsStore, int nDevPpmX, int nDevPpmY)
		{
			// Rounds the bits per row up to a multiple of 32 and converts them to bytes. For
			// example, width 10 at 24 bits gives 240 + 31 = 271, masked to 256 bits, or 32 bytes;
			// at 8 bits, 80 bits becomes 96 bits, or 12 bytes.
			RowStride = ((((width * bitsPerPixel)) + 31) & (~ 31)) >> 3;
			// At least 1, so depths below 8 bits count as one byte per pixel.
			this.BytesPerPixel = System.Math.Max (bitsPerPixel >> 3, 1);
			DataSize = RowStride * height;
			// Every depth below 24 gets a full table of 2^depth entries; at 8 bits that is 256
			// entries, making the headers 14 + 40 + 1024 = 1078 bytes.
			int paletteEntries = (bitsPerPixel < PaletteThreshold) ? (1 << bitsPerPixel) : 0;
			int headerSize = FileHeaderSize + InfoHeaderSize + (paletteEntries * PaletteEntrySize);
			FileSize = headerSize + DataSize;

			// A supplied store is used as it is and must hold at least FileSize bytes, which
			// EnsureCapacity provides. The headers overwrite its first bytes, and older pixel
			// bytes are not cleared.
			PixelBuffer = (bitmapBitsStore != null) ? bitmapBitsStore : new byte[FileSize];

			// first, construct the BITMAPFILEHEADER structure
			WriteUInt16 (BmpSignature);	// bfType = 'BM'
			WriteInt32 (FileSize);	// bfSize = <total size>
			WriteInt32 (0);	// bfReservedN = 0 where [NUMBER] = 1 || 2
			WriteInt32 (headerSize);	// bfOffBits = <total header size>

			// second, construct the BITMAPINFOHEADER structure
			WriteInt32 (InfoHeaderSize);			// biSize = 40
			WriteInt32 (width);		// biWidth = <width>, (in pixels)
			WriteInt32 (height);	// biHeight = <height>, (in pixels)
			WriteUInt16 (PlaneCount);			// biPlanes = 1
			WriteUInt16 ((short) bitsPerPixel); // biBitCount = <bits per pixel>
			WriteInt32 (0); 		// biCompression = BI_RGB
			WriteInt32 (DataSize);			// biSizeImage = <number of bytes in image>
			WriteInt32 (nDevPpmX);	// biXPelsPerMeter (horizontal)
			WriteInt32 (nDevPpmY);	// biYPelsPerMeter (vertical)
			WriteInt32 (paletteEntries);			// biClrUsed = <number of DIB palette entries> | 0 (if == 0, the color table will contain maximum allowable number of entries)
			WriteInt32 (0); 		// biClrImportant = 0 (all colors are important)

			// third, construct the RGBQUAD structure list
			if (PaletteThreshold > bitsPerPixel)
			{
				// if palette is NULL, then construct a grayscale palette
				if (palette == null)
				{
					// The grayscale default has one entry per possible value for the depth, ramping
					// evenly from black to white.
					palette = new ImGearRGBQuad[paletteEntries];
					for (int index = 0; index < palette.Length; index++)
					{
						// At 1 bit the two entries are 0 and 255; at 8 bits, entry 128 gives 128 *
						// 255 / 255 = 128.
						palette[index].Red = palette[index].Green = palette[index].Blue = unchecked ((byte) (index * 255 / (paletteEntries - 1)));
					}
				}
				int entry = 0;
				while (entry < palette.Length)
				{
					WritePaletteEntry (palette[entry++]);
				}
				// A palette shorter than the table is padded with zeroed entries, so the pixel
				// data still starts at headerSize.
				while (entry++ < paletteEntries)
				{
					WritePaletteEntry (BlankPaletteEntry);
				}
			}
		}

		/// <summary>
		/// The page constructor copies only RGB, grayscale and indexed pages with 8 bits in every
		/// channel; any other colour space or depth returns false.
		/// </summary>
		public static bool CanEncodeDirectly (ImGearPage page)
		{
			switch (page.DIB.ColorSpace.Value)
			{
		        case ImageGear.Core.ImGearColorSpaceIDs.RGB :
		        case ImageGear.Core.ImGearColorSpaceIDs.Grayscale :
		        case ImageGear.Core.ImGearColorSpaceIDs.Indexed :
					for (int channel = 0; channel < page.DIB.ChannelCount; channel++)
	                {
	                    if (page.DIB.ChannelDepths[channel] != 8)
	                    {
			                return false;
	                    }
	                }
	                return true;
				default :
					return false;
			}
		}

		public BmpWriter (ImGearRasterPage page) : this (page.DIB.Width, page.DIB.Height, page.DIB.BitDepth, page.DIB.Palette, null, 0, 0)
		{
			// The headers and palette have already been written from the page's DIB, so a page
			// that fails this check keeps its pixel area as it was: zeroed in a new buffer.
			if (!CanEncodeDirectly ((ImGearPage)page))
			{
				return;
			}

			// One channel covers grayscale and indexed pages, whose rows are copied whole at
			// RowStride bytes each.
			if (page.DIB.ChannelCount == 1)
			{ // Monochrome
				// Row Height - 1 sits at the start of the pixel data, so walking from the last row
				// to the first writes the file in order. With height 3, stride 12 and header 1078,
				// row 2 goes at 1078, row 1 at 1090 and row 0 at 1102.
				SeekRow ((page.DIB.Height) - 1); // Raster's direction !!!
				for (int row = (page.DIB.Height) - 1; row >= 0; row -= 1)
				{ // Raster's direction !!!
					ImageGear.Core.ImGearArrayRef raster = page.DIB.GetRaster (row); // Raster packed at byte borders
					System.Array.Copy (raster.Content, raster.Offset, PixelBuffer, WritePosition, RowStride);
					WritePosition += RowStride;
				}
			}
			else
			{ // RGB
				for (int row = (page.DIB.Height) - 1; row >= 0; row -= 1)
				{ // Raster's direction !!!
					SeekRow (row);
					ImageGear.Core.ImGearArrayRef raster = page.DIB.GetRaster (row); // Raster packed at byte borders
					byte[] samples = (byte[])raster.Content;
					for (int column = 0; column < page.DIB.Width; column++)
					{
						// BMP stores each pixel as blue, green, red, so the three source samples
						// are written in reverse order.
						PixelBuffer[WritePosition++] = samples[raster.Offset + 2];
						PixelBuffer[WritePosition++] = samples[raster.Offset + 1];
						PixelBuffer[WritePosition++] = samples[raster.Offset];
						raster.Offset += 3;
					}
				}
			}

			return;
		}

		/// <summary>
		/// Returns 24, meaning BGR output, when the space has several colour channels, alpha or
		/// extra channels, or samples deeper than 8 bits. It also returns 24 when
		/// interpolationOptions.yz is INTERPOLATE on a non-gray space, or when any resampling mode
		/// applies to a non-gray image deeper than 1 bit. Otherwise it returns 8.
		/// </summary>
		public static int GetRequiredBitDepth (ImageGear.Core.ImGearColorSpace colorSpace, int[] channelDepths, ImageGear.Processing.ImGearInterpolationOptions interpolationOptions, ImageGear.Processing.IGResampleModes resampleMode)
		{
			// are resampling/color-aliasing enabled/disabled ?
			if (colorSpace.ColorChannelCount > 1 || colorSpace.ContainsAlpha || colorSpace.ContainsExtra || channelDepths[0] > 8 || (interpolationOptions.yz == ImageGear.Processing.IGColorAliasModes.INTERPOLATE && colorSpace.Value != ImageGear.Core.ImGearColorSpaceIDs.Grayscale) || (resampleMode != 0 && colorSpace.Value != ImageGear.Core.ImGearColorSpaceIDs.Grayscale && channelDepths[0] > 1))
			{ // 24-bit BGR, rasters are packed on byte borders
				return PaletteThreshold;
			}
			return BmpWriter.BitsPerByte;
		}
		
		/// <summary>
		///   Ensures a minimum byte[] size without data loss
		/// </summary>
		/// <param name = "buffer">buffer for bitmap</param>
		/// <param name = "width"> width in pixels</param>
		/// <param name = "height">Height in pixels</param>
		/// <param name = "colorSpace">Color space of the image</param>
		/// <param name = "channelDepths">Channel depths</param>
		/// <param name = "interpolationOptions">The interpolation options</param>
		/// <param name = "resamplingOptions">The resampling options</param>
		/// <returns>A buffer which can hold the specified bitmap</returns>
		public static byte[] EnsureCapacity (byte[] buffer, int width, int height, ImageGear.Core.ImGearColorSpace colorSpace, int[] channelDepths, ImageGear.Processing.ImGearInterpolationOptions interpolationOptions, ImageGear.Processing.IGResampleModes resamplingOptions)
		{
			// A null buffer counts as size 0, so a new one is always allocated.
			int actualBufferSize = buffer != null ? buffer.Length : 0;

			int bitsPerPixel = BmpWriter.GetRequiredBitDepth (colorSpace, channelDepths, interpolationOptions, resamplingOptions);
			int dibLineSize = (((width * bitsPerPixel)) + 31) & (~31);
			dibLineSize = dibLineSize >> 3;
			int dibDataSize = dibLineSize * height;
			// Reserves 256 palette entries for any depth below 24, which matches the 8-bit result
			// of GetRequiredBitDepth.
			int dibPaletteSize = bitsPerPixel < BmpWriter.PaletteThreshold ? 256 : 0;
			int headerSize = BmpWriter.FileHeaderSize + BmpWriter.InfoHeaderSize + dibPaletteSize * BmpWriter.PaletteEntrySize;
			int requiredBitmapSize = headerSize + dibDataSize;

			if (requiredBitmapSize <= actualBufferSize)
			{
				return buffer;
			}
			// The extra tenth lets a later, slightly larger image fit the same buffer; for
			// example, 2,000 bytes required gives 2,200 allocated.
			return new byte[requiredBitmapSize + requiredBitmapSize / 10];
		}

		// write byte
		protected void WriteByte (byte value)
		{
			PixelBuffer[WritePosition++] = value;
		}

		// write short
		protected void WriteUInt16 (short value)
		{
			// Little-endian, as the BMP header fields are stored.
			PixelBuffer[WritePosition++] = unchecked ((byte) value);
			PixelBuffer[WritePosition++] = unchecked ((byte) (value >> 8));
		}

		// write int
		protected void WriteInt32 (int value)
		{
			PixelBuffer[WritePosition++] = unchecked ((byte) value);
			PixelBuffer[WritePosition++] = unchecked ((byte) (value >> 8));
			PixelBuffer[WritePosition++] = unchecked ((byte) (value >> 16));
			PixelBuffer[WritePosition++] = unchecked ((byte) (value >> 24));
		}

		// write quad
		protected void WritePaletteEntry (ImGearRGBQuad entry)
		{
			// Written in the file's RGBQUAD order: blue, green, red, then reserved.
			PixelBuffer[WritePosition++] = (byte) entry.Blue;
			PixelBuffer[WritePosition++] = (byte) entry.Green;
			PixelBuffer[WritePosition++] = (byte) entry.Red;
			PixelBuffer[WritePosition++] = (byte) entry.Reserved;
		}
	}

	/// <summary>
	/// Fixes the depth at 8 bits, so the file gets a 256-entry table, and a null palette gets the
	/// grayscale ramp.
	/// </summary>
	internal class Palette8BmpWriter : BmpWriter
	{
		public static readonly int[] BitsPerChannel = new int[]{8};

		public Palette8BmpWriter (int width, int height, ImGearRGBQuad[] palette, int nDevPpmX, int nDevPpmY) : base (width, height, 8, palette, null, nDevPpmX, nDevPpmY)
		{
		}

		public Palette8BmpWriter (int width, int height, ImGearRGBQuad[] palette, byte[] bitsStore, int nDevPpmX, int nDevPpmY) : base (width, height, 8, palette, bitsStore, nDevPpmX, nDevPpmY)
		{
		}
	}

	/// <summary>
	/// Fixes the depth at 24 bits with no palette, so the pixel data follows the 54 header bytes.
	/// </summary>
	internal class Rgb24BmpWriter : BmpWriter
	{
		public static readonly int[] BitsPerChannel = new int[]{8, 8, 8};
		// 8 * 3
		public Rgb24BmpWriter (int width, int height, int nDevPpmX, int nDevPpmY) : base (width, height, 24, null, null, nDevPpmX, nDevPpmY)
		{
		}

		public Rgb24BmpWriter (int width, int height, byte[] bitsStore, int nDevPpmX, int nDevPpmY) : base (width, height, 24, null, bitsStore, nDevPpmX, nDevPpmY)
		{
		}
	}		

	/// <summary>
	/// Base for walking one raster row sample by sample. Attach binds the row array, and Read and
	/// Write move Cursor along it, passing values through Pixels.
	/// </summary>
	internal abstract class PixelAccessor
	{
		public uint[] Pixels;

		// The row code of the reducers and raster operations reads the sample buffer as pf.
		public uint[] pf
		{
			get { return Pixels; }
		}

		public abstract void Attach (object raster, int offset, int rasterLength);
		public abstract void Flush ();
		public abstract uint[] Read ();
		public abstract uint[] Read (int position);
		public abstract void Write ();
		public abstract void Write (uint[] pixel);
		/// <summary>
		/// Index into the attached array of the next sample to read or write.
		/// </summary>
		protected int Cursor;
		
		protected PixelAccessor (int sampleCount)
		{
			Pixels = new uint[sampleCount];
		}		
		
		public virtual void Attach (ImageGear.Core.ImGearArrayRef raster, int rasterLength)
		{
			Attach (raster.Content, raster.Offset, rasterLength);
		}
	}

	// COLOR-COMPONENT-ORDER
	internal abstract class ChannelAccessor : PixelAccessor
	{
		// MAXPI BIT-CLIPPING VALUE
		public uint MaxValue;
		// CHANNEL SEQUENCE NUMBER (COMPONENT ORDER)
		public int ChannelIndex;

		protected ChannelAccessor (int[] channelDepths, int channelIndex) : base (1)
		{
			// MaxValue is looked up by this channel's depth and later clips every write.
			MaxValue = App.Metadata.MathHelper.MaxValuesByBitDepth[channelDepths[ChannelIndex = channelIndex]];
		}

		/// <summary>
		/// Chooses the accessor by the row array's element width: the largest channel depth passed
		/// through RoundUpToChunk must come out as 8, 16 or 32, or the call throws. When
		/// PixelStorage.a returns 0 for the depths, a RunLengthAccessor is returned instead, and
		/// isSigned only matters for 16 bits.
		/// </summary>
		public static PixelAccessor CreateAccessor (int[] channelDepths, int channelIndex, int count, bool isSigned)
		{
			if (0 == App.Metadata.PixelStorage.a (channelDepths))
			{
				return new RunLengthAccessor ();
			}

			int depth = App.Metadata.BitUtils.RoundUpToChunk (App.Metadata.BitUtils.GetMaxOf (channelDepths));

			if (8 == depth)
			{
				return new ByteChannelAccessor (channelDepths, channelIndex);
			}
			else if (16 == depth)
			{
				return new ShortChannelAccessor (channelDepths, channelIndex, isSigned);
			}
			else if (32 == depth)
			{
				return new IntChannelAccessor (channelDepths, channelIndex);
			}
			else
			{
				ImageGear.Core.ImGearException.ThrowError (ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Channel depth exceeded max. supported value.", App.Metadata.BitUtils.GetMaxOf (channelDepths));
				return null;
			}
		}
	}

	internal class ByteChannelAccessor : ChannelAccessor
	{
		private byte[] raster;
		protected int baseOffset;
		protected int channelCount;

		public ByteChannelAccessor (int[] channels, int number) : base (channels, number)
		{
			channelCount = channels.Length;
		}

		public override void Attach (object raster, int offset, int length)
		{
			this.raster = (byte[])raster;
			this.baseOffset = offset;
			// Cursor starts on this channel's sample of the first pixel; samples are interleaved,
			// so each step moves by channelCount.
			this.Cursor = offset + ChannelIndex;
		}

		public override void Flush ()
		{
		}

		public override uint[] Read ()
		{
			Pixels[0] = raster[this.Cursor];
			Cursor += channelCount;
			return Pixels;
		}

		public override uint[] Read (int position)
		{
			// With 3 channels, channel 1, base offset 0 and position 4, Cursor = 0 + 12 + 1 = 13,
			// and it is 16 after the read.
			Cursor = baseOffset + position * channelCount + ChannelIndex;
			this.Pixels[0] = raster[Cursor];
			Cursor += channelCount;
			return Pixels;
		}

		public override void Write ()
		{
			// Values above MaxValue are clipped to it before being narrowed to a byte.
			raster[Cursor] = (byte) System.Math.Min ((uint) this.Pixels[0], (uint) MaxValue);
			Cursor += channelCount;
		}

		public override void Write (uint[] pixel)
		{
			raster[Cursor] = (byte) System.Math.Min ((uint) pixel[0], (uint) MaxValue);
			Cursor += channelCount;
		}
	}
	
	internal class ShortChannelAccessor : ChannelAccessor
	{
		private short[] raster;
		protected int baseOffset;
		protected int channelCount;

		private bool isSigned = true;

		public ShortChannelAccessor (int[] channels, int number, bool bSigned) : base (channels, number)
		{
			channelCount = channels.Length;
			isSigned = bSigned;
		}

		public override void Attach (object raster, int offset, int length)
		{
			this.raster = (short[])raster;
			this.baseOffset = offset;
			this.Cursor = offset + ChannelIndex;
		}

		public override void Flush ()
		{
		}

		public override uint[] Read ()
		{
			// Signed rows are sign-extended, so a stored -1 reads as 0xFFFFFFFF; unsigned rows
			// read the same sample as 65535.
			Pixels[0] = unchecked ((uint)(isSigned ? (int) raster[Cursor] : (ushort) raster[Cursor]));
			Cursor += channelCount;
			return Pixels;
		}

		public override uint[] Read (int position)
		{
			Cursor = baseOffset + position * channelCount + ChannelIndex;
			Pixels[0] = unchecked ((uint)(isSigned ? (int) raster[Cursor] : (ushort) raster[Cursor]));
			Cursor += channelCount;
			return Pixels;
		}

		public override void Write ()
		{
			// The clip compares unsigned values, so a sample read as a negative signed number is
			// written back as MaxValue.
			raster[Cursor] = unchecked ((short) System.Math.Min (Pixels[0], MaxValue));
			Cursor += channelCount;
		}

		public override void Write (uint[] pixel)
		{
			raster[Cursor] = unchecked ((short) System.Math.Min (pixel[0], MaxValue));
			Cursor += channelCount;
		}
	}

	internal class IntChannelAccessor : ChannelAccessor
	{
		private int[] raster;
		protected int baseOffset;
		protected int channelCount;

		public IntChannelAccessor (int[] channels, int number) : base (channels, number)
		{
			channelCount = channels.Length;
		}

		public override void Attach (object raster, int offset, int length)
		{
			this.raster = (int[])raster;
			this.baseOffset = offset;
			this.Cursor = offset + ChannelIndex;
		}

		public override void Flush ()
		{
		}

		public override uint[] Read ()
		{
			// The int is reinterpreted bit for bit, with no change of range.
			Pixels[0] = unchecked ((uint) raster[Cursor]);
			Cursor += channelCount;
			return Pixels;
		}

		public override uint[] Read (int position)
		{
			this.Cursor = baseOffset + position * channelCount + ChannelIndex;
			Pixels[0] = unchecked ((uint) raster[Cursor]);
			Cursor += channelCount;
			return Pixels;
		}

		public override void Write ()
		{
			// Clipped to MaxValue before the bits are reinterpreted as an int.
			raster[Cursor] = unchecked ((int) System.Math.Min (Pixels[0], MaxValue));
			Cursor += channelCount;
		}

		public override void Write (uint[] pixel)
		{
			raster[Cursor] = unchecked ((int) System.Math.Min (pixel[0], MaxValue));
			Cursor += channelCount;
		}
	}
}
