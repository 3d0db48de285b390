/*
 * Expands one row of 8-bit run-length data per call, resuming the state that the previous row left
 * in state.Record and state.State, so rows must be decoded in order on one instance. Encoded runs
 * repeat one byte and absolute blocks copy bytes. Escape records end the row, end the bitmap, or
 * skip ahead by a delta.
 */
using App.Metadata;
using ImageGear.Core;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Decodes 8-bit run-length encoded bitmap rows.
	/// </summary>
	internal class Rle8Decoder : RleDecoderBase
	{
		public Rle8Decoder()
		{
			state.Record = new byte[2];
			state.State = AbsoluteCode;
		}

		public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int uncompressedLength)
		{
			int decoded = 0;
			int position = offset;

			switch (state.State)
			{
				case AbsoluteCode:
					// A run still held in Record[0] is replayed. If it is longer than the row, the
					// row is filled and the rest of the count stays in Record[0].
					if (state.Record[0] > 0)
					{
						if (state.Record[0] <= uncompressedLength)
						{
							FillRun(buffer, ref position, state.Record[1], state.Record[0]);
							decoded = state.Record[0];
						}
						else
						{
							FillRun(buffer, ref position, state.Record[1], uncompressedLength);
							decoded = uncompressedLength;
							state.Record[0] = (byte)(state.Record[0] - uncompressedLength);
						}
					}
					break;
				case DeltaCode:
					// Each later row counts the delta's vertical offset down. On the final row,
					// Record[0] zero bytes skip horizontally and decoding resumes; before that,
					// the whole row is zeroed.
					if (--state.Record[1] == 0)
					{
						decoded = state.Record[0];
						if (decoded <= uncompressedLength)
						{
							FillRun(buffer, ref position, 0, decoded);
							state.State = AbsoluteCode;
						}
						else
						{
							ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Invalid compression for BMP files.");
						}
					}
					else
					{
						decoded = uncompressedLength;
						FillRun(buffer, ref position, 0, decoded);
					}
					break;
				case EndOfBitmapCode:
					decoded = uncompressedLength;
					FillRun(buffer, ref position, 0, decoded);
					break;
				default:
					state.State = AbsoluteCode;
					decoded = 0;
					break;
			}

			while (state.State == AbsoluteCode)
			{
				state.Record = stream.ReadBytes(2);
				if (state.Record[0] != EscapeCode)
				{
					// Unlike the 4-bit decoder, a run that overflows is clipped at the row end and
					// reading continues.
					if (decoded + state.Record[0] <= uncompressedLength)
					{
						FillRun(buffer, ref position, state.Record[1], state.Record[0]);
						decoded += state.Record[0];
					}
					else
					{
						FillRun(buffer, ref position, state.Record[1], uncompressedLength - decoded);
						decoded = uncompressedLength;
					}
					continue;
				}

				switch (state.Record[1])
				{
					case EndOfLineCode:
						FillRun(buffer, ref position, 0, uncompressedLength - decoded);
						state.State = EndOfLineCode;
						break;
					case EndOfBitmapCode:
						FillRun(buffer, ref position, 0, uncompressedLength - decoded);
						state.State = EndOfBitmapCode;
						break;
					case DeltaCode:
						state.Record = stream.ReadBytes(2);
						// A zero vertical offset skips Record[0] pixels on this row. Otherwise the
						// rest of the row is zeroed and the delta carries over to later rows.
						if (state.Record[1] == 0)
						{
							if (decoded + state.Record[0] <= uncompressedLength)
							{
								FillRun(buffer, ref position, 0, state.Record[0]);
								decoded += state.Record[0];
							}
							else
							{
								ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Invalid compression for BMP files.");
								state.State = DeltaCode;
							}
						}
						else
						{
							FillRun(buffer, ref position, 0, uncompressedLength - decoded);
							state.State = DeltaCode;
						}
						break;
					default:
						if (decoded + state.Record[1] <= uncompressedLength)
						{
							// Absolute data is padded to an even length, so 3 pixels read 4 bytes.
							byte[] pixels = stream.ReadBytes(state.Record[1] + state.Record[1] % 2);
							for (int i = 0; i < state.Record[1]; i++)
							{
								buffer[position++] = pixels[i];
							}
							decoded += state.Record[1];
						}
						else
						{
							ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Invalid compression for BMP files.");
							state.State = DeltaCode;
						}
						break;
				}
			}
		}
	}
}
