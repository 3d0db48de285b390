/*
 * Adjusts image samples in place with inversion, threshold inversion, linear contrast and
 * brightness, gamma, min-max stretch, histogram equalization or a caller-supplied per-pixel
 * callback. Each public entry point casts the incoming DIB to ArrayDIB, builds a nested processor
 * (most of them chosen by BitsPerChannel 8, 16 or 32), runs it over the rows of the rectangle and
 * returns the same object it was given. When an entry point has a palette path, an indexed image
 * in AUTO mode, or any image in PALETTE mode, has its palette copied into a one-row RGB DIB. That
 * DIB is processed by the same entry point in PIXEL mode over channels 0 to 2 and copied back, so
 * only palette colors change. Stretch and equalization take two passes: CollectMinMax or
 * CollectHistogram must finish before ProcessRows rewrites the samples. When convertToRGB is set
 * and the color model is not RGB, grayscale or indexed, each row is transformed into a shared RGB
 * buffer, processed there and transformed back.
 */
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	/// <summary>
	/// Static entry points that modify the passed DIB in place; the nested classes hold the
	/// per-depth arithmetic and share their row-walking driver through RowProcessorBase.
	/// </summary>
	internal class ContrastProcessor
	{
		/// <summary>
		/// Copies an ImGearRGBQuad palette into a new RGB DIB with one column per entry, one row
		/// and 8 bits per channel, so the palette can be run through the pixel processors. Any
		/// other palette array type, recognised by its runtime type name, yields null, and the
		/// callers then leave the palette alone.
		/// </summary>
		private static ArrayDIB PaletteToDib(Array palette)
		{
			ArrayDIB result = null;
			if (palette.GetType().Name == "ImGearRGBQuad[]")
			{
				int[] bits = new int[]
				{
					8,
					8,
					8
				};
				ImGearRGBQuad[] quads = (ImGearRGBQuad[])palette;
				ImGearColorSpace colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
				result = new ArrayDIB(quads.Length, 1, colorSpace, bits, true);
				// There is only one row, so samples are written back to back from index 0 with no
				// row padding in the way; a 256-entry palette fills elements 0 to 767 as R, G, B
				// triples. No other field of the quad is copied.
				byte[] raster = (byte[])result.Pixels;
				int offset = 0;
				for (int i = 0; i < quads.Length; i++)
				{
					raster[offset++] = quads[i].Red;
					raster[offset++] = quads[i].Green;
					raster[offset++] = quads[i].Blue;
				}
			}
			return result;
		}

		/// <summary>
		/// Writes processed R, G, B triples back into the palette array entry by entry. It does
		/// nothing unless the palette is an ImGearRGBQuad array and the DIB is one row of three
		/// channels, which is the shape PaletteToDib builds.
		/// </summary>
		private static void DibToPalette(Array palette, ArrayDIB dib)
		{
			if (palette.GetType().Name == "ImGearRGBQuad[]" && dib.Height == 1 && dib.ChannelCount == 3)
			{
				ImGearRGBQuad[] quads = (ImGearRGBQuad[])palette;
				byte[] raster = (byte[])dib.Pixels;
				int offset = 0;
				for (int i = 0; i < quads.Length; i++)
				{
					quads[i].Red = raster[offset++];
					quads[i].Green = raster[offset++];
					quads[i].Blue = raster[offset++];
				}
			}
		}

		/// <summary>
		/// A palette that PaletteHelper accepts as an ascending gray ramp makes this true, and any
		/// other palette makes it false. A palette-less image is gray only if, in every pixel, each
		/// color channel equals the first one.
		/// </summary>
		public static bool IsGrayscale(ImGearDIB dib)
		{
			ArrayDIB arrayDib = (ArrayDIB)dib;
			if (PaletteHelper.IsGrayscaleAscending(arrayDib.Palette))
			{
				return true;
			}
			if (arrayDib.Palette == null)
			{
				// Channels past ColorChannelCount are stepped over by channelCount but never
				// compared.
				int channelCount = arrayDib.ChannelCount;
				int colorChannels = arrayDib.ColorSpace.ColorChannelCount;
				int rowStride = arrayDib.GetRowStride();
				int width = arrayDib.Width;
				int height = arrayDib.Height;
				for (int y = 0; y < height; y++)
				{
					// Each row starts at y times the stride, so any padding at the end of a row is
					// never read.
					int offset = y * rowStride;
					for (int x = 0; x < width; x++, offset += channelCount)
					{
						// A depth other than 8, 16 or 32 matches no case, so no pixel is rejected
						// and the method returns true.
						switch (arrayDib.BitsPerChannel)
						{
						case 8:
						{
							byte[] raster = (byte[])arrayDib.Pixels;
							byte first = raster[offset];
							// With one color channel this loop never runs, so every single-channel
							// image without a palette is gray. For RGB, (10,10,10) passes and
							// (10,10,11) returns false at channel 2.
							for (int channel = 1; channel < colorChannels; channel++)
							{
								if (first != raster[offset + channel])
								{
									return false;
								}
							}
							break;
						}
						case 16:
						{
							short[] raster = (short[])arrayDib.Pixels;
							short first = raster[offset];
							for (int channel = 1; channel < colorChannels; channel++)
							{
								if (first != raster[offset + channel])
								{
									return false;
								}
							}
							break;
						}
						case 32:
						{
							int[] raster = (int[])arrayDib.Pixels;
							int first = raster[offset];
							for (int channel = 1; channel < colorChannels; channel++)
							{
								if (first != raster[offset + channel])
								{
									return false;
								}
							}
							break;
						}
						}
					}
				}
				return true;
			}
			return false;
		}

		/// <summary>
		/// Inverts the selected channels inside rect, replacing each sample with the channel
		/// maximum minus the sample, or inverts palette colors instead when the palette path is
		/// taken.
		/// </summary>
		public static ImGearDIB ApplyContrast(ImGearDIB srcDIB, ImGearContrastModes mode, int channel, int count, IImGearRectangle rect, bool convertToRGB)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			// AUTO becomes PALETTE only when a palette exists and the color model, masked with
			// ColorMask, is Indexed. Every other AUTO case falls through to per-pixel processing.
			if (mode == ImGearContrastModes.AUTO && dib.Palette != null && (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
			{
				mode = ImGearContrastModes.PALETTE;
			}
			if (mode == ImGearContrastModes.PALETTE)
			{
				// The recursive call works on the temporary DIB with first channel 0, count 3, a
				// null rectangle and convertToRGB false, and its result is then copied back into
				// the palette.
				ArrayDIB paletteDib = ContrastProcessor.PaletteToDib(dib.Palette);
				if (paletteDib != null)
				{
					ContrastProcessor.ApplyContrast(paletteDib, ImGearContrastModes.PIXEL, 0, 3, null, false);
					ContrastProcessor.DibToPalette(dib.Palette, paletteDib);
				}
				// Pixel indices are left untouched; only the colors they refer to change.
				return dib;
			}
			ContrastProcessor.RowProcessorBase processor = null;
			// BitsPerChannel picks the sample type. Other depths leave processor null, and the DIB
			// is returned unchanged.
			switch (dib.BitsPerChannel)
			{
			case 8:
				processor = new ContrastProcessor.NegateByteProcessor(dib, channel, count, rect, convertToRGB);
				break;
			case 16:
				processor = new ContrastProcessor.NegateShortProcessor(dib, channel, count, rect, convertToRGB);
				break;
			case 32:
				processor = new ContrastProcessor.NegateIntProcessor(dib, channel, count, rect, convertToRGB);
				break;
			}
			if (processor != null)
			{
				processor.ProcessRows();
			}
			return dib;
		}

		/// <summary>
		/// Inverts every channel of those pixels whose channel average reaches threshold, through
		/// ThresholdProcessor. It has no palette path and no depth switch, since ThresholdProcessor
		/// handles 8, 16 and 32 bits itself.
		/// </summary>
		public static ImGearDIB ApplyNegate(ImGearDIB srcDIB, int threshold, int channel, int count, IImGearRectangle rect, bool convertToRGB)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			ContrastProcessor.ThresholdProcessor processor = new ContrastProcessor.ThresholdProcessor(dib, threshold, channel, count, rect, convertToRGB);
			processor.ProcessRows();
			// Returns srcDIB, which is the same object the other entry points return as dib.
			return srcDIB;
		}

		/// <summary>
		/// Maps each selected sample as sample times contrast plus brightness, clamped to the
		/// channel's MinValues..MaxValues; a negative contrast scales the distance from the
		/// maximum, which inverts the ramp. Palette images take the same detour through a one-row
		/// DIB as ApplyContrast.
		/// </summary>
		public static ImGearDIB ApplyContrastBrightness(ImGearDIB srcDIB, ImGearContrastModes mode, double contrast, double brightness, int channel, int count, IImGearRectangle rect, bool convertToRGB)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			if (mode == ImGearContrastModes.AUTO && dib.Palette != null && (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
			{
				mode = ImGearContrastModes.PALETTE;
			}
			if (mode == ImGearContrastModes.PALETTE)
			{
				ArrayDIB paletteDib = ContrastProcessor.PaletteToDib(dib.Palette);
				if (paletteDib != null)
				{
					ContrastProcessor.ApplyContrastBrightness(paletteDib, ImGearContrastModes.PIXEL, contrast, brightness, 0, 3, null, false);
					ContrastProcessor.DibToPalette(dib.Palette, paletteDib);
				}
				return dib;
			}
			ContrastProcessor.RowProcessorBase processor = null;
			switch (dib.BitsPerChannel)
			{
			case 8:
				processor = new ContrastProcessor.ByteContrastProcessor(dib, channel, count, rect, contrast, brightness, convertToRGB);
				break;
			case 16:
				processor = new ContrastProcessor.ShortContrastProcessor(dib, channel, count, rect, contrast, brightness, convertToRGB);
				break;
			case 32:
				processor = new ContrastProcessor.IntContrastProcessor(dib, channel, count, rect, contrast, brightness, convertToRGB);
				break;
			}
			if (processor != null)
			{
				processor.ProcessRows();
			}
			return dib;
		}

		/// <summary>
		/// Raises each normalized sample to the power gamma. 8- and 16-bit samples go through a
		/// lookup table built once per call, and 32-bit samples are computed one by one.
		/// </summary>
		public static ImGearDIB ApplyGamma(ImGearDIB srcDIB, ImGearContrastModes mode, double gamma, int channel, int count, IImGearRectangle rect, bool convertToRGB)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			if (mode == ImGearContrastModes.AUTO && dib.Palette != null && (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
			{
				mode = ImGearContrastModes.PALETTE;
			}
			if (mode == ImGearContrastModes.PALETTE)
			{
				ArrayDIB paletteDib = ContrastProcessor.PaletteToDib(dib.Palette);
				if (paletteDib != null)
				{
					ContrastProcessor.ApplyGamma(paletteDib, ImGearContrastModes.PIXEL, gamma, 0, 3, null, true);
					ContrastProcessor.DibToPalette(dib.Palette, paletteDib);
				}
				return dib;
			}
			ContrastProcessor.RowProcessorBase processor = null;
			switch (dib.BitsPerChannel)
			{
			case 8:
				processor = new ContrastProcessor.ByteGammaLutProcessor(dib, channel, count, rect, gamma, convertToRGB);
				break;
			case 16:
				processor = new ContrastProcessor.ShortGammaLutProcessor(dib, channel, count, rect, gamma, convertToRGB);
				break;
			case 32:
				processor = new ContrastProcessor.IntGammaProcessor(dib, channel, count, rect, gamma, convertToRGB);
				break;
			}
			if (processor != null)
			{
				processor.ProcessRows();
			}
			return dib;
		}

		/// <summary>
		/// Stretches each selected channel so that its observed minimum and maximum inside rect
		/// land on the channel's MinValues and MaxValues.
		/// </summary>
		public static ImGearDIB ApplyMinMaxStretch(ImGearDIB srcDIB, ImGearContrastModes mode, int channel, int count, IImGearRectangle rect, bool convertToRGB)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			if (mode == ImGearContrastModes.AUTO && dib.Palette != null && (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
			{
				mode = ImGearContrastModes.PALETTE;
			}
			if (mode == ImGearContrastModes.PALETTE)
			{
				ArrayDIB paletteDib = ContrastProcessor.PaletteToDib(dib.Palette);
				if (paletteDib != null)
				{
					ContrastProcessor.ApplyMinMaxStretch(paletteDib, ImGearContrastModes.PIXEL, 0, 3, null, true);
					ContrastProcessor.DibToPalette(dib.Palette, paletteDib);
				}
				return dib;
			}
			ContrastProcessor.MinMaxProcessorBase processor = null;
			switch (dib.BitsPerChannel)
			{
			case 8:
				processor = new ContrastProcessor.ByteAutoContrastProcessor(dib, channel, count, rect, convertToRGB);
				break;
			case 16:
				processor = new ContrastProcessor.ShortAutoContrastProcessor(dib, channel, count, rect, convertToRGB);
				break;
			case 32:
				processor = new ContrastProcessor.IntAutoContrastProcessor(dib, channel, count, rect, convertToRGB);
				break;
			}
			if (processor != null)
			{
				// CollectMinMax has to run first. ProcessRows divides by the observed range, and
				// that range still holds its sentinel values until collection is done.
				processor.CollectMinMax();
				processor.ProcessRows();
			}
			return dib;
		}

		/// <summary>
		/// Equalizes the selected channels through one cumulative histogram that all of them share.
		/// 32-bit images end in IP_FUNCTION_NOT_APPLICABLE_TO_DIB.
		/// </summary>
		public static ImGearDIB ApplyHistogramEqualize(ImGearDIB srcDIB, ImGearContrastModes mode, int channel, int count, IImGearRectangle rect)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			// An explicit PALETTE request on an image without a palette is reported up front
			// through ImGearException.ThrowError with the same error code.
			if (mode == ImGearContrastModes.PALETTE && dib.Palette == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			if (mode == ImGearContrastModes.AUTO && dib.Palette != null && (dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.Indexed)
			{
				mode = ImGearContrastModes.PALETTE;
			}
			if (mode == ImGearContrastModes.PALETTE)
			{
				ArrayDIB paletteDib = ContrastProcessor.PaletteToDib(dib.Palette);
				if (paletteDib != null)
				{
					ContrastProcessor.ApplyHistogramEqualize(paletteDib, ImGearContrastModes.PIXEL, 0, 3, null);
					ContrastProcessor.DibToPalette(dib.Palette, paletteDib);
				}
				return dib;
			}
			ContrastProcessor.HistogramProcessorBase processor = null;
			switch (dib.BitsPerChannel)
			{
			case 8:
				// Equalization always passes convertToRGB as true, so a color model other than
				// RGB, gray or indexed is equalized in RGB.
				processor = new ContrastProcessor.ByteHistogramEqualizer(dib, channel, count, rect, true);
				break;
			case 16:
				processor = new ContrastProcessor.ShortHistogramEqualizer(dib, channel, count, rect, true);
				break;
			case 32:
				processor = new ContrastProcessor.UnsupportedHistogramProcessor(dib, channel, count, rect, true);
				break;
			}
			if (processor != null)
			{
				// The histogram has to be filled and turned into a lookup table before ProcessRows
				// reads values from it.
				processor.CollectHistogram();
				processor.ProcessRows();
			}
			return dib;
		}

		/// <summary>
		/// Hands every pixel in rect to the caller's pixel processor and keeps whatever it leaves
		/// in the pixel's channels. Unlike the other entry points, it walks the DIB's own raster
		/// here rather than calling ProcessRows.
		/// </summary>
		public static ImGearDIB ApplyPixelProcessor(ImGearDIB srcDIB, IImGearPixelProcessor pixelProcessor, IImGearRectangle rect)
		{
			ArrayDIB dib = (ArrayDIB)srcDIB;
			ContrastProcessor.PixelProcessorBase processor = null;
			switch (dib.BitsPerChannel)
			{
			case 8:
				processor = new ContrastProcessor.BytePixelProcessor(dib, pixelProcessor, rect, true);
				break;
			case 16:
				processor = new ContrastProcessor.ShortPixelProcessor(dib, pixelProcessor, rect, true);
				break;
			case 32:
				processor = new ContrastProcessor.IntPixelProcessor(dib, pixelProcessor, rect, true);
				break;
			}
			if (processor != null)
			{
				int channelCount = processor.ChannelCount;
				for (int row = 0; row < processor.Height; row++)
				{
					// The row start is shifted by Left pixels. Example: Left 2, 3 channels and
					// Width 4 give offsets +6, +9, +12 and +15 past the row offset.
					int offset = dib.GetRowOffset(row + processor.Top) + processor.Left * channelCount;
					// end is the start of the last pixel rather than one past it, which is why the
					// loop test is <=.
					int end = offset + (processor.Width - 1) * channelCount;
					while (offset <= end)
					{
						processor.PixelProcess(offset);
						offset += channelCount;
					}
				}
			}
			return dib;
		}

		/// <summary>
		/// Shared driver for the processors. ChannelStatistics supplies the rectangle (Left, Top,
		/// Width, Height), the channel span (FirstChannel..LastChannel, ChannelCount) and
		/// per-channel limits, and subclasses override RowProcess or PixelProcess to change
		/// samples.
		/// </summary>
		internal class RowProcessorBase : ChannelStatistics
		{
			public RowProcessorBase(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect)
			{
				this.sourceDib = srcdib;
				ImGearColorSpaceIDs colorModel = srcdib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
				// Only color models other than RGB, gray and indexed are routed through RGB. For
				// those, a row buffer of the raster's own element type is allocated, together with
				// transforms in both directions that keep the source depth on every RGB channel.
				if (convertToRGB && colorModel != ImGearColorSpaceIDs.RGB && colorModel != ImGearColorSpaceIDs.Grayscale && colorModel != ImGearColorSpaceIDs.Indexed)
				{
					Type elementType = srcdib.Pixels.GetType().GetElementType();
					// Width * 3 elements hold one RGB row of the rectangle, and the same buffer is
					// reused for every row.
					this.rgbBuffer = new ImGearArrayRef(Array.CreateInstance(elementType, this.Width * 3));
					ColorConversionFactory.Options options = default(ColorConversionFactory.Options);
					options.Raw = false;
					int[] rgbDepths = new int[3];
					rgbDepths[0] = rgbDepths[1] = rgbDepths[2] = srcdib.BitsPerChannel;
					ImGearColorSpace rgbSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
					this.toRgbTransform = ColorConversionFactory.Create2(srcdib.ColorSpace, null, srcdib.ChannelDepths, rgbSpace, rgbDepths, options, default(ColorTransform.Options));
					this.fromRgbTransform = ColorConversionFactory.Create2(rgbSpace, null, rgbDepths, srcdib.ColorSpace, srcdib.ChannelDepths, options, default(ColorTransform.Options));
					// After conversion the processors see three channels, so the channel span is
					// capped at index 2. For example, a span 1..3 becomes 1..2.
					if (this.FirstChannel > 2)
					{
						this.FirstChannel = 2;
					}
					if (this.LastChannel > 2)
					{
						this.LastChannel = 2;
					}
					this.ChannelCount = 3;
				}
			}

			/// <summary>
			/// No-op by default; per-sample subclasses override this, and ApplyPixelProcessor calls
			/// it.
			/// </summary>
			public virtual void PixelProcess(int offset)
			{
			}

			/// <summary>
			/// No-op by default; row-based subclasses override this, and ProcessRows calls it once
			/// per row.
			/// </summary>
			public virtual void RowProcess(ImGearArrayRef srcRaster)
			{
			}

			/// <summary>
			/// Rewrites the rectangle row by row, top to bottom.
			/// </summary>
			public void ProcessRows()
			{
				for (int row = 0; row < this.Height; row++)
				{
					// The row start uses the source DIB's channel count, because the offset points
					// into the source raster even when the work happens in the RGB buffer.
					int offset = this.sourceDib.GetRowOffset(row + this.Top) + this.Left * this.sourceDib.ChannelCount;
					// The array ref views the source pixels from offset onward, so RowProcess
					// changes the image directly.
					ImGearArrayRef rowRaster = new ImGearArrayRef(this.sourceDib.Pixels, offset);
					if (this.toRgbTransform != null)
					{
						// Convert, process, convert back. The buffer carries nothing from one row
						// to the next, because each row overwrites it.
						this.toRgbTransform.Transform(rowRaster, this.rgbBuffer, this.Width);
						this.RowProcess(this.rgbBuffer);
						this.fromRgbTransform.Transform(this.rgbBuffer, rowRaster, this.Width);
					}
					else
					{
						this.RowProcess(rowRaster);
					}
				}
			}

			/// <summary>
			/// Non-null only when RGB routing is active; ProcessRows, CollectMinMax and
			/// CollectHistogram test this field to choose their path.
			/// </summary>
			protected ColorTransform toRgbTransform;

			protected ColorTransform fromRgbTransform;

			/// <summary>
			/// Single-row RGB scratch of Width * 3 elements, in the element type of the source
			/// raster.
			/// </summary>
			protected ImGearArrayRef rgbBuffer;

			/// <summary>
			/// The ArrayDIB being modified; every processor writes into its Pixels.
			/// </summary>
			protected ArrayDIB sourceDib;
		}

		/// <summary>
		/// 8-bit inversion: each sample in FirstChannel..LastChannel becomes MaxValues[channel]
		/// minus itself.
		/// </summary>
		internal class NegateByteProcessor : ContrastProcessor.RowProcessorBase
		{
			public NegateByteProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				int offset = srcRaster.Offset;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = offset + channel;
					// end lies one pixel past this channel's last sample, and stepping by
					// ChannelCount keeps pos on the same channel. With offset 0, channel 1, Width
					// 4 and 3 channels, pos visits 1, 4, 7 and 10.
					int end = pos + this.Width * this.ChannelCount;
					int max = this.MaxValues[channel];
					if (this.IsSigned)
					{
						while (pos < end)
						{
							// Signed samples are read as sbyte; with max 127, a sample of 100
							// becomes 27.
							raster[pos] = (byte)((sbyte)max - (sbyte)raster[pos]);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Unsigned example with max 255: a sample of 30 becomes 225.
							raster[pos] = (byte)(max - raster[pos]);
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		/// <summary>
		/// 16-bit inversion. Unsigned samples are read as ushort, so 40000 counts as 40000 and,
		/// with max 65535, becomes 25535.
		/// </summary>
		internal class NegateShortProcessor : ContrastProcessor.RowProcessorBase
		{
			public NegateShortProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				int offset = srcRaster.Offset;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					int max = this.MaxValues[channel];
					if (this.IsSigned)
					{
						while (pos < end)
						{
							raster[pos] = (short)((short)max - raster[pos]);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = (short)((ushort)max - (ushort)raster[pos]);
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		/// <summary>
		/// 32-bit inversion. The maximum comes from MaxValuesLong and the subtraction is done in
		/// long, because an unsigned maximum does not fit in int.
		/// </summary>
		internal class NegateIntProcessor : ContrastProcessor.RowProcessorBase
		{
			public NegateIntProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				int[] raster = (int[])srcRaster.Content;
				int offset = srcRaster.Offset;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					long max = this.MaxValuesLong[channel];
					if (this.IsSigned)
					{
						while (pos < end)
						{
							raster[pos] = (int)(max - raster[pos]);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Unsigned samples are reinterpreted as uint before subtracting. With
							// max 4294967295, a raw 1 becomes 4294967294 and is stored back in int
							// with the same bit pattern.
							raster[pos] = (int)(uint)(max - (uint)raster[pos]);
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		/// <summary>
		/// Inverts all channels of a pixel when the sum of its channels reaches the scaled
		/// threshold, and leaves other pixels as they are. Unlike the other processors it walks
		/// channels 0..ChannelCount-1 instead of FirstChannel..LastChannel.
		/// </summary>
		internal class ThresholdProcessor : ContrastProcessor.RowProcessorBase
		{
			public ThresholdProcessor(ArrayDIB srcdib, int threshold, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				// Scaled once here so that the per-pixel test compares sums without dividing, and
				// ChannelCount is read after the base constructor, so RGB routing makes it 3.
				// Example: threshold 128 with 3 channels gives 384, and pixel (200, 150, 40) sums
				// to 390 and is inverted.
				this.threshold = threshold * this.ChannelCount;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				int pos = srcRaster.Offset;
				int end = pos + this.Width * this.ChannelCount;
				// The depth is read from the source DIB. The RGB buffer keeps the same element
				// type, so the casts below match either raster.
				switch (this.sourceDib.BitsPerChannel)
				{
				case 8:
				{
					byte[] raster = (byte[])srcRaster.Content;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							int sum = 0;
							for (int channel = 0; channel < this.ChannelCount; channel++)
							{
								// Signed 8-bit samples are summed as sbyte, so a negative sample
								// lowers the sum.
								sum += (sbyte)raster[pos + channel];
							}
							if (sum >= this.threshold)
							{
								for (int channel = 0; channel < this.ChannelCount; channel++)
								{
									raster[pos + channel] = (byte)(sbyte)(this.MaxValues[channel] - (sbyte)raster[pos + channel]);
								}
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							int sum = 0;
							for (int channel = 0; channel < this.ChannelCount; channel++)
							{
								sum += raster[pos + channel];
							}
							if (sum >= this.threshold)
							{
								for (int channel = 0; channel < this.ChannelCount; channel++)
								{
									raster[pos + channel] = (byte)(this.MaxValues[channel] - raster[pos + channel]);
								}
							}
							pos += this.ChannelCount;
						}
					}
					break;
				}
				case 16:
				{
					short[] raster = (short[])srcRaster.Content;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							int sum = 0;
							for (int channel = 0; channel < this.ChannelCount; channel++)
							{
								// Signed 16-bit samples are summed as short; the unsigned branch
								// below widens them through ushort first.
								sum += raster[pos + channel];
							}
							if (sum >= this.threshold)
							{
								for (int channel = 0; channel < this.ChannelCount; channel++)
								{
									raster[pos + channel] = (short)(this.MaxValues[channel] - raster[pos + channel]);
								}
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							int sum = 0;
							for (int channel = 0; channel < this.ChannelCount; channel++)
							{
								sum += (ushort)raster[pos + channel];
							}
							if (sum >= this.threshold)
							{
								for (int channel = 0; channel < this.ChannelCount; channel++)
								{
									raster[pos + channel] = (short)(ushort)(this.MaxValues[channel] - (ushort)raster[pos + channel]);
								}
							}
							pos += this.ChannelCount;
						}
					}
					break;
				}
				case 32:
				{
					int[] raster = (int[])srcRaster.Content;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							// 32-bit sums use long, so adding several int or uint samples cannot
							// overflow the total.
							long sum = 0L;
							for (int channel = 0; channel < this.ChannelCount; channel++)
							{
								sum += raster[pos + channel];
							}
							if (sum >= this.threshold)
							{
								for (int channel = 0; channel < this.ChannelCount; channel++)
								{
									raster[pos + channel] = (int)(this.MaxValuesLong[channel] - raster[pos + channel]);
								}
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							long sum = 0L;
							for (int channel = 0; channel < this.ChannelCount; channel++)
							{
								sum += (uint)raster[pos + channel];
							}
							if (sum >= this.threshold)
							{
								for (int channel = 0; channel < this.ChannelCount; channel++)
								{
									raster[pos + channel] = (int)(uint)(this.MaxValuesLong[channel] - (uint)raster[pos + channel]);
								}
							}
							pos += this.ChannelCount;
						}
					}
					break;
				}
				}
			}

			/// <summary>
			/// Per-pixel sum threshold, already multiplied by ChannelCount.
			/// </summary>
			protected int threshold;
		}

		/// <summary>
		/// 8-bit linear map: the value is truncated toward zero by the int cast and clamped to the
		/// channel's MinValues..MaxValues before it is stored.
		/// </summary>
		internal class ByteContrastProcessor : ContrastProcessor.RowProcessorBase
		{
			public ByteContrastProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double contrast, double brightness, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.brightness = brightness;
				this.contrast = contrast;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				// end is the end of the row whatever the channel. Because pos starts at Offset +
				// channel and steps by ChannelCount, each channel still gets Width samples.
				int end = srcRaster.Offset + this.Width * this.ChannelCount;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int max = this.MaxValues[channel];
					int min = this.MinValues[channel];
					int value;
					if (this.sourceDib.Signed)
					{
						// A non-negative contrast scales the sample itself. Unsigned example with
						// contrast 1.5 and brightness -20: sample 100 gives 130, and sample 200
						// gives 280, which is clamped to max.
						if (this.contrast >= 0.0)
						{
							while (pos < end)
							{
								value = (int)((sbyte)raster[pos] * this.contrast + this.brightness);
								if (value < min)
								{
									raster[pos] = (byte)(sbyte)min;
								}
								else if (value > max)
								{
									raster[pos] = (byte)(sbyte)max;
								}
								else
								{
									raster[pos] = (byte)(sbyte)value;
								}
								pos += this.ChannelCount;
							}
						}
						else
						{
							while (pos < end)
							{
								// A negative contrast scales the distance from the maximum
								// instead: -(max - sample) * contrast equals (max - sample) *
								// |contrast|, so dark samples come out bright.
								value = (int)(-((sbyte)max - (sbyte)raster[pos]) * this.contrast + this.brightness);
								if (value < min)
								{
									raster[pos] = (byte)(sbyte)min;
								}
								else if (value > max)
								{
									raster[pos] = (byte)(sbyte)max;
								}
								else
								{
									raster[pos] = (byte)(sbyte)value;
								}
								pos += this.ChannelCount;
							}
						}
					}
					else if (this.contrast >= 0.0)
					{
						while (pos < end)
						{
							value = (int)(raster[pos] * this.contrast + this.brightness);
							if (value < min)
							{
								raster[pos] = (byte)min;
							}
							else if (value > max)
							{
								raster[pos] = (byte)max;
							}
							else
							{
								raster[pos] = (byte)value;
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Example with max 255, contrast -1 and brightness 0: sample 55 gives
							// 200 and sample 255 gives 0.
							value = (int)(-((byte)max - raster[pos]) * this.contrast + this.brightness);
							if (value < min)
							{
								raster[pos] = (byte)min;
							}
							else if (value > max)
							{
								raster[pos] = (byte)max;
							}
							else
							{
								raster[pos] = (byte)value;
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			/// <summary>
			/// Multiplier whose sign chooses between direct and inverted scaling.
			/// </summary>
			private double contrast;

			/// <summary>
			/// Offset added after scaling, in sample units.
			/// </summary>
			private double brightness;
		}

		/// <summary>
		/// 16-bit version of ByteContrastProcessor. Unsigned samples are read as ushort so the
		/// whole 0..65535 range scales, and results are stored back through ushort.
		/// </summary>
		internal class ShortContrastProcessor : ContrastProcessor.RowProcessorBase
		{
			public ShortContrastProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double contrast, double brightness, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.brightness = brightness;
				this.contrast = contrast;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				int end = srcRaster.Offset + this.Width * this.ChannelCount;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int max = this.MaxValues[channel];
					int min = this.MinValues[channel];
					int value;
					if (this.sourceDib.Signed)
					{
						if (this.contrast >= 0.0)
						{
							while (pos < end)
							{
								value = (int)(raster[pos] * this.contrast + this.brightness);
								if (value < min)
								{
									raster[pos] = (short)min;
								}
								else if (value > max)
								{
									raster[pos] = (short)max;
								}
								else
								{
									raster[pos] = (short)value;
								}
								pos += this.ChannelCount;
							}
						}
						else
						{
							while (pos < end)
							{
								value = (int)(-((short)max - raster[pos]) * this.contrast + this.brightness);
								if (value < min)
								{
									raster[pos] = (short)min;
								}
								else if (value > max)
								{
									raster[pos] = (short)max;
								}
								else
								{
									raster[pos] = (short)value;
								}
								pos += this.ChannelCount;
							}
						}
					}
					else if (this.contrast >= 0.0)
					{
						while (pos < end)
						{
							value = (int)((ushort)raster[pos] * this.contrast + this.brightness);
							if (value < min)
							{
								raster[pos] = (short)(ushort)min;
							}
							else if (value > max)
							{
								raster[pos] = (short)(ushort)max;
							}
							else
							{
								raster[pos] = (short)(ushort)value;
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							value = (int)(-((ushort)max - (ushort)raster[pos]) * this.contrast + this.brightness);
							if (value < min)
							{
								raster[pos] = (short)(ushort)min;
							}
							else if (value > max)
							{
								raster[pos] = (short)(ushort)max;
							}
							else
							{
								raster[pos] = (short)(ushort)value;
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double contrast;

			private double brightness;
		}

		/// <summary>
		/// 32-bit version. The limits come from MinValuesLong and MaxValuesLong, and the result is
		/// held in long, so unsigned values above int.MaxValue can be compared with the limits.
		/// </summary>
		internal class IntContrastProcessor : ContrastProcessor.RowProcessorBase
		{
			public IntContrastProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double contrast, double brightness, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.brightness = brightness;
				this.contrast = contrast;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				int[] raster = (int[])srcRaster.Content;
				int end = srcRaster.Offset + this.Width * this.ChannelCount;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					long max = this.MaxValuesLong[channel];
					long min = this.MinValuesLong[channel];
					long value;
					if (this.sourceDib.Signed)
					{
						if (this.contrast >= 0.0)
						{
							while (pos < end)
							{
								value = (long)(raster[pos] * this.contrast + this.brightness);
								if (value < min)
								{
									raster[pos] = (int)min;
								}
								else if (value > max)
								{
									raster[pos] = (int)max;
								}
								else
								{
									raster[pos] = (int)value;
								}
								pos += this.ChannelCount;
							}
						}
						else
						{
							while (pos < end)
							{
								value = (long)(-((int)max - raster[pos]) * this.contrast + this.brightness);
								if (value < min)
								{
									raster[pos] = (int)min;
								}
								else if (value > max)
								{
									raster[pos] = (int)max;
								}
								else
								{
									raster[pos] = (int)value;
								}
								pos += this.ChannelCount;
							}
						}
					}
					else if (this.contrast >= 0.0)
					{
						while (pos < end)
						{
							value = (long)((uint)raster[pos] * this.contrast + this.brightness);
							if (value < min)
							{
								raster[pos] = (int)(uint)min;
							}
							else if (value > max)
							{
								raster[pos] = (int)(uint)max;
							}
							else
							{
								raster[pos] = (int)(uint)value;
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Unsigned negative-contrast path: max - sample is taken as int,
							// reinterpreted as uint and widened to long before scaling, so a
							// difference above int.MaxValue stays positive.
							value = (long)(-(long)(uint)((int)(uint)max - raster[pos]) * this.contrast + this.brightness);
							if (value < min)
							{
								raster[pos] = (int)(uint)min;
							}
							else if (value > max)
							{
								raster[pos] = (int)(uint)max;
							}
							else
							{
								raster[pos] = (int)(uint)value;
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double contrast;

			private double brightness;
		}

		/// <summary>
		/// Per-sample 8-bit gamma without a table. Unsigned samples map as (sample / max)^gamma *
		/// max; signed samples are first shifted and scaled to 0..1 over MinValues..MaxValues, then
		/// mapped back into that range.
		/// </summary>
		internal class ByteGammaProcessor : ContrastProcessor.RowProcessorBase
		{
			public ByteGammaProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double gamma, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.gamma = gamma;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					int max = this.MaxValues[channel];
					if (this.sourceDib.Signed)
					{
						int min = this.MinValues[channel];
						int range = max - min;
						while (pos < end)
						{
							// Example with min -128, max 127 (range 255), sample 0 and gamma 2:
							// (128/255)^2 * 255 - 128 is -63.75, which the cast truncates to -63.
							int value = (int)(Math.Pow(((double)(sbyte)raster[pos] - (double)min) / range, this.gamma) * range + min);
							if (value > max)
							{
								raster[pos] = (byte)(sbyte)max;
							}
							else if (value < min)
							{
								raster[pos] = (byte)(sbyte)min;
							}
							else
							{
								raster[pos] = (byte)(sbyte)value;
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Example with max 255 and gamma 2: sample 128 gives 64.25, stored as
							// 64.
							int value = (int)(Math.Pow((double)raster[pos] / (double)max, this.gamma) * max);
							if (value > max)
							{
								raster[pos] = (byte)max;
							}
							else
							{
								raster[pos] = (byte)value;
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double gamma;
		}

		/// <summary>
		/// 8-bit gamma through a 256-entry table built once in the constructor, so each sample
		/// costs one lookup instead of a Math.Pow call.
		/// </summary>
		internal class ByteGammaLutProcessor : ContrastProcessor.RowProcessorBase
		{
			public ByteGammaLutProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double gamma, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.gamma = gamma;
				// The table uses the fixed 0..255 scale, not the channel's MaxValues. Example with
				// gamma 0.5: entry 64 is sqrt(64/255) * 255, about 127.75, stored as 127.
				for (int i = 0; i < 256; i++)
				{
					double value = Math.Pow(i / 255.0, gamma) * 255.0;
					// Caps anything above 255, such as entry 0 when gamma is negative, where
					// Math.Pow(0, gamma) is positive infinity.
					if (value > 255.0)
					{
						this.lut[i] = 255;
					}
					else
					{
						this.lut[i] = (byte)value;
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						int min = this.MinValues[channel];
						while (pos < end)
						{
							// Signed samples are shifted by the channel minimum into a table
							// index, and the minimum is added back after the lookup.
							raster[pos] = (byte)(sbyte)(this.lut[(sbyte)raster[pos] - min] + min);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = this.lut[raster[pos]];
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double gamma;

			/// <summary>
			/// Gamma table indexed by the unsigned or shifted sample value.
			/// </summary>
			private byte[] lut = new byte[256];
		}

		/// <summary>
		/// 16-bit counterpart of ByteGammaProcessor, calling Math.Pow for each sample.
		/// </summary>
		internal class ShortGammaProcessor : ContrastProcessor.RowProcessorBase
		{
			public ShortGammaProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double gamma, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.gamma = gamma;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					int max = this.MaxValues[channel];
					if (this.sourceDib.Signed)
					{
						int min = this.MinValues[channel];
						int range = max - min;
						while (pos < end)
						{
							int value = (int)(Math.Pow(((double)raster[pos] - (double)min) / range, this.gamma) * range + min);
							if (value > max)
							{
								raster[pos] = (short)max;
							}
							else if (value < min)
							{
								raster[pos] = (short)min;
							}
							else
							{
								raster[pos] = (short)value;
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Unsigned samples are read as ushort and normalized by the channel
							// maximum before the power is taken.
							int value = (int)(Math.Pow((double)(ushort)raster[pos] / (double)max, this.gamma) * max);
							if (value > max)
							{
								raster[pos] = (short)(ushort)max;
							}
							else
							{
								raster[pos] = (short)(ushort)value;
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double gamma;
		}

		/// <summary>
		/// 16-bit gamma through a 65536-entry ushort table. The constructor fills it with 65536
		/// Math.Pow calls whatever the image size.
		/// </summary>
		internal class ShortGammaLutProcessor : ContrastProcessor.RowProcessorBase
		{
			public ShortGammaLutProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double gamma, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.gamma = gamma;
				for (int i = 0; i < 65536; i++)
				{
					// Example with gamma 2: entry 32768 maps to about 16384.
					double value = Math.Pow(i / 65535.0, gamma) * 65535.0;
					if (value > 65535.0)
					{
						this.lut[i] = 65535;
					}
					else
					{
						this.lut[i] = (ushort)value;
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						int min = this.MinValues[channel];
						while (pos < end)
						{
							// The same shift by the channel minimum as in the 8-bit signed path,
							// here over the 65536-entry table.
							raster[pos] = (short)(this.lut[raster[pos] - min] + min);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Unsigned samples index the table directly through ushort.
							raster[pos] = (short)this.lut[(ushort)raster[pos]];
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double gamma;

			private ushort[] lut = new ushort[65536];
		}

		/// <summary>
		/// 32-bit gamma computed per sample in double, with no lookup table; the limits come from
		/// MinValuesLong and MaxValuesLong.
		/// </summary>
		internal class IntGammaProcessor : ContrastProcessor.RowProcessorBase
		{
			public IntGammaProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, double gamma, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.gamma = gamma;
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				int[] raster = (int[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					long max = this.MaxValuesLong[channel];
					if (this.sourceDib.Signed)
					{
						long min = this.MinValuesLong[channel];
						long range = max - min;
						while (pos < end)
						{
							// The result stays in double until it has been compared with min..max,
							// so only values inside that range reach the int cast.
							double value = Math.Pow(((double)raster[pos] - (double)min) / range, this.gamma) * range + min;
							if (value > max)
							{
								raster[pos] = (int)max;
							}
							else if (value < min)
							{
								raster[pos] = (int)min;
							}
							else
							{
								raster[pos] = (int)value;
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							double value = Math.Pow((double)(uint)raster[pos] / (double)max, this.gamma) * max;
							if (value > max)
							{
								raster[pos] = (int)(uint)max;
							}
							else
							{
								raster[pos] = (int)(uint)value;
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			private double gamma;
		}

		/// <summary>
		/// Adds a measuring pass. CollectMinMax records the observed per-channel minimum and
		/// maximum in the lower-case arrays, and the subclasses' RowProcess then stretches that
		/// range onto the upper-case MinValues and MaxValues from ChannelStatistics.
		/// </summary>
		internal abstract class MinMaxProcessorBase : ContrastProcessor.RowProcessorBase
		{
			public MinMaxProcessorBase(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				// Sized by ChannelCount after any RGB capping, so the indices line up with the
				// channels the row passes see.
				this.minValues = new int[this.ChannelCount];
				this.maxValues = new int[this.ChannelCount];
				this.minValuesLong = new long[this.ChannelCount];
				this.maxValuesLong = new long[this.ChannelCount];
				for (int i = 0; i < this.ChannelCount; i++)
				{
					// Sentinels, so that the first sample seen replaces both bounds. A channel
					// outside FirstChannel..LastChannel keeps them.
					this.minValues[i] = int.MaxValue;
					this.maxValues[i] = int.MinValue;
					this.minValuesLong[i] = long.MaxValue;
					this.maxValuesLong[i] = long.MinValue;
				}
			}

			/// <summary>
			/// Reads every rectangle row once, through the RGB buffer when routing is active, so
			/// the range is measured in the same space the stretch is applied in. No pixels change
			/// here.
			/// </summary>
			public void CollectMinMax()
			{
				for (int row = 0; row < this.Height; row++)
				{
					int offset = this.sourceDib.GetRowOffset(row + this.Top) + this.Left * this.sourceDib.ChannelCount;
					ImGearArrayRef srcRaster = new ImGearArrayRef(this.sourceDib.Pixels, offset);
					if (this.toRgbTransform != null)
					{
						this.toRgbTransform.Transform(srcRaster, this.rgbBuffer, this.Width);
						this.UpdateMinMaxRow(this.rgbBuffer);
					}
					else
					{
						this.UpdateMinMaxRow(srcRaster);
					}
				}
			}

			public virtual void UpdateMinMaxRow(ImGearArrayRef srcRaster)
			{
			}

			/// <summary>
			/// Observed minima for 8- and 16-bit samples.
			/// </summary>
			protected int[] minValues;

			/// <summary>
			/// Observed maxima for 8- and 16-bit samples.
			/// </summary>
			protected int[] maxValues;

			/// <summary>
			/// Observed minima for 32-bit samples, kept in long so that unsigned values fit.
			/// </summary>
			protected long[] minValuesLong;

			/// <summary>
			/// Observed maxima for 32-bit samples, kept in long so that unsigned values fit.
			/// </summary>
			protected long[] maxValuesLong;
		}

		internal class ByteAutoContrastProcessor : ContrastProcessor.MinMaxProcessorBase
		{
			public ByteAutoContrastProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
			}

			/// <summary>
			/// Widens the observed bounds with this row's samples. Signed data is read as sbyte, so
			/// a stored 0xFB counts as -5.
			/// </summary>
			public override void UpdateMinMaxRow(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							if (this.minValues[channel] > (sbyte)raster[pos])
							{
								this.minValues[channel] = (sbyte)raster[pos];
							}
							if (this.maxValues[channel] < (sbyte)raster[pos])
							{
								this.maxValues[channel] = (sbyte)raster[pos];
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							if (this.minValues[channel] > raster[pos])
							{
								this.minValues[channel] = raster[pos];
							}
							if (this.maxValues[channel] < raster[pos])
							{
								this.maxValues[channel] = raster[pos];
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					// outRange and outMin come from the channel limits, while inRange and inMin
					// come from the measured values.
					int outRange = this.MaxValues[channel] - this.MinValues[channel];
					int inRange = this.maxValues[channel] - this.minValues[channel];
					int outMin = this.MinValues[channel];
					int inMin = this.minValues[channel];
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							// Integer arithmetic: observed 50..200 stretched to 0..255 maps 125 to
							// 75 * 255 / 150 = 127. If every sample in a channel was equal,
							// inRange is 0 and the integer division throws DivideByZeroException.
							raster[pos] = (byte)(sbyte)(((sbyte)raster[pos] - inMin) * outRange / inRange + outMin);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = (byte)((raster[pos] - inMin) * outRange / inRange + outMin);
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		internal class ShortAutoContrastProcessor : ContrastProcessor.MinMaxProcessorBase
		{
			public ShortAutoContrastProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
			}

			public override void UpdateMinMaxRow(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							// Signed 16-bit comparisons use the short value directly; the unsigned
							// branch goes through ushort.
							if (this.minValues[channel] > raster[pos])
							{
								this.minValues[channel] = raster[pos];
							}
							if (this.maxValues[channel] < raster[pos])
							{
								this.maxValues[channel] = raster[pos];
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							if (this.minValues[channel] > (ushort)raster[pos])
							{
								this.minValues[channel] = (ushort)raster[pos];
							}
							if (this.maxValues[channel] < (ushort)raster[pos])
							{
								this.maxValues[channel] = (ushort)raster[pos];
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					int outMin = this.MinValues[channel];
					int inMin = this.minValues[channel];
					// The 16-bit stretch uses a double scale, so the product never has to fit in
					// int, and the cast truncates the result.
					double scale = (double)(this.MaxValues[channel] - this.MinValues[channel]) / (double)(this.maxValues[channel] - this.minValues[channel]);
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							raster[pos] = (short)((raster[pos] - inMin) * scale + outMin);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = (short)(ushort)(((ushort)raster[pos] - inMin) * scale + outMin);
							// Unsigned samples are read as ushort before inMin is subtracted, and
							// the result is stored back through ushort.
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		internal class IntAutoContrastProcessor : ContrastProcessor.MinMaxProcessorBase
		{
			public IntAutoContrastProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
			}

			public override void UpdateMinMaxRow(ImGearArrayRef srcRaster)
			{
				int[] raster = (int[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							if (this.minValuesLong[channel] > raster[pos])
							{
								this.minValuesLong[channel] = raster[pos];
							}
							if (this.maxValuesLong[channel] < raster[pos])
							{
								this.maxValuesLong[channel] = raster[pos];
							}
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							// Unsigned 32-bit samples are compared as uint widened to long, so
							// values above int.MaxValue are not seen as negative.
							if (this.minValuesLong[channel] > (uint)raster[pos])
							{
								this.minValuesLong[channel] = (uint)raster[pos];
							}
							if (this.maxValuesLong[channel] < (uint)raster[pos])
							{
								this.maxValuesLong[channel] = (uint)raster[pos];
							}
							pos += this.ChannelCount;
						}
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				int[] raster = (int[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					long outMin = this.MinValuesLong[channel];
					long inMin = this.minValuesLong[channel];
					// The 32-bit scale comes from the long bounds, and sample minus inMin is
					// computed in long, so unsigned samples near 4294967295 do not wrap.
					double scale = (double)(this.MaxValuesLong[channel] - this.MinValuesLong[channel]) / (double)(this.maxValuesLong[channel] - this.minValuesLong[channel]);
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							raster[pos] = (int)((raster[pos] - inMin) * scale + outMin);
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = (int)(uint)(((uint)raster[pos] - inMin) * scale + outMin);
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		/// <summary>
		/// Two-pass equalizer: CollectHistogram counts sample values over the rectangle and then
		/// rewrites the counts into a lookup table, which the subclasses' RowProcess applies. All
		/// selected channels feed one histogram and share the resulting table.
		/// </summary>
		internal abstract class HistogramProcessorBase : ContrastProcessor.RowProcessorBase
		{
			public HistogramProcessorBase(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				// Stride of the source raster, captured when the processor is built.
				this.rowStride = srcdib.GetRowStride();
			}

			/// <summary>
			/// Turns the counts into an in-place cumulative histogram and rescales it so that the
			/// first bin maps to 0 and the last to the largest channel maximum.
			/// </summary>
			private void BuildEqualizationTable()
			{
				int last = this.histogram.Length - 1;
				int maxValue = 0;
				// maxValue is the largest MaxValues entry over all channels, starting from 0.
				for (int channel = 0; channel < this.ChannelCount; channel++)
				{
					if (maxValue < this.MaxValues[channel])
					{
						maxValue = this.MaxValues[channel];
					}
				}
				// Running sum: afterwards histogram[i] holds the number of samples whose bin is at
				// or below i.
				for (int i = 0; i < last; i++)
				{
					this.histogram[i + 1] += this.histogram[i];
				}
				double first = this.histogram[0];
				// first is a double, so the division is done in floating point. Example: 8-bit
				// samples 0, 0, 128, 255 give cumulative counts 2 at bin 0, 3 at 128 and 4 at 255.
				// The scale is then 255 / 2 = 127.5, so 0 maps to 0, 128 to 127 and 255 to 255.
				double scale = maxValue / (this.histogram[last] - first);
				for (int i = 0; i <= last; i++)
				{
					this.histogram[i] = (int)((this.histogram[i] - first) * scale);
				}
			}

			/// <summary>
			/// Overridden per depth to add one row's samples to histogram.
			/// </summary>
			public virtual void GetHistogramRow(ImGearArrayRef srcRaster)
			{
			}

			/// <summary>
			/// Must run before ProcessRows. When it returns, histogram no longer holds counts but
			/// the output value for each bin.
			/// </summary>
			public void CollectHistogram()
			{
				for (int row = 0; row < this.Height; row++)
				{
					int offset = this.sourceDib.GetRowOffset(row + this.Top) + this.Left * this.sourceDib.ChannelCount;
					ImGearArrayRef srcRaster = new ImGearArrayRef(this.sourceDib.Pixels, offset);
					if (this.toRgbTransform != null)
					{
						this.toRgbTransform.Transform(srcRaster, this.rgbBuffer, this.Width);
						this.GetHistogramRow(this.rgbBuffer);
					}
					else
					{
						this.GetHistogramRow(srcRaster);
					}
				}
				this.BuildEqualizationTable();
			}

			/// <summary>
			/// Counts during collection and lookup table afterwards. Each subclass allocates it
			/// with one bin per possible sample value.
			/// </summary>
			protected int[] histogram;

			protected int rowStride;
		}

		internal class ByteHistogramEqualizer : ContrastProcessor.HistogramProcessorBase
		{
			public ByteHistogramEqualizer(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.histogram = new int[256];
			}

			public override void GetHistogramRow(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							// Signed samples are shifted by 128, so -128..127 fills bins 0..255.
							this.histogram[(sbyte)raster[pos] + 128]++;
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							this.histogram[raster[pos]]++;
							pos += this.ChannelCount;
						}
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				byte[] raster = (byte[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							// The output is the table value at the same shifted bin.
							raster[pos] = (byte)this.histogram[(sbyte)raster[pos] + 128];
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = (byte)this.histogram[raster[pos]];
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		internal class ShortHistogramEqualizer : ContrastProcessor.HistogramProcessorBase
		{
			public ShortHistogramEqualizer(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				this.histogram = new int[65536];
			}

			public override void GetHistogramRow(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							// Signed 16-bit samples are shifted by 32768 into bins 0..65535.
							this.histogram[raster[pos] + 32768]++;
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							this.histogram[(ushort)raster[pos]]++;
							pos += this.ChannelCount;
						}
					}
				}
			}

			public override void RowProcess(ImGearArrayRef srcRaster)
			{
				short[] raster = (short[])srcRaster.Content;
				for (int channel = this.FirstChannel; channel <= this.LastChannel; channel++)
				{
					int pos = srcRaster.Offset + channel;
					int end = pos + this.Width * this.ChannelCount;
					if (this.sourceDib.Signed)
					{
						while (pos < end)
						{
							raster[pos] = (short)this.histogram[raster[pos] + 32768];
							pos += this.ChannelCount;
						}
					}
					else
					{
						while (pos < end)
						{
							raster[pos] = (short)this.histogram[(ushort)raster[pos]];
							pos += this.ChannelCount;
						}
					}
				}
			}
		}

		/// <summary>
		/// Built for 32-bit equalization. Its constructor reports
		/// IP_FUNCTION_NOT_APPLICABLE_TO_DIB, so ApplyHistogramEqualize never reaches the histogram
		/// passes for such images.
		/// </summary>
		internal class UnsupportedHistogramProcessor : ContrastProcessor.HistogramProcessorBase
		{
			public UnsupportedHistogramProcessor(ArrayDIB srcdib, int channel, int count, IImGearRectangle rect, bool convertToRGB) : base(srcdib, channel, count, rect, convertToRGB)
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
		}

		/// <summary>
		/// Per-pixel callback support: it covers all source channels (first channel 0, count
		/// ChannelCount) and keeps one ImGearPixel that is reused for every pixel.
		/// </summary>
		internal abstract class PixelProcessorBase : ContrastProcessor.RowProcessorBase
		{
			public PixelProcessorBase(ArrayDIB srcdib, IImGearPixelProcessor processor, IImGearRectangle rect, bool convertToRGB) : base(srcdib, 0, srcdib.ChannelCount, rect, convertToRGB)
			{
				this.processor = processor;
				// One pixel object with the source's channel count and depth, filled before each
				// callback and read back after it.
				this.pixel = new ImGearPixel(srcdib.ChannelCount, srcdib.BitsPerChannel);
			}

			protected IImGearPixelProcessor processor;

			protected ImGearPixel pixel;
		}

		/// <summary>
		/// Copies each pixel's channels into the shared pixel's byte array, lets the callback
		/// change them and writes them back to the raster.
		/// </summary>
		internal class BytePixelProcessor : ContrastProcessor.PixelProcessorBase
		{
			public BytePixelProcessor(ArrayDIB srcdib, IImGearPixelProcessor processor, IImGearRectangle rect, bool convertToRGB) : base(srcdib, processor, rect, convertToRGB)
			{
				// Caches both arrays so PixelProcess needs no casts per pixel. The casts need the
				// pixel's Channels array to have the raster's element type.
				this.sourcePixels = (byte[])srcdib.Pixels;
				this.pixelValues = (byte[])this.pixel.Channels;
			}

			public override void PixelProcess(int offset)
			{
				for (int i = this.FirstChannel; i <= this.LastChannel; i++)
				{
					this.pixelValues[i] = this.sourcePixels[offset + i];
				}
				// Only channels FirstChannel..LastChannel are copied in either direction, so a
				// change the callback makes to any other channel is not written back.
				this.processor.ProcessPixel(this.pixel);
				for (int i = this.FirstChannel; i <= this.LastChannel; i++)
				{
					this.sourcePixels[offset + i] = this.pixelValues[i];
				}
			}

			private byte[] sourcePixels;

			private byte[] pixelValues;
		}

		/// <summary>
		/// 16-bit form of BytePixelProcessor over short arrays.
		/// </summary>
		internal class ShortPixelProcessor : ContrastProcessor.PixelProcessorBase
		{
			public ShortPixelProcessor(ArrayDIB srcdib, IImGearPixelProcessor processor, IImGearRectangle rect, bool convertToRGB) : base(srcdib, processor, rect, convertToRGB)
			{
				this.sourcePixels = (short[])srcdib.Pixels;
				this.pixelValues = (short[])this.pixel.Channels;
			}

			public override void PixelProcess(int offset)
			{
				for (int i = this.FirstChannel; i <= this.LastChannel; i++)
				{
					this.pixelValues[i] = this.sourcePixels[offset + i];
				}
				this.processor.ProcessPixel(this.pixel);
				for (int i = this.FirstChannel; i <= this.LastChannel; i++)
				{
					this.sourcePixels[offset + i] = this.pixelValues[i];
				}
			}

			private short[] sourcePixels;

			private short[] pixelValues;
		}

		/// <summary>
		/// 32-bit form of BytePixelProcessor over int arrays.
		/// </summary>
		internal class IntPixelProcessor : ContrastProcessor.PixelProcessorBase
		{
			public IntPixelProcessor(ArrayDIB srcdib, IImGearPixelProcessor processor, IImGearRectangle rect, bool convertToRGB) : base(srcdib, processor, rect, convertToRGB)
			{
				this.sourcePixels = (int[])srcdib.Pixels;
				this.pixelValues = (int[])this.pixel.Channels;
			}

			public override void PixelProcess(int offset)
			{
				for (int i = this.FirstChannel; i <= this.LastChannel; i++)
				{
					this.pixelValues[i] = this.sourcePixels[offset + i];
				}
				this.processor.ProcessPixel(this.pixel);
				for (int i = this.FirstChannel; i <= this.LastChannel; i++)
				{
					this.sourcePixels[offset + i] = this.pixelValues[i];
				}
			}

			private int[] sourcePixels;

			private int[] pixelValues;
		}
	}
}
