/*
 * Converts interleaved pixel channels between bit depths, with one DepthConverter per channel
 * built from the paired source and destination depths. Forward methods read the source array and
 * write the destination array; Backward methods read the destination array and write into the
 * source array. Each numbered variant covers one pairing of byte, short and int element types.
 * Both indices advance by PixelSize per pixel.
 */
using ImageGear.Core;


namespace ColorConversion
{
	internal sealed class PixelTransformer
	{
		//* Constructors

		public PixelTransformer(int[] sourceDepths, int[] destinationDepths)
		{
			// PixelSize equals sourceDepths.Length, and destinationDepths must be at least that
			// long or indexing throws.
			converters = new DepthConverter[sourceDepths.Length];

			for (int k = 0; k < sourceDepths.Length; ++k) {
				converters[k] = DepthConverter.CreateConverter(sourceDepths[k], destinationDepths[k]);
			}
		}


		//* Properties

		public int PixelSize { get { return converters.Length; } }


		//* Methods

		public void Forward10(byte[] source, int sourceIndex, byte[] destination, int destinationIndex, int pixelCount)
		{
			// Runs pixelCount times, so zero writes nothing.
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Channel k always uses converter k. For example, PixelSize 3 and 2 pixels
					// consume 6 elements starting at sourceIndex.
					destination[destinationIndex++] = (byte) converters[channel].Forward(source[sourceIndex++]);
				}
			}
		}

		public void Forward8(byte[] source, int sourceIndex, short[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// The value is stored through ushort, so results up to 65535 keep their bit
					// pattern in the signed short array.
					destination[destinationIndex++] = (short) (ushort) converters[channel].Forward(source[sourceIndex++]);
				}
			}
		}

		public void Forward9(byte[] source, int sourceIndex, int[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					destination[destinationIndex++] = (int) converters[channel].Forward(source[sourceIndex++]);
				}
			}
		}

		public void Forward4(short[] source, int sourceIndex, byte[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Reading through ushort makes stored values above 32767 positive; a stored -1
					// is read as 65535.
					destination[destinationIndex++] = (byte) converters[channel].Forward((ushort) source[sourceIndex++]);
				}
			}
		}

		public void Forward2(short[] source, int sourceIndex, short[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					destination[destinationIndex++] = (short) (ushort) converters[channel].Forward((ushort) source[sourceIndex++]);
				}
			}
		}

		public void Forward3(short[] source, int sourceIndex, int[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Same pattern for a short source and an int destination.
					destination[destinationIndex++] = (int) converters[channel].Forward((ushort) source[sourceIndex++]);
				}
			}
		}

		public void Forward7(int[] source, int sourceIndex, byte[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Int sources are reinterpreted as uint before conversion.
					destination[destinationIndex++] = (byte) converters[channel].Forward((uint) source[sourceIndex++]);
				}
			}
		}

		public void Forward5(int[] source, int sourceIndex, short[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					destination[destinationIndex++] = (short) (ushort) converters[channel].Forward((uint) source[sourceIndex++]);
				}
			}
		}

		public void Forward6(int[] source, int sourceIndex, int[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Int to int with the same unsigned read.
					destination[destinationIndex++] = (int) converters[channel].Forward((uint) source[sourceIndex++]);
				}
			}
		}

		public void Backward10(byte[] source, int sourceIndex, byte[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// The direction is reversed: values come from destination and are written back
					// into source, with the same per-channel converters.
					source[sourceIndex++] = (byte) converters[channel].Backward(destination[destinationIndex++]);
				}
			}
		}

		public void Backward4(short[] source, int sourceIndex, byte[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Results are narrowed through ushort to fit the short source array.
					source[sourceIndex++] = (short) (ushort) converters[channel].Backward(destination[destinationIndex++]);
				}
			}
		}

		public void Backward7(int[] source, int sourceIndex, byte[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					source[sourceIndex++] = (int) converters[channel].Backward(destination[destinationIndex++]);
				}
			}
		}

		public void Backward8(byte[] source, int sourceIndex, short[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Narrowing to byte keeps only the low 8 bits of the converter result.
					source[sourceIndex++] = (byte) converters[channel].Backward((ushort) destination[destinationIndex++]);
				}
			}
		}

		public void Backward2(short[] source, int sourceIndex, short[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					source[sourceIndex++] = (short) (ushort) converters[channel].Backward((ushort) destination[destinationIndex++]);
				}
			}
		}

		public void Backward5(int[] source, int sourceIndex, short[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					source[sourceIndex++] = (int) converters[channel].Backward((ushort) destination[destinationIndex++]);
				}
			}
		}

		public void Backward9(byte[] source, int sourceIndex, int[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Same pattern for an int destination read as uint and a byte source.
					source[sourceIndex++] = (byte) converters[channel].Backward((uint) destination[destinationIndex++]);
				}
			}
		}

		public void Backward3(short[] source, int sourceIndex, int[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					source[sourceIndex++] = (short) (ushort) converters[channel].Backward((uint) destination[destinationIndex++]);
				}
			}
		}

		public void Backward6(int[] source, int sourceIndex, int[] destination, int destinationIndex, int pixelCount)
		{
			while (0 != pixelCount--) {
				for (int channel = 0; channel < converters.Length; ++channel) {
					// Int to int backward, with the destination read as uint.
					source[sourceIndex++] = (int) converters[channel].Backward((uint) destination[destinationIndex++]);
				}
			}
		}


		//* Fields

		private DepthConverter[] converters;
	};
};
