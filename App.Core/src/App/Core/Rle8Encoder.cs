/*
 * Turns one row of 8-bit pixels into 8-bit run-length records, choosing at each position between a
 * repeated-byte run and an absolute block. It ends the row with end-of-line, or with end-of-bitmap
 * when lineNumber equals LastLineToProcess.
 */
using App.Metadata;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Encodes bitmap rows of 8-bit pixels as 8-bit run-length data.
	/// </summary>
	internal class Rle8Encoder : RleEncoderBase
	{
		public Rle8Encoder(int lastLineToProcessNumber)
		{
			lastLine = lastLineToProcessNumber;
		}

		public override void EncodeAndWriteRow(EndianStream stream, byte[] buffer, int offset, int length)
		{
		}

		public void EncodeRow(EndianStream stream, byte[] source, int offset, int length, int lineNumber)
		{
			byte[] pixels = CopyRowSegment(source, offset, length);
			int start, end;
			short mode = EncodeNone;
			byte[] record = new byte[2];

			for (start = end = 0; start < length; start = end)
			{
				switch (mode)
				{
					case EncodeNone:
						// With four or more pixels left, any equal neighbours among the first
						// three pixels pick a run, even a run of length 1; fewer than four pixels
						// always go out as runs.
						if (start < length - 3)
						{
							if (pixels[start] == pixels[start + 1])
							{
								mode = EncodeRun;
							}
							else if (pixels[start + 1] == pixels[start + 2])
							{
								mode = EncodeRun;
							}
							else
							{
								mode = EncodeRaw;
							}
						}
						else
						{
							mode = EncodeRun;
						}
						break;

					case EncodeRun:
						end = start + 1;
						while (end < length && pixels[end] == pixels[start] && end - start < 255)
						{
							end++;
						}
						record[1] = pixels[start];
						record[0] = (byte)(end - start);
						stream.WriteBytes(record);
						mode = EncodeNone;
						break;

					case EncodeRaw:
						end = start + 1;
						bool extend = true;
						while (extend)
						{
							// Absolute blocks span 3 to 255 pixels, because escape counts 0-2 are
							// reserved codes, and they stop before two equal neighbours.
							while ((end < length && pixels[end] != pixels[end - 1] && end - start < 255) || end - start < 3)
							{
								end++;
							}
							if (end - start > 253)
							{
								if (end < length - 1 && pixels[end + 1] != pixels[end] && end - start == 254)
								{
									end++;
								}
								extend = false;
							}
							else if (end == length || end + 1 == length)
							{
								extend = false;
							}
							else if (pixels[end] != pixels[end + 1])
							{
								end++;
							}
							else
							{
								extend = false;
							}
							// A single pixel left at the row end is absorbed into the block.
							if (end == length - 1 && end - start < 255)
							{
								end++;
								extend = false;
							}
						}

						record[0] = 0;
						record[1] = (byte)(end - start);
						stream.WriteBytes(record);
						// Output is padded to an even byte count, and the pad byte is 0 only when
						// it would lie past the row.
						for (int index = 0; index < end - start + (end - start) % 2; index++)
						{
							if (start + index < length)
							{
								stream.WriteByteValue(pixels[start + index]);
							}
							else
							{
								stream.WriteByteValue((byte)0);
							}
						}
						mode = EncodeNone;
						break;
				}
			}

			record[0] = 0;
			if (lineNumber == LastLineToProcess)
			{
				record[1] = 1;
			}
			else
			{
				record[1] = 0;
			}
			stream.WriteBytes(record);
		}
	}
}
