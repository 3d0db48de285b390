using System;
using ImageGear.Core;

namespace ColorConversion
{
	/// <summary>
	/// Local-statistics filters on 8-bit single-channel gray images, in place over the rectangle
	/// (the whole image when it is null or empty), in the manner of LocalContrastFilter.
	/// </summary>
	internal sealed class AdaptiveFilters
	{
		private AdaptiveFilters()
		{
		}

		/// <summary>
		/// Adaptive (Wiener) smoothing over 3 x 3 windows: each pixel moves toward its window
		/// mean by noiseVariance / local variance, at most maxChange grey levels (no limit when
		/// maxChange is 0 or less).
		/// </summary>
		public static ImGearDIB a(ImGearDIB dib, double noiseVariance, double maxChange, IImGearRectangle rect)
		{
			ImGearRectangle area;
			byte[] data = ReadArea(dib, rect, out area);
			byte[] result = (byte[])data.Clone();
			int width = area.Width, height = area.Height;
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					double mean, variance;
					WindowStatistics(data, width, height, x, y, out mean, out variance);
					double value = data[y * width + x];
					double change = variance > noiseVariance && variance > 0.0
						? (noiseVariance / variance) * (mean - value)
						: mean - value;
					if (maxChange > 0.0)
					{
						change = Math.Max(-maxChange, Math.Min(maxChange, change));
					}
					result[y * width + x] = ToByte(value + change);
				}
			}
			WriteArea(dib, area, result);
			return dib;
		}

		/// <summary>
		/// Median noise filter: the 3 x 3 square when square is true, the 5-pixel cross otherwise.
		/// </summary>
		public static ImGearDIB a(ImGearDIB dib, bool square, IImGearRectangle rect)
		{
			ImGearRectangle area;
			byte[] data = ReadArea(dib, rect, out area);
			byte[] result = (byte[])data.Clone();
			int width = area.Width, height = area.Height;
			byte[] window = new byte[9];
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					int count = 0;
					for (int dy = -1; dy <= 1; dy++)
					{
						for (int dx = -1; dx <= 1; dx++)
						{
							if (!square && dx != 0 && dy != 0)
							{
								continue;
							}
							int sx = Math.Max(0, Math.Min(width - 1, x + dx));
							int sy = Math.Max(0, Math.Min(height - 1, y + dy));
							window[count++] = data[sy * width + sx];
						}
					}
					Array.Sort(window, 0, count);
					result[y * width + x] = window[count / 2];
				}
			}
			WriteArea(dib, area, result);
			return dib;
		}

		/// <summary>
		/// Mean and standard deviation of the area, and the noise variance estimated as the
		/// average variance of its 3 x 3 windows.
		/// </summary>
		public static void a(ImGearDIB dib, out double mean, out double deviation, out double noiseVariance, IImGearRectangle rect)
		{
			ImGearRectangle area;
			byte[] data = ReadArea(dib, rect, out area);
			int width = area.Width, height = area.Height;
			double sum = 0.0, squares = 0.0, windowVariances = 0.0;
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					double value = data[y * width + x];
					sum += value;
					squares += value * value;
					double windowMean, windowVariance;
					WindowStatistics(data, width, height, x, y, out windowMean, out windowVariance);
					windowVariances += windowVariance;
				}
			}
			int count = Math.Max(1, data.Length);
			mean = sum / count;
			deviation = Math.Sqrt(Math.Max(0.0, squares / count - mean * mean));
			noiseVariance = windowVariances / count;
		}

		private static byte[] ReadArea(ImGearDIB dib, IImGearRectangle rect, out ImGearRectangle area)
		{
			if (!LocalContrastFilter.IsEightBitGray(dib))
			{
				ImGearException.ThrowError(ImGearErrorCodes.REQUIRE_8BIT_GRAYSCALE_1CHANNEL);
			}
			area = RectangleHelper.ResolveRectangle(dib, rect);
			byte[] data = new byte[area.Width * area.Height];
			for (int row = 0; row < area.Height; row++)
			{
				Array.Copy((byte[])dib.GetRowCopy(area.Left, area.Top + row, area.Width).Data, 0, data, row * area.Width, area.Width);
			}
			return data;
		}

		private static void WriteArea(ImGearDIB dib, ImGearRectangle area, byte[] data)
		{
			for (int row = 0; row < area.Height; row++)
			{
				ImGearPixelArray line = dib.GetRowCopy(area.Left, area.Top + row, area.Width);
				Array.Copy(data, row * area.Width, (byte[])line.Data, 0, area.Width);
				dib.UpdateRowFrom(area.Left, area.Top + row, line);
			}
		}

		private static void WindowStatistics(byte[] data, int width, int height, int x, int y, out double mean, out double variance)
		{
			double sum = 0.0, squares = 0.0;
			for (int dy = -1; dy <= 1; dy++)
			{
				for (int dx = -1; dx <= 1; dx++)
				{
					int sx = Math.Max(0, Math.Min(width - 1, x + dx));
					int sy = Math.Max(0, Math.Min(height - 1, y + dy));
					double value = data[sy * width + sx];
					sum += value;
					squares += value * value;
				}
			}
			mean = sum / 9.0;
			variance = Math.Max(0.0, squares / 9.0 - mean * mean);
		}

		private static byte ToByte(double value)
		{
			return (byte)Math.Max(0.0, Math.Min(255.0, Math.Round(value)));
		}
	}

	/// <summary>
	/// Tilt (perspective) operations work on 8-bit gray or RGB images.
	/// </summary>
	internal sealed class TiltProcessor
	{
		private TiltProcessor()
		{
		}

		public static bool IsSupported(ImGearDIB dib)
		{
			ImGearColorSpaceIDs model = dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
			return App.Metadata.BitUtils.AllEqualTo(dib.ChannelDepths, 8)
				&& (model == ImGearColorSpaceIDs.Grayscale || model == ImGearColorSpaceIDs.RGB);
		}
	}
}
