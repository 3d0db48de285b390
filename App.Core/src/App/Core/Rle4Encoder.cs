/*
 * Turns one row of 4-bit pixels, stored one per byte, into 4-bit run-length records. EncodeRow
 * alternates between choosing a mode and emitting either a run of two alternating colours or an
 * absolute block of packed pixels. It closes the row with an end-of-line record, or with
 * end-of-bitmap on the line equal to LastLineToProcess.
 */
using App.Metadata;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Encodes bitmap rows of 4-bit pixels (one pixel per byte) as 4-bit run-length data.
	/// </summary>
	internal class Rle4Encoder : RleEncoderBase
	{
		public Rle4Encoder(int lastLineToProcessNumber)
		{
			lastLine = lastLineToProcessNumber;
		}

		public override void EncodeAndWriteRow(EndianStream stream, byte[] buffer, int offset, int length)
		{
		}

		public void EncodeRow(EndianStream stream, byte[] source, int offset, int length, int lineNumber)
		{
			// Works on a copy because absolute blocks are packed in place.
			byte[] pixels = CopyRowSegment(source, offset, length);
			int start, end;
			short mode = EncodeNone;
			byte[] record = new byte[2];

			for (start = end = 0; start < length; start = end)
			{
				switch (mode)
				{
					case EncodeNone:
						// With four or more pixels left, a pixel that repeats two places later
						// starts an alternating run; fewer than four pixels always go out as runs.
						if (start < length - 3)
						{
							if (pixels[start] == pixels[start + 2])
							{
								mode = EncodeRun;
							}
							else if (pixels[start + 1] == pixels[start + 3])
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
						// A run follows the two-colour pattern of its first two pixels and stops
						// at 255 pixels.
						while (end < length && pixels[end] == pixels[start + (end - start) % 2] && end - start < 255)
						{
							end++;
						}
						if (end > start + 1)
						{
							record[1] = (byte)(pixels[start] << 4 | pixels[start + 1]);
						}
						else
						{
							record[1] = (byte)(pixels[start] << 4);
						}
						record[0] = (byte)(end - start);
						stream.WriteBytes(record);
						mode = EncodeNone;
						break;

					case EncodeRaw:
						end = start + 2;
						bool extend = true;
						while (extend)
						{
							// Absolute blocks hold at least 3 pixels, because escape counts 0-2
							// mean end of line, end of bitmap and delta; they hold at most 255.
							while ((end < length && pixels[end] != pixels[end - 2] && end - start < 255) || end - start < 3)
							{
								end++;
							}
							if (end - start > 252)
							{
								if (end < length - 1 && pixels[end + 1] != pixels[end] && end - start == 254)
								{
									end++;
								}
								extend = false;
							}
							else if (end == length)
							{
								extend = false;
							}
							else if (length <= end + 2)
							{
								extend = false;
							}
							else if (pixels[end] != pixels[end + 2])
							{
								end++;
							}
							else
							{
								extend = false;
							}
							// Two pixels left at the row end are absorbed into the block rather
							// than sent as a tiny run.
							if (end == length - 2 && end - start < 254)
							{
								end += 2;
								extend = false;
							}
						}

						record[0] = 0;
						record[1] = (byte)(end - start);
						stream.WriteBytes(record);

						int target;
						int index;
						target = index = start;
						for (; index < end; index++)
						{
							if ((index - start) % 2 > 0)
							{
								pixels[target++] |= pixels[index];
							}
							else
							{
								pixels[target] = (byte)(pixels[index] << 4);
							}
						}
						// The bytes written are the packed count rounded up to even; for example,
						// 5 pixels give 3 packed bytes plus 1 pad byte.
						int packedCount = (end - start + 1) / 2;
						for (index = 0; index < packedCount + packedCount % 2; index++)
						{
							stream.WriteByteValue(pixels[start + index]);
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
