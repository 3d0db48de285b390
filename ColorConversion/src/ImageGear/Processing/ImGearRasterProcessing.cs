using System;
using ColorConversion;
using ImageGear.Core;
using App.Metadata;

namespace ImageGear.Processing
{
	/// <summary>
	/// Pixel operations on raster pages. Each one asks the Verifier first where it has a check and
	/// throws IP_FUNCTION_NOT_APPLICABLE_TO_DIB on refusal, then runs the library's processing
	/// class on the page's DIB and stores the result in the page.
	/// </summary>
	public sealed class ImGearRasterProcessing
	{
		private static readonly ImGearRasterProcessingVerifier verifier = new ImGearRasterProcessingVerifier();

		private ImGearRasterProcessing()
		{
		}

		public static ImGearRasterProcessingVerifier Verifier
		{
			get
			{
				return ImGearRasterProcessing.verifier;
			}
		}

		private static void Require(bool applicable)
		{
			if (!applicable)
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
		}

		/// <summary>
		/// Converts the page to the colour space; channel depths are chosen by the conversion
		/// factory.
		/// </summary>
		public static void ConvertColorSpace(ImGearRasterPage page, ImGearColorSpace colorSpace)
		{
			Require(Verifier.CanApplyConvertColorSpace(page, colorSpace));
			using (ColorTransform transform = ColorConversionFactory.CreatePageTransform(page, colorSpace))
			{
				transform.Transform(page);
			}
		}

		/// <summary>
		/// The conversion with raw channel handling when raw is set (no quick converters).
		/// </summary>
		public static void ConvertColorSpace(ImGearRasterPage page, ImGearColorSpace colorSpace, bool raw)
		{
			Require(Verifier.CanApplyConvertColorSpace(page, colorSpace));
			ColorConversionFactory.Options options = new ColorConversionFactory.Options();
			options.Raw = raw;
			using (ColorTransform transform = ColorConversionFactory.CreatePageTransformWithOptions(page, colorSpace, options))
			{
				transform.Transform(page);
			}
		}

		/// <summary>
		/// Converts the page to the colour space, then maps each pixel's colour channels through
		/// matrix (rows are output channels, columns input channels), clamped to the channel range.
		/// </summary>
		public static void ConvertColorSpace(ImGearRasterPage page, ImGearColorSpace colorSpace, double[,] matrix)
		{
			if (page != null && page.DIB != null && page.DIB.ColorSpace.Value != colorSpace.Value)
			{
				ConvertColorSpace(page, colorSpace);
			}
			Require(Verifier.IsPageValid(page) && matrix != null);
			ImGearDIB dib = page.DIB;
			int colors = Math.Min(dib.ColorSpace.ColorChannelCount, Math.Min(matrix.GetLength(0), matrix.GetLength(1)));
			double[] input = new double[colors];
			for (int row = 0; row < dib.Height; row++)
			{
				ImGearPixelArray pixels = dib.GetRowCopy(0, row, dib.Width);
				for (int x = 0; x < dib.Width; x++)
				{
					for (int c = 0; c < colors; c++)
					{
						int max = (1 << dib.ChannelDepths[c]) - 1;
						input[c] = pixels[x, c] & max;
					}
					for (int r = 0; r < colors; r++)
					{
						double value = 0;
						for (int c = 0; c < colors; c++)
						{
							value += matrix[r, c] * input[c];
						}
						int max = (1 << dib.ChannelDepths[r]) - 1;
						pixels[x, r] = (int)Math.Max(0, Math.Min(max, Math.Round(value)));
					}
				}
				dib.UpdateRowFrom(0, row, pixels);
			}
		}

		/// <summary>
		/// Rescales every channel to the given depths; the colour space stays.
		/// </summary>
		public static void ChangeChannelDepths(ImGearRasterPage page, int[] channelDepths)
		{
			Require(Verifier.IsPageValid(page) && channelDepths != null && channelDepths.Length == page.DIB.ChannelCount);
			using (ColorTransform transform = ColorConversionFactory.CreatePageTransform(page, page.DIB.ColorSpace, channelDepths))
			{
				transform.Transform(page);
			}
		}

