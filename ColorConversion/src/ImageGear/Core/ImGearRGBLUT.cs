/*
 * A three-channel lookup table whose red, green and blue tables are slots 0, 1 and 2. The
 * parameterless constructor leaves them null, and the other fills them with unsigned full tables.
 */
namespace ImageGear.Core
{
	public class ImGearRGBLUT : ImGearMultichannelLUT
	{
		public ImGearRGBLUT()
			: base(3)
		{
		}

		public ImGearRGBLUT(int inputDepth, int outputDepth)
			: base(3, inputDepth, outputDepth)
		{
		}

		public ImGearLUT RedLUT
		{
			get
			{
				return this[0];
			}
			set
			{
				this[0] = value;
			}
		}

		public ImGearLUT GreenLUT
		{
			get
			{
				return this[1];
			}
			set
			{
				this[1] = value;
			}
		}

		public ImGearLUT BlueLUT
		{
			get
			{
				return this[2];
			}
			set
			{
				this[2] = value;
			}
		}
	}
}
