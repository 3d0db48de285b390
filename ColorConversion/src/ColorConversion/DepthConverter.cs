namespace ColorConversion
{
	/// <summary>
	/// Generic implementation of a pixel depth scaler. This abstract class
	/// helps choose the correct arithmetic precision for scaling, and
	/// its two abstract methods allow forward and backward scaling.
	/// </summary>
	internal abstract class DepthConverter
	{
		/// <summary>
		/// Returns the specified <paramref name="sourceValue"/> after scaling from the source depth to the destination depth.
		/// </summary>
		public abstract uint Forward( uint sourceValue );

		/// <summary>
		/// Returns the specified <paramref name="destinationValue"/> after scaling from the destination depth to the source depth.
		/// </summary>
		public abstract uint Backward( uint destinationValue );

		/// <summary>
		/// Returns a value scaler for the specified source and destination depths.
		/// </summary>
		public static DepthConverter CreateConverter( int sourceDepth, int destinationDepth )
		{
			if ( sourceDepth == destinationDepth )
			{
				// Equal depths skip the arithmetic completely.
				return new IdentityDepthConverter();
			}

			// Only 32-bit arithmetic is used while the sum of the depths is under 32, so that
			// max×value stays within uint; for example, 16+16 goes to the ulong converter.
			if ( 32 > sourceDepth + destinationDepth )
			{
				return new UIntDepthConverter( sourceDepth, destinationDepth );
			}

			return new ULongDepthConverter( sourceDepth, destinationDepth );
		}
	}
}
