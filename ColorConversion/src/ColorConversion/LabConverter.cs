/*
 * Converts a three-byte Lab pixel to three bytes in reverse order. Byte 0 scales to lightness
 * 0–100, bytes 1 and 2 are centered on 128, then the values go through an inverse curve and a
 * fixed 3×3 matrix.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class LabConverter : ColorConverter2
	{
		public LabConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.LAB)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			double lightness = 100.0 * (double)source[0 + srcOffset] / 255.0;
			// Shift binds looser than subtraction, so this is ((v − 128) << 8) / 255: byte 0 gives
			// about −128.5 and byte 255 about 127.5.
			double aValue = (double)((int)source[1 + srcOffset] - 128 << 8) / 255.0;
			double bValue = (double)((int)source[2 + srcOffset] - 128 << 8) / 255.0;
			double fy = (lightness + 16.0) / 116.0;
			double y = LabConverter.InverseCurve(fy);
			double x = LabConverter.InverseCurve(aValue / 500.0 + fy) * 0.951;
			double z = LabConverter.InverseCurve(fy - bValue / 200.0) * 1.089;
			// For bytes 255, 128, 128 (L = 100, a = b = 0): y = 1, x = 0.951, z = 1.089, and all
			// three channel values come out about 1.0, which is near white.
			double red = 3.063 * x - 1.393 * y - 0.476 * z;
			double green = -0.969 * x + 1.876 * y + 0.042 * z;
			double blue = 0.068 * x - 0.229 * y + 1.069 * z;
			result[2 + resOffset] = base.ClampDoubleToByte(255.0 * red + 0.5);
			result[1 + resOffset] = base.ClampDoubleToByte(255.0 * green + 0.5);
			result[0 + resOffset] = base.ClampDoubleToByte(255.0 * blue + 0.5);
		}
		/// <summary>
		/// Above the threshold the value is cubed; below it a linear segment is used instead.
		/// </summary>
		private static double InverseCurve(double value)
		{
			if (value > 0.206893034423)
			{
				return value * value * value;
			}
			return (value - 0.13793103448275862) / 7.787;
		}
	}
}