		public static void Merge(ImGearRasterPage page, ImGearRasterPage pageToMerge, int left, int top, ImGearMergeModes mode)
		{
			Merge(page, pageToMerge, left, top, mode, new ImGearChannelRange(0, page == null ? 0 : page.DIB.ChannelCount));
		}

		/// <summary>
		/// Combines pageToMerge, placed at left, top, into page by the merge mode, over the given
		/// channels. Bilevel pages are merged run by run.
		/// </summary>
		public static void Merge(ImGearRasterPage page, ImGearRasterPage pageToMerge, int left, int top, ImGearMergeModes mode, ImGearChannelRange channels)
		{
			Require(Verifier.CanApplyMerge(page, pageToMerge));
			RunLengthDib first = page.DIB as RunLengthDib;
			RunLengthDib second = pageToMerge.DIB as RunLengthDib;
			if (first != null && second != null)
			{
				page.InternalDIB = RasterMerger.Merge(first, new ImGearRectangle(left, top, second.Width, second.Height),
					second, new ImGearRectangle(0, 0, second.Width, second.Height), mode);
			}
			else
			{
				Require(page.DIB is ArrayDIB && pageToMerge.DIB is ArrayDIB);
				page.InternalDIB = PixelMerger.Merge((ArrayDIB)page.DIB, (ArrayDIB)pageToMerge.DIB, left, top, mode,
					channels.Start, channels.Count, null);
			}
		}

		/// <summary>
		/// value * contrast + brightness on the given channels, then the gamma curve when gamma is
		/// not 1.
		/// </summary>
		public static void AdjustContrast(ImGearRasterPage page, double contrast, double brightness, double gamma, ImGearContrastModes mode, ImGearChannelRange channels)
		{
			Require(Verifier.CanApplyAdjustContrast(page, mode));
			page.InternalDIB = ContrastProcessor.ApplyContrastBrightness(page.DIB, mode, contrast, brightness, channels.Start, channels.Count, null, false);
			if (gamma != 1.0)
			{
				page.InternalDIB = ContrastProcessor.ApplyGamma(page.DIB, mode, gamma, channels.Start, channels.Count, null, false);
			}
		}

		/// <summary>
		/// Reduces the page to the (indexed) colour space with the given depths by the reduction method
		/// (025's scanner calls it after a burn-in).
		/// </summary>
		public static void Reduce(ImGearRasterPage page, ImGearColorSpace colorSpace, int[] depths, ImGearReductionMethods method, ImGearReductionOptions options)
		{
			Require(Verifier.CanApplyReduce(page, method));
			page.InternalDIB = ColorReducer.Reduce(page.DIB, colorSpace, depths, method, options);
		}

		/// <summary>
		/// The contrast, brightness and gamma of the colour channels, in the automatic mode.
		/// </summary>
		public static void AdjustContrast(ImGearRasterPage page, double contrast, double brightness, double gamma)
		{
			AdjustContrast(page, contrast, brightness, gamma, ImGearContrastModes.AUTO,
				new ImGearChannelRange(0, page == null ? 0 : page.DIB.ColorSpace.ColorChannelCount));
		}

		/// <summary>
		/// Composites alpha's page over page with its upper left corner at left, top, weighted by
		/// its alpha channel.
		/// </summary>
		public static void BlendWithAlpha(ImGearRasterPage page, int left, int top, ImGearRasterPage alpha)
		{
			Require(Verifier.CanApplyBlendWithAlpha(page, alpha));
			RasterOperations.CompositeRegion(page.DIB, alpha.DIB, left, top, new ImGearRectangle(0, 0, page.DIB.Width, page.DIB.Height));
		}

