/*
 * Reads and writes single-page WBMP images, a 1-bit bilevel raster. Detection and header decoding
 * parse two header bytes, then width and height as big-endian base-128 integers. CreatePage builds
 * an empty 1-bit page from that header, and DecodePixels fills it row by row from whole-byte rows.
 * Saving converts the page to one pixel format, then writes the header followed by each row's
 * bytes.
 */
using System;
using System.Collections;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using App.Metadata;
using Codecs;

namespace A
{
	internal class NIB : RasterFormatBase
	{
		public NIB()
		{
			this.SetFormatInfo();
			this.InitializeOptions();
		}

		/// <summary>
		/// Offers exactly one target pixel format, so any page is converted to that form before
		/// WritePage streams its rows.
		/// </summary>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage A, FormatOptions B, ImGearCompressions C, ImGearSaveOptions D, bool E)
		{
			ArrayList arrayList = new ArrayList();
			int index = arrayList.Add(new PixelFormat(ImGearColorSpaceIDs.I, 1, 0, null));
			return RasterConversion.PrepareForSave(A, arrayList, D, E);
		}

		public override ImGearRasterPage CreatePage(FormatInfoBase A)
		{
			NIB.WbmpHeader lib = (NIB.WbmpHeader)A;
			int[] array = new int[]
			{
				1
			};
			ImGearRasterPage imGearRasterPage = new ImGearRasterPage((int)lib.Width, (int)lib.Height, new ImGearColorSpace(ImGearColorSpaceIDs.I), array, false);
			ImGearResolution imageResolution = default(ImGearResolution);
			imageResolution.Units = ImGearResolutionUnits.METERS;
			// 3780 pixels per meter is about 96 per inch; the header carries no resolution, so
			// every decoded page gets this value.
			imageResolution.XNumerator = imageResolution.YNumerator = 3780;
			imageResolution.XDenominator = imageResolution.YDenominator = 1;
			imGearRasterPage.DIB.ImageResolution = imageResolution;
			imGearRasterPage.Metadata.Child = lib.Metadata;
			return imGearRasterPage;
		}

		/// <summary>
		/// Each byte adds its low 7 bits; a set high bit means more bytes follow, so the total is
		/// shifted left 7. Example: 0x81 0x48 gives 1, shifted to 128, plus 72 = 200. If the stream
		/// ends mid-number, the already shifted value is returned.
		/// </summary>
		private static uint ReadMultiByteInteger(EndianStream A)
		{
			uint num = 0U;
			byte b = 0;
			do
			{
				b = A.ReadByte();
				num += (uint)(b & 127);
				if ((b & 128) == 0)
				{
					return num;
				}
				num <<= 7;
			}
			while (A.Position < A.Length);
			return num;
		}

		public override bool CanBeDetected(EndianStream A)
		{
			bool result = false;
			if (A.Length > 2L)
			{
				A.ByteOrder = IGByteOrder.BIG_ENDIAN;
				// Skips the type and fixed-header bytes, then accepts the stream only if width
				// rounded up to whole bytes, times height, equals exactly the bytes left; width 10
				// and height 3 need 2 × 3 = 6 bytes.
				long num = A.Seek(2L, IGSeekOrigin.BEGIN);
				uint num2 = NIB.ReadMultiByteInteger(A);
				uint num3 = NIB.ReadMultiByteInteger(A);
				long num4 = num2 / 8U + ((num2 % 8U > 0U) ? 1U : 0U);
				long num5 = num4 * num3;
				long num6 = A.Length - A.Position;
				if (num5 == num6)
				{
					result = true;
				}
			}
			return result;
		}

		public override FormatInfoBase DecodeHeader(EndianStream A, int B, bool C, FormatOptions D)
		{
			FormatInfoBase yz = new NIB.WbmpHeader();
			((NIB.WbmpHeader)yz).Read(A);
			// When metadata is requested, the header gets an empty WBMP metadata tree that
			// CreatePage later attaches to the page.
			if (C)
			{
				yz.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearWBMP, 40);
			}
			return yz;
		}

		public override FormatOptions GetOptions()
		{
			return null;
		}

		public override int GetPageCount(EndianStream A, FormatOptions B)
		{
			return 1;
		}

		private void WriteHeader(ImGearRasterPage A, EndianStream B)
		{
			if (A.Metadata != null)
			{
				ImGearMetadataNode child = A.Metadata.Child;
			}
			NIB.WbmpHeader lib = new NIB.WbmpHeader();
			// Both header bytes are written as zero; width and height come from the page being
			// saved.
			lib.TypeField = 0;
			lib.FixHeaderField = 0;
			lib.Width = (uint)A.DIB.Width;
			lib.Height = (uint)A.DIB.Height;
			lib.Write(B);
		}

		private void WritePixels(ImGearRasterPage A, EndianStream B, ConversionResult C)
		{
			// num is the row buffer padded to 32-bit words, num2 the bytes a WBMP row actually
			// holds; width 10 gives a 4-byte buffer but only 2 bytes written per row.
			int num = (A.DIB.Width + 31 & -32) >> 3;
			int num2 = A.DIB.Width / 8 + ((A.DIB.Width % 8 > 0) ? 1 : 0);
			byte[] array = new byte[num];
			for (int i = 0; i < A.DIB.Height; i++)
			{
				ImGearArrayRef imGearArrayRef = C.RowFetcher(A.DIB, i, C);
				PixelStorage.UnpackRow((int[])imGearArrayRef.Content, array, imGearArrayRef.Offset, num);
				byte[] a = array;
				B.Write(a, 0, num2);
			}
		}

