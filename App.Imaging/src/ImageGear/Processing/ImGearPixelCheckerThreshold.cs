using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
	/// <summary>
	/// <para>The ImGearPixelCheckerThreshold class implements the IImGearPixelChecker interface
	/// for checking whether a pixel's value is within a threshold of a given reference value.
	/// </para>
	/// </summary>
	/// <seealso cref="ImageGear.Processing.IImGearPixelChecker"/>
	public class ImGearPixelCheckerThreshold : IImGearPixelChecker
	{
		int[] minValues;
		int[] maxValues;

		/// <summary>
		/// <para>The ImGearPixelCheckerThreshold class constructor. It initializes object with a parameter of correspondence
		/// between the checked pixel value and the reference pixel value.</para>
		/// </summary>
		/// <param name="startPixel">The starting pixel, serving as a reference parameter.</param>
		/// <param name="threshold">The tolerance between two pixel values when comparing them.</param>
		public ImGearPixelCheckerThreshold(ImGearPixel startPixel, int threshold)
		{
			// Bounds are stored per channel as plain ints, so a reference of 10 with threshold 20
			// gives a lower bound of -10. Values outside the pixel's range are not clamped.
			minValues = new int[startPixel.ChannelCount];
			maxValues = new int[startPixel.ChannelCount];

			for (int i = 0; i < startPixel.ChannelCount; ++i)
			{
				// Accepted range is inclusive: reference 100 with threshold 5 accepts 95 through
				// 105.
				minValues[i] = startPixel[i] - threshold;
				maxValues[i] = startPixel[i] + threshold;
			}
		}
		/// <summary>
		/// <para>The CheckPixel function compares the specified pixel's values to the reference values and
		/// returns True if any of them lies outside the tolerance.</para>
		/// </summary>
		/// <param name="pixel">The pixel value to check</param>
		/// <remarks>The tolerance of the comparison had been specified while the structure's initialization</remarks>
		public bool CheckPixel(ImGearPixel pixel)
		{
			int counter;
			// Channel count comes from the checked pixel, so it must not exceed the reference
			// pixel's channel count, or minValues will be indexed out of range.
			int channelCount = ((Array)pixel.Channels).Length;

			// Only 8, 16 and 32 bits per channel are compared; any other depth always reports the
			// pixel as within tolerance.
			switch (pixel.BitsPerChannel)
			{
				case 8:
					byte[] colorValues8 = (byte[])pixel.Channels;
					for (counter = 0; counter < channelCount; ++counter)
					{
						if ((colorValues8[counter] < minValues[counter]) || (colorValues8[counter] > maxValues[counter]))
						{
							// true means "outside tolerance"; the flood fill treats such pixels as
							// a boundary.
							return true;
						}
					}
					break;
				case 16:
					// 16-bit values are read as signed shorts, so samples above 32767 compare as
					// negative.
					short[] colorValues16 = (short[])pixel.Channels;
					for (counter = 0; counter < channelCount; ++counter)
					{
						if ((colorValues16[counter] < minValues[counter]) || (colorValues16[counter] > maxValues[counter]))
						{
							return true;
						}
					}
					break;
				case 32:
					int[] colorValues32 = (int[])pixel.Channels;
					for (counter = 0; counter < channelCount; ++counter)
					{
						if ((colorValues32[counter] < minValues[counter]) || (colorValues32[counter] > maxValues[counter]))
						{
							return true;
						}
					}
					break;
			}
			return false;
		}
	}
}
