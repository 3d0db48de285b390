/*
 * Converts between a white balance held as colour temperature plus tint and a white point in CIE
 * xy chromaticity, through a table of chromaticity points and isotherm slopes indexed by mired
 * (1,000,000 divided by temperature). The white-point constructor walks the table to find the two
 * entries bracketing the point and derives temperature and tint from them. GetWhiteXY runs the
 * same interpolation the other way, from the stored temperature and tint. The presets and the
 * illuminant lookup supply fixed temperatures. The two fields are the only state, and the
 * properties can change them before GetWhiteXY is called.
 */
using System;
using ImageGear.Core;
namespace ImageGear.Processing;

public sealed class ImGearWhiteBalance
{
	private const double TintScale = -3000.0;
	private double temperature;
	private double tint;

	private struct PlanckianEntry
	{
		public double Mired;
		public double Slope;
		public double ChromaU;
		public double ChromaV;
		public PlanckianEntry(double mired, double chromaU, double chromaV, double slope)
		{
			this.Mired = mired;
			this.ChromaU = chromaU;
			this.ChromaV = chromaV;
			this.Slope = slope;
		}
	}
	/// <summary>
	/// Entries run in ascending Mired from 0 to 600, 31 in all, and both searches depend on that
	/// order and on indices 0 to 30. Each Slope gives an isotherm direction (1, Slope), which is
	/// normalised before use.
	/// </summary>
	private PlanckianEntry[] planckianTable = new PlanckianEntry[]
	{
		new PlanckianEntry(0.0, 0.18006, 0.26352, -0.24341),
		new PlanckianEntry(10.0, 0.18066, 0.26589, -0.25479),
		new PlanckianEntry(20.0, 0.18133, 0.26846, -0.26876),
		new PlanckianEntry(30.0, 0.18208, 0.27119, -0.28539),
		new PlanckianEntry(40.0, 0.18293, 0.27407, -0.3047),
		new PlanckianEntry(50.0, 0.18388, 0.27709, -0.32675),
		new PlanckianEntry(60.0, 0.18494, 0.28021, -0.35156),
		new PlanckianEntry(70.0, 0.18611, 0.28342, -0.37915),
		new PlanckianEntry(80.0, 0.1874, 0.28668, -0.40955),
		new PlanckianEntry(90.0, 0.1888, 0.28997, -0.44278),
		new PlanckianEntry(100.0, 0.19032, 0.29326, -0.47888),
		new PlanckianEntry(125.0, 0.19462, 0.30141, -0.58204),
		new PlanckianEntry(150.0, 0.19962, 0.30921, -0.70471),
		new PlanckianEntry(175.0, 0.20525, 0.31647, -0.84901),
		new PlanckianEntry(200.0, 0.21142, 0.32312, -1.0182),
		new PlanckianEntry(225.0, 0.21807, 0.32909, -1.2168),
		new PlanckianEntry(250.0, 0.22511, 0.33439, -1.4512),
		new PlanckianEntry(275.0, 0.23247, 0.33904, -1.7298),
		new PlanckianEntry(300.0, 0.2401, 0.34308, -2.0637),
		new PlanckianEntry(325.0, 0.24702, 0.34655, -2.4681),
		new PlanckianEntry(350.0, 0.25591, 0.34951, -2.9641),
		new PlanckianEntry(375.0, 0.264, 0.352, -3.5814),
		new PlanckianEntry(400.0, 0.27218, 0.35407, -4.3633),
		new PlanckianEntry(425.0, 0.28039, 0.35577, -5.3762),
		new PlanckianEntry(450.0, 0.28863, 0.35714, -6.7262),
		new PlanckianEntry(475.0, 0.29685, 0.35823, -8.5955),
		new PlanckianEntry(500.0, 0.30505, 0.35907, -11.324),
		new PlanckianEntry(525.0, 0.3132, 0.35968, -15.628),
		new PlanckianEntry(550.0, 0.32129, 0.36011, -23.325),
		new PlanckianEntry(575.0, 0.32931, 0.36038, -40.77),
		new PlanckianEntry(600.0, 0.33724, 0.36051, -116.45)
	};
	public ImGearWhiteBalance(double temperature, double tint)
	{
		this.temperature = temperature;
		this.tint = tint;
	}
	public ImGearWhiteBalance(ImGearDoublePoint whitePoint)
	{
		// Converts the xy white point to CIE 1960 uv, the space that ChromaU and ChromaV are
		// compared in.
		double u = 2.0 * whitePoint.X / (1.5 - whitePoint.X + 6.0 * whitePoint.Y);
		double v = 3.0 * whitePoint.Y / (1.5 - whitePoint.X + 6.0 * whitePoint.Y);
		double lastDistance = 0.0;
		double lastDirV = 0.0;
		double lastDirU = 0.0;
		for (int i = 1; i <= 30; i++)
		{
			double dirU = 1.0;
			double dirV = this.planckianTable[i].Slope;
			double length = Math.Sqrt(1.0 + dirV * dirV);
			dirU /= length;
			dirV /= length;
			double du = u - this.planckianTable[i].ChromaU;
			double dv = v - this.planckianTable[i].ChromaV;
			// Signed perpendicular distance of (u,v) from the isotherm through entry i, taken as a
			// 2D cross product with the unit direction. The search stops at the first entry where
			// it turns zero or negative, which places the point between isotherms i-1 and i.
			double distance = -du * dirV + dv * dirU;
			// At i == 30 with the distance still positive, it is clamped to 0, so fraction is 0
			// and entry 30 alone is used (600 mired, about 1667 K). Stopping at i == 1 also forces
			// fraction 0, giving entry 1 (10 mired, 100000 K), so the zero lastDir values never
			// enter the blend.
			if (distance <= 0.0 || i == 30)
			{
				if (distance > 0.0)
				{
					distance = 0.0;
				}
				distance = -distance;
				double fraction;
				if (i == 1)
				{
					fraction = 0.0;
				}
				else
				{
					// Example: lastDistance 0.002 and distance 0.006 give fraction 0.25, so entry
					// i-1 weighs 0.25 and entry i weighs 0.75 in the blends below.
					fraction = distance / (lastDistance + distance);
				}
				this.temperature = 1000000.0 / (this.planckianTable[i - 1].Mired * fraction + this.planckianTable[i].Mired * (1.0 - fraction));
				du = u - (this.planckianTable[i - 1].ChromaU * fraction + this.planckianTable[i].ChromaU * (1.0 - fraction));
				dv = v - (this.planckianTable[i - 1].ChromaV * fraction + this.planckianTable[i].ChromaV * (1.0 - fraction));
				dirU = dirU * (1.0 - fraction) + lastDirU * fraction;
				dirV = dirV * (1.0 - fraction) + lastDirV * fraction;
				length = Math.Sqrt(dirU * dirU + dirV * dirV);
				dirU /= length;
				dirV /= length;
				// Tint is the offset from the interpolated table point measured along the blended
				// isotherm direction and scaled by -3000. GetWhiteXY multiplies by -1/3000 to undo
				// this.
				this.tint = (du * dirU + dv * dirV) * (-3000.0);
				return;
			}
			lastDistance = distance;
			lastDirU = dirU;
			lastDirV = dirV;
		}
	}
	public ImGearWhiteBalance(ImGearWhiteBalancePreset preset)
	{
		// Unlisted presets return with temperature and tint left at 0.
		switch (preset)
		{
		case ImGearWhiteBalancePreset.Daylight:
			this.temperature = 5500.0;
			this.tint = 10.0;
			return;
		case ImGearWhiteBalancePreset.Cloudy:
			this.temperature = 6500.0;
			this.tint = 10.0;
			return;
		case ImGearWhiteBalancePreset.Shade:
			this.temperature = 7500.0;
			this.tint = 10.0;
			return;
		case ImGearWhiteBalancePreset.Tungsten:
			this.temperature = 2850.0;
			this.tint = 0.0;
			return;
		case ImGearWhiteBalancePreset.Fluorescent:
			this.temperature = 3800.0;
			this.tint = 21.0;
			return;
		case ImGearWhiteBalancePreset.Flash:
			this.temperature = 5500.0;
			this.tint = 0.0;
			return;
		default:
			return;
		}
	}
	public double Temperature
	{
		get
		{
			return this.temperature;
		}
		set
		{
			this.temperature = value;
		}
	}
	public double Tint
	{
		get
		{
			return this.tint;
		}
		set
		{
			this.tint = value;
		}
	}
	public ImGearDoublePoint GetWhiteXY()
	{
		ImGearDoublePoint result = new ImGearDoublePoint(0.0, 0.0);
		// For example, 5000 K gives a mired of 200.
		double mired = 1000000.0 / this.temperature;
		double tintOffset = this.tint * (-0.0003333333333333333);
		for (int i = 0; i <= 29; i++)
		{
			// Picks the first segment whose upper entry exceeds mired. If none does, segment 29–30
			// is used and fraction goes negative, extrapolating past 600 mired.
			if (mired < this.planckianTable[i + 1].Mired || i == 29)
			{
				// fraction is 1 at entry i and 0 at entry i+1. Example: mired 200 stops at i = 14
				// because entry 15 is 225, so fraction = 25/25 = 1 and u,v are entry 14's 0.21142
				// and 0.32312.
				double fraction = (this.planckianTable[i + 1].Mired - mired) / (this.planckianTable[i + 1].Mired - this.planckianTable[i].Mired);
				double u = this.planckianTable[i].ChromaU * fraction + this.planckianTable[i + 1].ChromaU * (1.0 - fraction);
				double v = this.planckianTable[i].ChromaV * fraction + this.planckianTable[i + 1].ChromaV * (1.0 - fraction);
				double dirU1 = 1.0;
				double dirV1 = this.planckianTable[i].Slope;
				double dirU2 = 1.0;
				double dirV2 = this.planckianTable[i + 1].Slope;
				double length1 = Math.Sqrt(1.0 + dirV1 * dirV1);
				double length2 = Math.Sqrt(1.0 + dirV2 * dirV2);
				dirU1 /= length1;
				dirV1 /= length1;
				dirU2 /= length2;
				dirV2 /= length2;
				double dirU = dirU1 * fraction + dirU2 * (1.0 - fraction);
				double dirV = dirV1 * fraction + dirV2 * (1.0 - fraction);
				double length = Math.Sqrt(dirU * dirU + dirV * dirV);
				dirU /= length;
				dirV /= length;
				u += dirU * tintOffset;
				v += dirV * tintOffset;
				// Converts uv back to CIE xy, the inverse of the conversion in the white-point
				// constructor.
				result.X = 1.5 * u / (u - 4.0 * v + 2.0);
				result.Y = v / (u - 4.0 * v + 2.0);
				break;
			}
		}
		return result;
	}
	// The camera-raw colour matrix builder's name for GetIlluminantTemperature.
	internal static double GetTempFromIlluminant(ImGearIlluminant illuminant)
	{
		return GetIlluminantTemperature(illuminant);
	}

