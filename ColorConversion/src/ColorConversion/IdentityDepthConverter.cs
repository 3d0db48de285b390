namespace ColorConversion
{
	/// <summary>
	/// An implementation of DepthConverter that always returns the input value.
	/// Useful for avoiding the overhead when the source and destination images have identical pixel depths.
	/// </summary>
	internal sealed class IdentityDepthConverter : DepthConverter
	{
		/// <summary>
		/// Creates a scaler that always returns its input parameter, regardless of depth.
		/// </summary>
		public IdentityDepthConverter()
		{
		}

		/// <summary>
		/// Returns <paramref name="sourceValue"/>. This method is the same as <see cref="Backward"/>.
		/// </summary>
		public override uint Forward( uint sourceValue )
		{
			return sourceValue;
		}

		/// <summary>
		/// Returns <paramref name="destinationValue"/>. This method is the same as <see cref="Forward"/>.
		/// </summary>
		public override uint Backward( uint destinationValue )
		{
			return destinationValue;
		}
	}
}
