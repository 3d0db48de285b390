using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	/// <summary>
	/// Geometry of DIBs that are not run-length (the bilevel ones go through DibCropper and
	/// DibResampler): crop, shift onto a new canvas, resize. Each builds a new DIB of the same
	/// colour space, depths and attributes, row by row.
	/// </summary>
	internal sealed class DibTransform
	{
		private DibTransform()
		{
		}

		public static ImGearDIB Crop(ImGearDIB source, int left, int top, int width, int height)
		{
			ImGearDIB result = ImGearDIB.Create(width, height, source.ColorSpace, source.ChannelDepths, true);
			ImGearDIB.CopyAttributes(result, source);
			for (int row = 0; row < height; row++)
			{
				result.UpdateRowFrom(0, row, source.GetRowCopy(left, top + row, width));
			}
			return result;
		}

		/// <summary>
		/// New canvas of width x height with the source placed at offsetX, offsetY; the uncovered
		/// part takes the fill pixel (zeros when it is null).
		/// </summary>
		public static ImGearDIB ShiftDib(ImGearDIB source, int width, int height, int offsetX, int offsetY, ImGearPixel fillPixel)
		{
			ImGearDIB result = ImGearDIB.Create(width, height, source.ColorSpace, source.ChannelDepths, true);
			ImGearDIB.CopyAttributes(result, source);
			int channelCount = source.ChannelCount;
			ImGearPixelArray fillRow = new ImGearPixelArray(width, channelCount, source.BitsPerChannel);
			if (fillPixel != null)
			{
				for (int column = 0; column < width; column++)
				{
					for (int channel = 0; channel < channelCount; channel++)
					{
						fillRow[column, channel] = fillPixel[channel];
					}
				}
			}
			int firstColumn = Math.Max(0, offsetX);
			int lastColumn = Math.Min(width, offsetX + source.Width);
			for (int row = 0; row < height; row++)
			{
				result.UpdateRowFrom(0, row, fillRow);
				int sourceRow = row - offsetY;
				if (sourceRow >= 0 && sourceRow < source.Height && firstColumn < lastColumn)
				{
					result.UpdateRowFrom(firstColumn, row, source.GetRowCopy(firstColumn - offsetX, sourceRow, lastColumn - firstColumn));
				}
			}
			return result;
		}

		/// <summary>
		/// Nearest-neighbour sampling with NONE and NEAREST_NEIGHBOR interpolation, bilinear with
		/// any other.
		/// </summary>
		public static ImGearDIB ResizeDib(ImGearDIB source, int width, int height, ImGearInterpolationOptions options)
		{
			ImGearDIB result = ImGearDIB.Create(width, height, source.ColorSpace, source.ChannelDepths, true);
			ImGearDIB.CopyAttributes(result, source);
			ImGearInterpolations interpolation = options == null ? ImGearInterpolations.NONE : options.yy;
			bool nearest = interpolation == ImGearInterpolations.NONE || interpolation == ImGearInterpolations.NEAREST_NEIGHBOR;
			int channelCount = source.ChannelCount;
			double scaleX = (double)source.Width / width;
			double scaleY = (double)source.Height / height;
			ImGearPixelArray line = new ImGearPixelArray(width, channelCount, source.BitsPerChannel);
			for (int row = 0; row < height; row++)
			{
				double y = nearest ? Math.Floor((row + 0.5) * scaleY) : Math.Max(0.0, (row + 0.5) * scaleY - 0.5);
				int y0 = Math.Min((int)y, source.Height - 1);
				int y1 = Math.Min(y0 + 1, source.Height - 1);
				double fy = nearest ? 0.0 : y - y0;
				ImGearPixelArray upper = source.GetRowCopy(0, y0, source.Width);
				ImGearPixelArray lower = source.GetRowCopy(0, y1, source.Width);
				for (int column = 0; column < width; column++)
				{
					double x = nearest ? Math.Floor((column + 0.5) * scaleX) : Math.Max(0.0, (column + 0.5) * scaleX - 0.5);
					int x0 = Math.Min((int)x, source.Width - 1);
					int x1 = Math.Min(x0 + 1, source.Width - 1);
					double fx = nearest ? 0.0 : x - x0;
					for (int channel = 0; channel < channelCount; channel++)
					{
						double top = upper[x0, channel] * (1.0 - fx) + upper[x1, channel] * fx;
						double bottom = lower[x0, channel] * (1.0 - fx) + lower[x1, channel] * fx;
						line[column, channel] = (int)Math.Round(top * (1.0 - fy) + bottom * fy);
					}
				}
				result.UpdateRowFrom(0, row, line);
			}
			return result;
		}
	}

	/// <summary>
	/// Tone curves of the camera raw processing, as full LUTs of the channel depth with unsigned
	/// input and output. Values are worked on as fractions of the depth's highest value.
	/// </summary>
	internal sealed class LutBuilder
	{
		private LutBuilder()
		{
		}

		/// <summary>Exposure: every value times 2^exposure, clipped at white.</summary>
		public static ImGearLUT a(int channelDepth, double exposure)
		{
			double gain = Math.Pow(2.0, exposure);
			return Build(channelDepth, delegate(double x) { return x * gain; });
		}

		/// <summary>
		/// Exposure with a black point: values up to shadows (a fraction of white) become black,
		/// and the range from there to the exposed white point is stretched over the full scale.
		/// </summary>
		public static ImGearLUT a(int channelDepth, double shadows, double exposure)
		{
			return Build(channelDepth, ShadowExposure(shadows, exposure));
		}

		/// <summary>The sRGB transfer curve.</summary>
		public static ImGearLUT a(int channelDepth)
		{
			return Build(channelDepth, SrgbGamma);
		}

		/// <summary>Tone curve: the shadow and exposure ramp followed by the sRGB curve.</summary>
		public static ImGearLUT b(int channelDepth, double shadows, double exposure)
		{
			Func<double, double> ramp = ShadowExposure(shadows, exposure);
			return Build(channelDepth, delegate(double x) { return SrgbGamma(ramp(x)); });
		}

		private static Func<double, double> ShadowExposure(double shadows, double exposure)
		{
			double white = 1.0 / Math.Pow(2.0, exposure);
			double black = Math.Min(shadows, white);
			return delegate(double x)
			{
				if (white <= black)
				{
					return x < black ? 0.0 : 1.0;
				}
				return (x - black) / (white - black);
			};
		}

		private static double SrgbGamma(double x)
		{
			if (x <= 0.0031308)
			{
				return 12.92 * x;
			}
			return 1.055 * Math.Pow(x, 1.0 / 2.4) - 0.055;
		}

		private static ImGearLUT Build(int channelDepth, Func<double, double> curve)
		{
			ImGearFullLUT lut = new ImGearFullLUT(channelDepth, false, channelDepth, false);
			int max = (int)BitUtils.GetMask(channelDepth);
			for (int index = 0; index <= max; index++)
			{
				double value = curve((double)index / max);
				lut[index] = (int)Math.Round(Math.Max(0.0, Math.Min(1.0, value)) * max);
			}
			return lut;
		}
	}
}