		/// <summary>
		/// Blends pageToBlend over page at left, top; percent is its weight (0 to 100), page keeps
		/// the rest. Only colour channels are blended.
		/// </summary>
		public static void Blend(ImGearRasterPage page, int left, int top, ImGearRasterPage pageToBlend, double percent)
		{
			Require(Verifier.CanApplyBlend(page, pageToBlend));
			RasterOperations.BlendRegion(page.DIB, 100.0 - percent, pageToBlend.DIB, percent,
				new ImGearRectangle(left, top, pageToBlend.DIB.Width, pageToBlend.DIB.Height),
				0, page.DIB.ColorSpace.ColorChannelCount);
		}

		public static void InsertChannel(ImGearRasterPage page, int index, ImGearChannelRef channel)
		{
			page.InternalDIB = RasterOperations.InsertChannel(page.DIB, index, channel);
		}

		public static void UpdateChannelFrom(ImGearChannelRef destination, ImGearChannelRef source)
		{
			RasterOperations.CopyChannel(destination, source);
		}

		/// <summary>
		/// Converts pixel, given in colorSpace and channelDepths (palette for an indexed pixel),
		/// into the format of page.
		/// </summary>
		public static void ConvertPixelFormat(ImGearPixel pixel, ImGearColorSpace colorSpace, int[] channelDepths, ImGearRGBQuad[] palette, ImGearRasterPage page)
		{
			Require(Verifier.IsPageValid(page) && pixel != null && channelDepths != null && pixel.ChannelCount == channelDepths.Length);
			ImGearPixel converted = new ImGearPixel(page.DIB.ChannelCount, page.DIB.BitsPerChannel);
			using (ColorTransform transform = ColorConversionFactory.Create3(colorSpace, palette, channelDepths,
				page.DIB.ColorSpace, page.DIB.ChannelDepths, ColorConversionFactory.Options.Default))
			{
				transform.Transform(new ImGearArrayRef(pixel.Channels), new ImGearArrayRef(converted.Channels), 1);
			}
			pixel.Channels = converted.Channels;
			pixel.BitDepth = converted.BitDepth;
		}

		/// <summary>
		/// Smooths the colour channels with a square mean filter; size picks the window as in the
		/// mean filter (1 for 3x3 up to 4 for 9x9).
		/// </summary>
		public static void Smooth(ImGearRasterPage page, int size)
		{
			Require(Verifier.CanApplySmooth(page));
			ApplyInRoi(page, (dib, rect) => Convolution.ApplyMeanFilter(dib, size, 0, dib.ColorSpace.ColorChannelCount, rect));
		}

		/// <summary>
		/// Blurs the colour channels with a Gaussian of the given radius (its sigma).
		/// </summary>
		public static void GaussianBlur(ImGearRasterPage page, double radius)
		{
			Require(Verifier.CanApplyGaussianBlur(page));
			ApplyInRoi(page, (dib, rect) => Convolution.ApplySmooth1D(dib, radius, 0, dib.ColorSpace.ColorChannelCount, rect));
		}

		/// <summary>
		/// Inverts the colour channels; a bilevel page with a palette over the whole image has its
		/// palette inverted instead.
		/// </summary>
		public static void InvertContrast(ImGearRasterPage page)
		{
			Require(Verifier.CanApplyInvertContrast(page));
			ApplyInRoi(page, delegate(ImGearDIB dib, IImGearRectangle rect)
			{
				if (dib is RunLengthDib)
				{
					return PaletteContrastHelper.ApplyContrastMode((RunLengthDib)dib, ImGearContrastModes.AUTO,
						rect == null ? new ImGearRectangle(0, 0, dib.Width, dib.Height) : (ImGearRectangle)rect);
				}
				return ContrastProcessor.ApplyContrast(dib, ImGearContrastModes.AUTO, 0, dib.ColorSpace.ColorChannelCount, rect, false);
			});
		}

		/// <summary>
		/// A new grayscale page holding a copy of one channel of page.
		/// </summary>
		public static ImGearRasterPage CreateChannelCopy(ImGearRasterPage page, int channel)
		{
			Require(Verifier.IsPageValid(page) && channel >= 0 && channel < page.DIB.ChannelCount);
			return RasterOperations.CloneChannel(new ImGearChannelRef(page, channel)).Content;
		}

