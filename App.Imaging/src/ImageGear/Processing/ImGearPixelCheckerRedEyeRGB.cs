using ImageGear.Core;

namespace ImageGear.Processing
{
	/// <summary>
	/// <para>The ImGearPixelCheckerRedEyeRGB class implements the IImGearPixelChecker interface
	/// for checking whether a pixel's value within specified range.
	/// </para>
	/// </summary>
	/// <seealso cref="ImageGear.Processing.IImGearPixelChecker"/>
	public class ImGearPixelCheckerRedEyeRGB : IImGearPixelChecker
	{
		double m_threshold;

		/// <summary>
		/// <para>The ImGearPixelCheckerRedEyeRGB class constructor. It initializes object with a parameter of
		/// proximity degree between a color and 'red eye color'</para>
		/// </summary>
		/// <param name="threshold">Minimal correspondence degree between two performances.</param>   
		public ImGearPixelCheckerRedEyeRGB(double threshold)
		{
			m_threshold = threshold;
		}
		/// <summary>
		/// <para>The CheckPixel function compares the specified pixel's values to 'red eye color' and
		/// returns True if the pixel does not match it.</para>
		/// </summary>
		/// <param name="pixel">The pixel value to check</param>
		/// <remarks>The tolerance of the comparison had been specified while the structure's initialization</remarks>
		public bool CheckPixel(ImGearPixel pixel)
		{
			switch (pixel.BitsPerChannel)
			{
				case 8:
					byte[] colorValues = (byte[])pixel.Channels;
					// Channel 0 is taken as red. With threshold 0.5 and G+B of 120, red must be at
					// least 60 to match; in 8-bit any red below 0x40 is always rejected.
					if (colorValues[0] < 0x40 || colorValues[0] < (int)((colorValues[1] + colorValues[2]) * m_threshold))
					{
						return true;
					}
					break;
				case 16:
					short[] colorValues16 = (short[])pixel.Channels;
					// The 16-bit and 32-bit branches have no absolute red floor, only the ratio
					// test.
					if (colorValues16[0] < (int)((colorValues16[1] + colorValues16[2]) * m_threshold))
					{
						return true;
					}
					break;
				case 32:
					int[] colorValues32 = (int[])pixel.Channels;
					if (colorValues32[0] < (int)((colorValues32[1] + colorValues32[2]) * m_threshold))
					{
						return true;
					}
					break;
			}
			return false;
		}
	}
}
