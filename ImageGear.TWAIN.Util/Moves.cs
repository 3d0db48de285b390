// Written from its caller (ImGearTWAIN.AcquirePageMemory): unpacks one row of packed 1-bit or 4-bit
// samples, as a TWAIN source delivers them in a memory transfer, into one byte per sample.
namespace ImageGear.TWAIN.Util
{
	internal static class Moves
	{
		/// <summary>
		/// Copies count 1-bit samples (most significant bit first) from source, starting at byte
		/// sourceOffset, into target from targetOffset, one byte (0 or 1) per sample.
		/// </summary>
		public static void MoveUInt1ToUInt8(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				target[targetOffset + i] = (byte)((source[sourceOffset + (i >> 3)] >> (7 - (i & 7))) & 1);
			}
		}

		/// <summary>
		/// Copies count 4-bit samples (high nibble first) from source, starting at byte
		/// sourceOffset, into target from targetOffset, one byte (0 to 15) per sample.
		/// </summary>
		public static void MoveUInt4ToUInt8(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				byte packed = source[sourceOffset + (i >> 1)];
				target[targetOffset + i] = (byte)(((i & 1) == 0) ? (packed >> 4) : (packed & 0x0F));
			}
		}
	}
}