		public static void RemoveChannel(ImGearRasterPage page, int channel)
		{
			Require(Verifier.IsPageValid(page) && page.DIB.ChannelCount > 1 && channel >= 0 && channel < page.DIB.ChannelCount);
			page.InternalDIB = RasterOperations.RemoveChannel(page.DIB, channel);
		}

		/// <summary>
		/// Scrambles the pixels (inside the ROI's bounds, if any) with the password; Decrypt with
		/// the same password restores them.
		/// </summary>
		public static void Encrypt(ImGearRasterPage page, string password)
		{
			Require(Verifier.IsPageValid(page) && Verifier.CanApplyCrypt(page, password));
			page.InternalDIB = ScrambleFacade.Encrypt(page.DIB, password, WorkArea(page));
		}

		public static void Decrypt(ImGearRasterPage page, string password)
		{
			Require(Verifier.IsPageValid(page) && Verifier.CanApplyCrypt(page, password));
			page.InternalDIB = ScrambleFacade.Decrypt(page.DIB, password, WorkArea(page));
		}

		private static ImGearRectangle WorkArea(ImGearRasterPage page)
		{
			return page.ROI == null ? new ImGearRectangle(0, 0, page.DIB.Width, page.DIB.Height) : page.ROI.BoundRectangle;
		}

		/// <summary>
		/// Runs a DIB operation over the page's ROI: a rectangle is handed to the operation, a mask
		/// is processed on a copy of its bounds and copied back where the mask is set.
		/// </summary>
		private static void ApplyInRoi(ImGearRasterPage page, Func<ImGearDIB, IImGearRectangle, ImGearDIB> operation)
		{
			if (page.ROI is ImGearROIMask)
			{
				ImGearRasterPage area = page.DuplicateRect(page.ROI.BoundRectangle);
				if (area != null)
				{
					area.InternalDIB = operation(area.DIB, null);
					page.CopyMaskedPixels(area);
				}
				return;
			}
			page.InternalDIB = operation(page.DIB, page.ROI == null ? null : (IImGearRectangle)page.ROI.BoundRectangle);
		}

		/// <summary>
		/// Runs one row through the DICOM display LUT into destination; a LUT with fewer channels
		/// than the row uses its last one for the rest.
		/// </summary>
		internal static void ApplyDICOMDisplayLut(ImGearArrayRef source, ImGearArrayRef destination, int width, int channelCount, ImGearMultichannelLUT lut)
		{
			Array input = source.Content;
			Array output = destination.Content;
			for (int pixel = 0; pixel < width; pixel++)
			{
				for (int channel = 0; channel < channelCount; channel++)
				{
					int position = pixel * channelCount + channel;
					ImGearLUT channelLut = lut[Math.Min(channel, lut.ChannelCount - 1)];
					int value = channelLut[ReadSample(input, source.Offset + position)];
					WriteSample(output, destination.Offset + position, value);
				}
			}
		}

		private static int ReadSample(Array samples, int index)
		{
			if (samples is byte[])
			{
				return ((byte[])samples)[index];
			}
			if (samples is short[])
			{
				return ((short[])samples)[index];
			}
			return ((int[])samples)[index];
		}

		private static void WriteSample(Array samples, int index, int value)
		{
			if (samples is byte[])
			{
				((byte[])samples)[index] = unchecked((byte)value);
			}
			else if (samples is short[])
			{
				((short[])samples)[index] = unchecked((short)value);
			}
			else
			{
				((int[])samples)[index] = value;
			}
		}
	}

	/// <summary>
	/// A run of channels: Count channels from Start.
	/// </summary>
	public struct ImGearChannelRange
	{
		public int Start;
		public int Count;

		public ImGearChannelRange(int start, int count)
		{
			Start = start;
			Count = count;
		}
	}
}