	internal static double GetIlluminantTemperature(ImGearIlluminant illuminant)
	{
		switch (illuminant)
		{
		case ImGearIlluminant.Tungsten:
		case ImGearIlluminant.StandardA:
			return 2850.0;
		case ImGearIlluminant.ISOStudioTungsten:
			return 3200.0;
		case ImGearIlluminant.D50:
			return 5000.0;
		case ImGearIlluminant.Daylight:
		case ImGearIlluminant.Flash:
		case ImGearIlluminant.FineWeather:
		case ImGearIlluminant.StandardB:
		case ImGearIlluminant.D55:
			return 5500.0;
		case ImGearIlluminant.CloudyWeather:
		case ImGearIlluminant.StandardC:
		case ImGearIlluminant.D65:
			return 6500.0;
		case ImGearIlluminant.Shade:
		case ImGearIlluminant.D75:
			return 7500.0;
		case ImGearIlluminant.DaylightFluorescent:
			return 6400.0;
		case ImGearIlluminant.DayWhiteFluorescent:
			return 5000.0;
		case ImGearIlluminant.Fluorescent:
		case ImGearIlluminant.CoolWhiteFluorescent:
			return 4200.0;
		case ImGearIlluminant.WhiteFluorescent:
			return 3450.0;
		// Unlisted illuminants return 0.0 instead of a temperature.
		default:
			return 0.0;
		}
	}
}
