using App.Metadata;

namespace ColorConversion
{
	/// <summary>
	/// Handles integer scaling using 32-bit fixed point aritmetic.
	/// </summary>
	internal sealed class UIntDepthConverter : DepthConverter
	{
		private readonly uint sourceHalf;
		private readonly uint destinationHalf;
		private readonly uint sourceMax;
		private readonly uint destinationMax;

		/// <summary>
		/// Creates a scaler for the specified source and destination depths.
		/// </summary>
		public UIntDepthConverter( int sourceDepth, int destinationDepth )
		{
			sourceHalf = MathHelper.HalfValueByBitDepth[ sourceDepth ];
			destinationHalf = MathHelper.HalfValueByBitDepth[ destinationDepth ];
			sourceMax = MathHelper.MaxValuesByBitDepth[ sourceDepth ];
			this.destinationMax = MathHelper.MaxValuesByBitDepth[ destinationDepth ];
		}

		/// <summary>
		/// Returns the specified <paramref name="sourceValue"/> after scaling from the source depth to the destination depth.
		/// </summary>
		public override uint Forward( uint sourceValue )
		{
			// Rounds to the nearest value by adding half the divisor; for example, 8→16 bits maps
			// 255 to (127+65535·255)/255 = 65535.
			return ( sourceHalf + ( destinationMax * sourceValue ) ) / sourceMax;
		}

		/// <summary>
		/// Returns the specified <paramref name="destinationValue"/> after scaling from the destination depth to the source depth.
		/// </summary>
		public override uint Backward( uint destinationValue )
		{
			// This is the inverse mapping, with rounding by the half value of the destination
			// depth.
			return ( destinationHalf + ( sourceMax * destinationValue ) ) / destinationMax;
		}
	}
}
