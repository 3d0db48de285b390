using ImageGear.Processing.ImageClean;

namespace BagOperations
{
	/// <summary>
	/// This file contains classes used for functionality of Image Cleanup & Border removal
	/// </summary>

	// this file contains the constants used for Image Cleanup & Border removal application
    /// <exclude/>
	internal class DpiConstants
	{
        /// <summary>
        /// Both constants give the density of a 300 DPI image, per metre and per inch.
        /// </summary>
        public const double PixelsPerMeter300Dpi = 11811.023622047243;
        public const double PixelsPerInch300Dpi = 300.0;

        public const double Ratio8 = 8.0;
        public const double Ratio4 = 4.0;
        public const double LowerScale = 0.95;
        public const double UpperScale = 1.05;
        public const int Quality80 = 80;
	}

    /// <exclude/>
	internal class LineDefaults
	{
        public const ImGearICUnits DefaultUnits = ImGearICUnits.MM;
        public const double WidthMillimetres = 1.0;
        public const double HeightMillimetres = 3.0;
        public const ImGearICDirection DefaultDirection = ImGearICDirection.HORIZONTAL;
        public const int SizeFour = 4;
        public const int SizeTwo = 2;
        public const double ScaleTen = 10.0;
        public const double ThicknessTen = 10.0;
        public const double HalfValue = 0.5;
        public const int CountThree = 3;
        public const int CountTwo = 2;
	}

    /// <exclude/>
	internal class BorderDefaults
	{
        public const ImGearICUnits BorderUnits = ImGearICUnits.MM;
        public const double BorderSize = 10.0;
        public const double BorderWidth = 1.0;
        public const ImGearICDirection BorderDirection = ImGearICDirection.HORIZONTAL;
        public const double BorderScale = 1.0;
	}

    /// <exclude/>
	internal class SentinelValues
	{
        /// <summary>
        /// These are markers that never match a valid non-negative index.
        /// </summary>
        public const int NoValue = -1;
        public const int EndValue = -2;
	}

    /// <exclude/>
	internal class EdgeKinds
	{
        public const int KindOne = 1;
        public const int KindTwo = 2;
        public const int KindThree = 3;
        public const int KindFour = 4;
        public const int KindFive = 5;
	}
}