		public override void WritePage(ImGearRasterPage A, EndianStream B, int C, ImGearCompressions D, ImGearSavingModes E, ImGearSaveOptions F, FormatOptions G)
		{
			using (ConversionResult rm = base.GetSavingParams(A, G, D, F))
			{
				// A null result means the page could not be prepared for this format, so saving
				// stops with an error before any bytes are written.
				if (rm == null)
				{
					ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, QJB.B(109), (int)this.formatId, (int)D);
				}
				// The header must come first, since row data starts right after the two size
				// integers.
				this.WriteHeader(A, B);
				this.WritePixels(A, B, rm);
			}
		}

		private void InitializeOptions()
		{
		}

		private void SetFormatInfo()
		{
			this.formatId = ImGearFormats.WBMP;
			this.formatName = QJB.B(12914);
			this.fullFormatName = QJB.B(12923);
			this.defaultFileExtension = QJB.B(12956);
			this.mimeTypeName = QJB.B(12969);
		}

		public override void DecodePixels(ImGearRasterPage A, EndianStream B, FormatInfoBase C)
		{
			NIB.WbmpHeader lib = (NIB.WbmpHeader)C;
			RunLengthDib ap = (RunLengthDib)A.DIB;
			// Same sizing as WritePixels: the buffer is padded to 32 bits while only num2 packed
			// bytes per row are read from the stream.
			int num = (int)(lib.Width + 31U & 18446744073709551584UL) >> 3;
			byte[] array = new byte[num];
			int num2 = (int)(lib.Width / 8UL + ((lib.Width % 8UL > 0UL) ? 1UL : 0UL));
			int[] array2 = PixelStorage.CreateRowBuffer(ap.Width);
			try
			{
				for (int i = 0; i < ap.Height; i++)
				{
					B.Read(array, 0, num2);
					PixelStorage.a(array, 0, array2, ap.Width);
					ap.RowRuns[i] = PixelStorage.PackRow(array2);
				}
			}
			catch (EndOfStreamException)
			{
				// A short stream ends decoding with a warning instead of an error; rows after the
				// failing one are not filled.
				ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, QJB.B(13006));
			}
			finally
			{
				// The stream is rewound to its start whether or not decoding finished.
				B.Seek(0L, IGSeekOrigin.BEGIN);
			}
		}

		private class WbmpHeader : FormatInfoBase
		{
			public WbmpHeader()
			{
			}

			private void WriteMultiByteInteger(EndianStream A, uint B)
			{
				if (B != 0U)
				{
					// Counts the bits in B, then the 7-bit groups, and writes the most significant
					// group first with the high bit set on all but the last. Example: 200 has 8
					// bits, so 2 groups, written as 0x81 then 0x48, which ReadMultiByteInteger
					// reads back as 200.
					double num = Math.Log((double)B) / Math.Log(2.0);
					int num2 = (int)num + 1;
					int num3 = (int)Math.Ceiling((double)num2 / 7.0);
					for (int i = num3 - 1; i > -1; i--)
					{
						int num4 = (int)(B >> 7 * i & 127U);
						if (i != 0)
						{
							num4 |= 128;
						}
						byte b = (byte)num4;
						A.WriteByteValue(b);
					}
				}
			}

			public void Write(EndianStream A)
			{
				A.WriteByteValue(this.TypeField);
				A.WriteByteValue(this.FixHeaderField);
				this.WriteMultiByteInteger(A, this.Width);
				this.WriteMultiByteInteger(A, this.Height);
			}

			public void Read(EndianStream A)
			{
				A.ByteOrder = IGByteOrder.BIG_ENDIAN;
				this.TypeField = A.ReadByte();
				this.FixHeaderField = A.ReadByte();
				this.Width = NIB.ReadMultiByteInteger(A);
				this.Height = NIB.ReadMultiByteInteger(A);
				// These limits keep width plus 31 and height within int range for the row-size
				// math in DecodePixels and the int casts in CreatePage.
				if (this.Width > (uint)(int.MaxValue - 31) || this.Height > (uint)int.MaxValue)
				{
					throw new InvalidDataException();
				}
				// Two-entry palette: index 0 is black, index 1 is white.
				base.Palette = new ImGearRGBQuad[2];
				ImGearRGBQuad[] yl = this.Palette;
				int num = 0;
				ImGearRGBQuad[] yl2 = this.Palette;
				int num2 = 0;
				ImGearRGBQuad[] yl3 = this.Palette;
				int num3 = 0;
				byte red = (byte)num;
				yl3[num3].Blue = (byte)num;
				yl2[num2].Green = (yl[num].Red = red);
				ImGearRGBQuad[] yl4 = this.Palette;
				int num4 = 1;
				ImGearRGBQuad[] yl5 = this.Palette;
				int num5 = 1;
				ImGearRGBQuad[] yl6 = this.Palette;
				int num6 = 1;
				int num7 = 255;
				byte red2 = (byte)num7;
				yl6[num6].Blue = (byte)num7;
				yl5[num5].Green = (yl4[num4].Red = red2);
			}

			public override ImGearCompressions CommonCompression
			{
				get
				{
					return ImGearCompressions.NONE;
				}
			}

			public byte TypeField;

			public byte FixHeaderField;

			public uint Width;

			public uint Height;
		}

		private class WbmpOptions : FormatOptions
		{
			public WbmpOptions()
			{
			}
		}
	}
}
