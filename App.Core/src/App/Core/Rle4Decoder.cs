/*
 * Expands one row of 4-bit run-length data per call into packed nibbles, high nibble first. Each
 * call first resumes the state the previous call left in state.State: an unfinished delta, end of
 * bitmap, or a fresh start. It then reads two-byte records until an escape record changes the
 * state. Because state.Record and state.State outlive the call, rows must be decoded in order on
 * one instance.
 */
using App.Metadata;
using ImageGear.Core;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Decodes 4-bit run-length encoded bitmap rows.
	/// </summary>
	internal class Rle4Decoder : RleDecoderBase
	{
		public Rle4Decoder()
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
				case DeltaCode:
					// Record[1] still holds the delta's remaining row count. On the row where it
					// reaches zero, only Record[0] pixels are passed before normal decoding
					// resumes; on earlier rows the whole row length is passed instead.
					if (--state.Record[1] == 0)
					{
						decoded = state.Record[0];
						if (decoded <= uncompressedLength)
						{
							ArrayResizer.a(buffer, position, (decoded + 1) / 2, (byte)0);
							position += decoded / 2;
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
						ArrayResizer.a(buffer, position, (decoded + 1) / 2, (byte)0);
					}
					break;
				case EndOfBitmapCode:
					decoded = uncompressedLength;
					ArrayResizer.a(buffer, position, (decoded + 1) / 2, (byte)0);
					break;
				// EndOfLineCode and AbsoluteCode both land here and restart the row at pixel 0.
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
					// A run longer than the rest of the row ends the call, and the next call
					// starts in absolute mode with a fresh record.
					if (decoded + state.Record[0] > uncompressedLength)
					{
						return;
					}
					// When the row is mid-byte, the nibbles are swapped so the run's first colour
					// fills the low nibble. For example, a run of 5 of 0xAB at an odd pixel puts A
					// there, and the remaining 4 pixels alternate B, A as 0xBA bytes.
					if (decoded % 2 != 0)
					{
						state.Record[1] = (byte)(state.Record[1] << 4 | state.Record[1] >> 4);
						buffer[position] &= 0xF0;
						buffer[position++] |= (byte)(state.Record[1] & 0x0F);
						state.Record[0]--;
						decoded++;
					}
					ArrayResizer.a(buffer, position, (state.Record[0] + 1) / 2, state.Record[1]);
					position += state.Record[0] / 2;
					decoded += state.Record[0];
					continue;
				}

				switch (state.Record[1])
				{
					case EndOfLineCode:
						if (decoded % 2 > 0)
						{
							buffer[position++] &= 0xF0;
							decoded++;
						}
						ArrayResizer.a(buffer, position, (uncompressedLength - decoded + 1) / 2, (byte)0);
						state.State = EndOfLineCode;
						break;
					case EndOfBitmapCode:
						if (decoded % 2 > 0)
						{
							buffer[position++] &= 0xF0;
							decoded++;
						}
						ArrayResizer.a(buffer, position, (uncompressedLength - decoded + 1) / 2, (byte)0);
						state.State = EndOfBitmapCode;
						break;
					case DeltaCode:
						state.Record = stream.ReadBytes(2);
						// A zero vertical offset skips Record[0] pixels on this row. Otherwise the
						// row ends and the (dx, dy) pair stays in state.Record for later rows.
						if (state.Record[1] == 0)
						{
							if (decoded + state.Record[0] <= uncompressedLength)
							{
								ArrayResizer.a(buffer, position, state.Record[0] / 2, (byte)0);
								decoded += state.Record[0];
								position += state.Record[0] / 2;
							}
							else
							{
								ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "Invalid compression for BMP files.");
								state.State = DeltaCode;
							}
						}
						else
						{
							if (decoded % 2 > 0)
							{
								buffer[position++] &= 0xF0;
								decoded++;
							}
							ArrayResizer.a(buffer, position, (uncompressedLength - decoded + 1) / 2, (byte)0);
							state.State = DeltaCode;
						}
						break;
					default:
						if (decoded + state.Record[1] <= uncompressedLength)
						{
							int packedCount = (state.Record[1] + 1) / 2;
							// Absolute pixels come two per byte, padded to an even byte count; for
							// example, 5 pixels take 3 bytes, so 4 bytes are read.
							byte[] pixels = stream.ReadBytes(packedCount + packedCount % 2);
							// Mid-byte, each source byte splits in two: its high nibble finishes
							// the current byte and its low nibble starts the next. The low nibble
							// is written only if that pixel exists.
							if (decoded % 2 > 0)
							{
								buffer[position] &= 0xF0;
								for (int i = 0; i < packedCount; i++)
								{
									buffer[position++] |= (byte)(pixels[i] >> 4);
									if (2 * i + 1 < state.Record[1])
									{
										buffer[position] = (byte)(pixels[i] << 4);
									}
								}
							}
							else
							{
								for (int i = 0; i < packedCount; i++)
								{
									buffer[position + i] = pixels[i];
								}
								position += state.Record[1] / 2;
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
