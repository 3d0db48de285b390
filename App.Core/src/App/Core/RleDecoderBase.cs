/*
 * Holds the escape codes and the per-row state shared by the 4-bit and 8-bit run-length decoders;
 * AbsoluteCode is an internal state, not a file code.
 */
using App.Metadata;
using Codecs;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Common state and helpers for decoding run-length encoded bitmap rows.
	/// </summary>
	internal class RleDecoderBase : RowDecoder
	{
		protected const byte EscapeCode = 0;
		/// <summary>
		/// Shares 0 with EscapeCode: a first byte of 0 marks an escape, and a second byte of 0 ends
		/// the line.
		/// </summary>
		protected const byte EndOfLineCode = 0;
		protected const byte EndOfBitmapCode = 1;
		protected const byte DeltaCode = 2;
		protected const byte AbsoluteCode = 3;

		protected RLEInfo state;

		public RleDecoderBase()
		{
		}

		public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int uncompressedLength)
		{
		}

		protected void FillRun(byte[] buffer, ref int position, byte value, int count)
		{
			for (int i = 0; i < count; i++)
			{
				buffer[position++] = value;
			}
		}

		protected struct RLEInfo
		{
			public byte[] Record;
			public byte State;
		}
	}
}
