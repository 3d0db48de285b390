using App.Metadata;

namespace ColorConversion
{
	/// <summary>
	/// Handles integer scaling using 64-bit fixed point aritmetic, for source and destination depths whose sum is 32 or more.
	/// </summary>
	internal sealed class ULongDepthConverter : DepthConverter
	{
		private readonly ulong sourceHalf;
		private readonly ulong destinationHalf;
		private readonly ulong sourceMax;
		private readonly ulong destinationMax;

		/// <summary>
		/// Creates a scaler for the specified source and destination depths.
		/// </summary>
		public ULongDepthConverter( int sourceDepth, int destinationDepth )
		{
			this.sourceHalf = MathHelper.HalfValueByBitDepth[ sourceDepth ];
			this.destinationHalf = MathHelper.HalfValueByBitDepth[ destinationDepth ];
			this.sourceMax = MathHelper.MaxValuesByBitDepth[ sourceDepth ];
			this.destinationMax = MathHelper.MaxValuesByBitDepth[ destinationDepth ];
		}

		/// <summary>
		/// Returns the specified <paramref name="sourceValue"/> after scaling from the source depth to the destination depth.
		/// </summary>
		public override uint Forward( uint sourceValue )
		{
			// The products are computed in 64 bits; the result fits back into uint because it
			// never exceeds destinationMax.
			return (uint)( ( this.sourceHalf + ( this.destinationMax * sourceValue ) ) / this.sourceMax );
		}

		/// <summary>
		/// Returns the specified <paramref name="destinationValue"/> after scaling from the destination depth to the source depth.
		/// </summary>
		public override uint Backward( uint destinationValue )
		{
			// Same as Forward with the two depths swapped; the result is at most sourceMax, so the
			// cast to uint does not lose bits.
			return (uint)( ( this.destinationHalf + ( this.sourceMax * destinationValue ) ) / this.destinationMax );
		}
	}
}
