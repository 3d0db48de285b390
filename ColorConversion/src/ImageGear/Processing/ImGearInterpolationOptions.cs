/*
 * Option classes for interpolation, each passing its interpolation mode to the base class. The
 * grayscale, preserve-white and preserve-black options also take a Threshold that the constructor
 * clamps into 0..100, so 150 becomes 100 and -5 becomes 0. The field stays public and is not
 * clamped when set later.
 */
using System;

namespace ImageGear.Processing
{
	public class ImGearGrayScaleInterpolationOptions : ImGearInterpolationOptions
	{
	//public constructors
		public ImGearGrayScaleInterpolationOptions(int threshold) : base(ImGearInterpolations.GRAYSCALE)
		{
			Threshold = Math.Max(0, Math.Min(100, threshold));
		}

	//public fields
		public int Threshold;
	}

	public class ImGearColorInterpolationOptions : ImGearInterpolationOptions
	{
	//public constructors
		public ImGearColorInterpolationOptions() : base(ImGearInterpolations.NONE, IGColorAliasModes.INTERPOLATE)
		{
		}
	}

	public class ImGearPreserveWhiteInterpolationOptions : ImGearInterpolationOptions
	{
	//public constructors
		public ImGearPreserveWhiteInterpolationOptions(int threshold) : base(ImGearInterpolations.PRESERVE_WHITE)
		{
			Threshold = Math.Max(0, Math.Min(100, threshold));
		}

	//public fields
		public int Threshold;
	}

	public class ImGearPreserveBlackInterpolationOptions : ImGearInterpolationOptions
	{
	//public constructors
		public ImGearPreserveBlackInterpolationOptions(int threshold) : base(ImGearInterpolations.PRESERVE_BLACK)
		{
			Threshold = Math.Max(0, Math.Min(100, threshold));
		}

	//public fields
		public int Threshold;
	}
}
