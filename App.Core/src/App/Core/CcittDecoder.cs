/*
 * Decodes CCITT Group 3 and Group 4 style bitonal data from an EndianStream into rows stored at
 * RowRuns[row + yPos] of a RunLengthDib. Each public decode method first calls InitializeStream,
 * which resets the shared bit cursor (currentByte and bitPosition). It then fills an int array per
 * row: slot 0 holds the used length, and later slots hold cumulative columns where the color
 * changes, starting with white. One-dimensional rows come from DecodeRow1d, which alternates
 * DecodeWhiteRun and DecodeBlackRun. Two-dimensional rows come from DecodeRow2d, which reads
 * against the previous row copied into a reference array. All reads must happen in stream order on
 * one instance.
 */
using App.Metadata;
namespace App.Core
{
	internal class CcittDecoder : Codecs.IFaxDecoder
	{
		/// <summary>
		/// With bitsReversed set, ReadNextByte passes every byte through ByteTranslation.a. With
		/// invertPixels set, DecodeG31d, DecodeG4 and DecodeG32d swap each row's starting color
		/// through AdjustLeadingZero before storing it.
		/// </summary>
		public CcittDecoder(bool bitsReversed, bool invertPixels)
		{
			this.bitsReversed = bitsReversed;
			this.invertPixels = invertPixels;
		}

		/// <summary>
		/// Looks ahead for an EOL by counting bits, from bitCount, up to and including the next 1
		/// bit. A count of 12 or more (eleven zeros then a one) leaves the cursor just past that
		/// bit. Anything shorter is ordinary data: the saved byte and bit position are restored and
		/// the stream is moved back by the bytes read, so the next decode sees the same bits.
		/// </summary>
		private void SkipOptionalEol(int bitCount)
		{
			byte savedBitPosition = this.bitPosition;
			byte savedByte = this.currentByte;
			int bytesRead = 0;
			// bitPosition 0 means the current byte is used up; setting it to 8 makes the loop load
			// a fresh byte before testing any bit.
			if (this.bitPosition == 0)
			{
				this.bitPosition = 8;
			}
			while (true)
			{
				if (this.bitPosition < 8)
				{
					bitCount++;
					this.bitPosition++;
					// Bits are taken most significant first: after the increment, bitPosition 1
					// tests mask 0x80 and bitPosition 8 tests 0x01.
					if ((this.currentByte & 1 << 7 - (this.bitPosition - 1)) != 0)
					{
						break;
					}
				}
				else
				{
					this.ReadNextByte();
					bytesRead++;
					this.bitPosition = 0;
				}
			}
			// A 1 found on the last bit of a byte leaves bitPosition at 8; folding it to 0 keeps
			// the rule that 0 means load a new byte next.
			if (this.bitPosition > 7)
			{
				this.bitPosition = 0;
			}
			if (bitCount < 12)
			{
				this.bitPosition = savedBitPosition;
				this.currentByte = savedByte;
				if (bytesRead != 0)
				{
					this.input.Seek((long)(-bytesRead), ImageGear.Core.IGSeekOrigin.CURRENT);
				}
			}
		}

		/// <summary>
		/// Skips forward until a 1 bit that ends at least eleven zeros, with bitCount crediting
		/// zeros the caller already consumed. An earlier 1 bit restarts the count, so the method
		/// returns only after an EOL. Example: FindEol(12) stops at the very next 1 bit, while
		/// FindEol(8) needs three more zeros first.
		/// </summary>
		private void FindEol(int bitCount)
		{
			if (this.bitPosition == 0)
			{
				this.bitPosition = 8;
			}
			while (true)
			{
				if (this.bitPosition < 8)
				{
					bitCount++;
					this.bitPosition++;
					if ((this.currentByte & 1 << 7 - (this.bitPosition - 1)) != 0)
					{
						if (bitCount >= 12)
						{
							break;
						}
						// The count included the 1 bit just seen, so the new count starts with the
						// bit after it.
						bitCount = 0;
					}
				}
				else
				{
					this.ReadNextByte();
					this.bitPosition = 0;
				}
			}
			if (this.bitPosition > 7)
			{
				this.bitPosition = 0;
			}
		}

		private void SkipLeadingEol(bool isHuffman, bool skipEOL)
		{
			// Only non-Huffman streams with skipEOL set search for a first EOL; otherwise decoding
			// starts at the current bit.
			if (!isHuffman)
			{
				if (skipEOL)
				{
					this.FindEol(0);
				}
			}
		}

		/// <summary>
		/// Decodes one row of alternating run codes, starting white, into runs as cumulative
		/// positions from index 1, clamped to width, then calls TerminateRow. Example: width 10,
		/// white 3, black 7 gives [5,3,10,10,10]. Afterwards, plainHuffman leaves the cursor where
		/// the last code ended, isHuffman drops the rest of the byte, and otherwise a following EOL
		/// is consumed if one is present.
		/// </summary>
		private void DecodeRow1d(int[] runs, int width, bool isHuffman, bool isFirstRow, bool plainHuffman)
		{
			int position = 0;
			int run;
			bool isWhite = true;
			int index = 1;
			bool rowEnded = false;
			do
			{
				if (isWhite)
				{
					run = this.DecodeWhiteRun();
				}
				else
				{
					run = this.DecodeBlackRun();
				}
				// The run decoders return only non-negative lengths or the two markers -120 and
				// -121.
				if (run < 0)
				{
					switch (run)
					{
					case -121:
						if (plainHuffman)
						{
							ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Invalid G3/G4 stream.");
							return;
						}
						// At column 0 of the first row, once at least one byte has been read, the
						// stream steps back one byte and bitPosition is cleared. FindEol then
						// rereads that byte from its first bit, and with a credit of 12 the next 1
						// bit ends the EOL. The row then restarts with a white run.
						if (position == 0 && isFirstRow && this.IsPastStart())
						{
							this.input.Seek(-1L, ImageGear.Core.IGSeekOrigin.CURRENT);
							this.bitPosition = 0;
							this.FindEol(12);
							run = this.DecodeWhiteRun();
						}
						else
						{
							// Anywhere else, the marker ends the row early with three width
							// entries, and rowEnded stops the loop before run is added to
							// position.
							this.TerminateRow(runs, index, width, true);
							rowEnded = true;
						}
						break;
					case -120:
						if (plainHuffman)
						{
							ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Invalid G3/G4 stream.");
							return;
						}
						// FindEol starts here with a credit of 8 bits.
						if (position == 0 && isFirstRow)
						{
							this.FindEol(8);
							run = this.DecodeWhiteRun();
						}
						else
						{
							// Outside Huffman mode, the rest of the EOL is consumed before the row
							// ends. In Huffman mode, the cursor jumps to the next byte boundary.
							// Both paths return at once and skip the trailing EOL check below.
							if (!isHuffman)
							{
								this.FindEol(8);
								this.TerminateRow(runs, index, width, true);
								return;
							}
							this.bitPosition = 0;
							this.TerminateRow(runs, index, width, true);
							return;
						}
						break;
					}
					if (rowEnded)
					{
						break;
					}
				}
				position += run;
				// A run past the row end is clipped, so the last stored position is at most width
				// and the loop ends.
				if (position > width)
				{
					position = width;
				}
				runs[index++] = position;
				isWhite = !isWhite;
			}
			while (position < width);
			if (!rowEnded)
			{
				this.TerminateRow(runs, index, width, false);
			}
			if (plainHuffman)
			{
				return;
			}
			// In Huffman mode each row begins on a byte boundary, so the remaining bits of the
			// current byte are dropped.
			if (isHuffman)
			{
				this.bitPosition = 0;
				return;
			}
			this.SkipOptionalEol(0);
		}

		/// <summary>
		/// Decodes rows of one-dimensional data from yPos on, reusing the same arrays for every
		/// row. An EndOfStreamException or ImGearException ends decoding with a warning instead of
		/// propagating. Every row from the adjusted row index to rows - 1 then gets CreateBlankRow,
		/// so all rows of the band receive a value.
		/// </summary>
		public void DecodeG31d(EndianStream stream, int compSize, ImageGear.Core.ImGearDIB dib, int rows, int yPos, bool isHuffman, bool skipEOL, bool plainHuffman)
		{
			App.Metadata.RunLengthDib writer = (App.Metadata.RunLengthDib)dib;
			int[] runs = App.Metadata.PixelStorage.b(dib.Width);
			int[] invertedRuns = null;
			if (this.invertPixels)
			{
				invertedRuns = App.Metadata.PixelStorage.b(dib.Width);
			}
			this.InitializeStream(stream, compSize);
			this.SkipLeadingEol(isHuffman, skipEOL);
			int row = 0;
			try
			{
				for (row = 0; row < rows; row++)
				{
					this.DecodeRow1d(runs, dib.Width, isHuffman, row == 0, plainHuffman);
					if (this.invertPixels)
					{
						CcittDecoder.AdjustLeadingZero(runs, invertedRuns);
						writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(invertedRuns);
					}
					else
					{
						writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(runs);
					}
				}
			}
			catch (global::System.IO.EndOfStreamException)
			{
				// row is the index that failed; stepping back one means the blank fill also
				// replaces the row written just before the failure, or starts at 0 if the first
				// row failed.
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Premature end of G3/G4 data stream.");
			}
			catch (ImageGear.Core.ImGearException ex)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ex.ErrorCode, ex.Message);
			}
			while (row < rows)
			{
				writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.CreateBlankRow(dib.Width);
				row++;
			}
		}

		/// <summary>
		/// True once the stream has moved beyond where InitializeStream found it, which DecodeRow1d
		/// requires before it seeks back one byte.
		/// </summary>
		private bool IsPastStart()
		{
			return this.input.Position > this.startPosition;
		}

		/// <summary>
		/// Each public decode method calls this first, so cursor state left by an earlier call on
		/// the same instance is cleared, and decoding starts at the stream's current position.
		/// </summary>
		private void InitializeStream(EndianStream stream, int compSize)
		{
			this.input = stream;
			this.compressedSize = compSize;
			this.startPosition = stream.Position;
			this.currentByte = 0;
			this.bitPosition = 0;
		}

		private void ReadNextByte()
		{
			// Every byte enters the cursor through here, so the ByteTranslation.a lookup chosen by
			// bitsReversed applies to all decode paths, the uncompressed one included.
			if (this.bitsReversed)
			{
				this.currentByte = App.Metadata.ByteTranslation.a[(int)this.input.ReadByte()];
				return;
			}
			this.currentByte = this.input.ReadByte();
		}

		/// <summary>
		/// Decodes every row two-dimensionally against the row above. The first reference line has
		/// width at indices 1 to 3, so its first change lies at the right edge and the row above
		/// counts as all white. There is no EOL search, and endOfLine is cleared each row, so end
		/// codes inside DecodeRow2d end the row without scanning. Failures are handled as in
		/// DecodeG31d.
		/// </summary>
		public void DecodeG4(EndianStream stream, int compSize, ImageGear.Core.ImGearDIB dib, int rows, int yPos)
		{
			App.Metadata.RunLengthDib writer = (App.Metadata.RunLengthDib)dib;
			int[] codingLine = App.Metadata.PixelStorage.b(dib.Width);
			int[] referenceLine = App.Metadata.PixelStorage.b(dib.Width);
			int[] invertedRuns = null;
			if (this.invertPixels)
			{
				invertedRuns = App.Metadata.PixelStorage.b(dib.Width);
			}
			referenceLine[0] = 8;
			referenceLine[1] = (referenceLine[2] = (referenceLine[3] = dib.Width));
			this.InitializeStream(stream, compSize);
			int row = 0;
			bool endOfLine;
			try
			{
				for (row = 0; row < rows; row++)
				{
					endOfLine = false;
					this.DecodeRow2d(codingLine, referenceLine, dib.Width, ref endOfLine);
					// codingLine[0] is the used length, so only the header, this row's changes and
					// its width entries are copied into referenceLine.
					global::System.Array.Copy(codingLine, 0, referenceLine, 0, codingLine[0]);
					if (this.invertPixels)
					{
						// Inversion writes to a separate array after the reference copy, so the
						// next row is still decoded against the uninverted changes.
						CcittDecoder.AdjustLeadingZero(codingLine, invertedRuns);
						writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(invertedRuns);
					}
					else
					{
						writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(codingLine);
					}
				}
			}
			catch (global::System.IO.EndOfStreamException)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Premature end of G3/G4 data stream.");
			}
			catch (ImageGear.Core.ImGearException ex)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ex.ErrorCode, ex.Message);
			}
			while (row < rows)
			{
				writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.CreateBlankRow(dib.Width);
				row++;
			}
		}

		/// <summary>
		/// Reads each row as whole bytes of one bit per pixel; width 100 reads 13 bytes per row.
		/// The buffer is sized to the width rounded up to 32 bits (100 gives 128 bits, 16 bytes).
		/// Each byte is XORed with 255, flipping every bit, before the buffer and width go to
		/// PixelStorage.a and runs is packed. There is no error handling or blank fill here, and a
		/// width of 0 writes no rows.
		/// </summary>
		public void DecodeUncompressed(EndianStream stream, int compSize, ImageGear.Core.ImGearDIB dib, int rows, int yPos)
		{
			App.Metadata.RunLengthDib writer = (App.Metadata.RunLengthDib)dib;
			int[] runs = App.Metadata.PixelStorage.b(dib.Width);
			this.InitializeStream(stream, compSize);
			long paddedBits = (long)dib.Width + 31L & -32L;
			long paddedBytes = paddedBits / 8L;
			int bytesPerRow;
			byte[] buffer;
			if (dib.Width % 8 == 0)
			{
				bytesPerRow = dib.Width / 8;
				buffer = new byte[paddedBytes];
			}
			else
			{
				bytesPerRow = dib.Width / 8 + 1;
				buffer = new byte[paddedBytes];
			}
			if (bytesPerRow > 0)
			{
				for (int row = 0; row < rows; row++)
				{
					for (int column = 0; column < bytesPerRow; column++)
					{
						this.ReadNextByte();
						buffer[column] = (byte)(255 ^ this.currentByte);
					}
					App.Metadata.PixelStorage.a(buffer, 0, runs, dib.Width);
					writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(runs);
				}
			}
		}

		/// <summary>
		/// Expects a leading EOL, then decodes the first row one-dimensionally and the rest
		/// two-dimensionally. A single bit is skipped without being tested after the EOL and again
		/// after the first row. The first row is decoded outside the try block, so its errors reach
		/// the caller. invertPixels is not applied on this path. With rows of 0 or 1, exactly one
		/// row, at yPos, is written.
		/// </summary>
		public void DecodeG4MMR(EndianStream stream, int compSize, ImageGear.Core.ImGearDIB dib, int rows, int yPos)
		{
			App.Metadata.RunLengthDib writer = (App.Metadata.RunLengthDib)dib;
			int[] referenceLine = App.Metadata.PixelStorage.b(dib.Width);
			int[] codingLine = App.Metadata.PixelStorage.b(dib.Width);
			this.InitializeStream(stream, compSize);
			this.SkipLeadingEol(false, true);
			// Consumes one bit: a byte is loaded if none is current, then bitPosition advances and
			// wraps from 8 to 0 so the next access loads a new byte.
			if (this.bitPosition == 0)
			{
				this.ReadNextByte();
			}
			this.bitPosition += 1;
			if (this.bitPosition == 8)
			{
				this.bitPosition = 0;
			}
			// DecodeRow1d overwrites every entry it uses, including slot 0 through TerminateRow.
			codingLine[0] = 8;
			codingLine[1] = (codingLine[2] = (codingLine[3] = dib.Width));
			this.DecodeRow1d(codingLine, dib.Width, false, false, false);
			global::System.Array.Copy(codingLine, 0, referenceLine, 0, codingLine[0]);
			writer.RowRuns[yPos] = App.Metadata.PixelStorage.PackRow(codingLine);
			if (this.bitPosition == 0)
			{
				this.ReadNextByte();
			}
			this.bitPosition += 1;
			if (this.bitPosition == 8)
			{
				this.bitPosition = 0;
			}
			int row = 0;
			bool endOfLine;
			try
			{
				for (row = 1; row < rows; row++)
				{
					endOfLine = false;
					this.DecodeRow2d(codingLine, referenceLine, dib.Width, ref endOfLine);
					global::System.Array.Copy(codingLine, 0, referenceLine, 0, codingLine[0]);
					writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(codingLine);
				}
			}
			catch (global::System.IO.EndOfStreamException)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Premature end of G3/G4 data stream.");
			}
			catch (ImageGear.Core.ImGearException ex)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ex.ErrorCode, ex.Message);
			}
			while (row < rows)
			{
				writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.CreateBlankRow(dib.Width);
				row++;
			}
		}

		/// <summary>
		/// Swaps a row's starting color by removing or adding a zero-length first run, keeping slot
		/// 0 in step. Example: [5,3,10,10,10] becomes [6,0,3,10,10,10], and that result turns back
		/// into [5,3,10,10,10]. target must hold at least source[0] + 1 entries.
		/// </summary>
		public static void AdjustLeadingZero(int[] source, int[] target)
		{
			if (source[1] == 0)
			{
				target[0] = source[0] - 1;
				for (int i = 1; i < target[0]; i++)
				{
					target[i] = source[i + 1];
				}
				return;
			}
			target[0] = source[0] + 1;
			target[1] = 0;
			for (int i = 2; i < target[0]; i++)
			{
				target[i] = source[i - 1];
			}
		}

		/// <summary>
		/// Decodes rows that each follow an EOL and start with one flag bit, tested through
		/// Placeholder.c at the current bit position. A zero result selects two-dimensional
		/// decoding against the previous row; otherwise the row is one-dimensional. twoDimensional
		/// also serves as the endOfLine flag passed by reference to DecodeRow2d.
		/// </summary>
		public void DecodeG32d(EndianStream stream, int compSize, ImageGear.Core.ImGearDIB dib, int rows, int yPos)
		{
			App.Metadata.RunLengthDib writer = (App.Metadata.RunLengthDib)dib;
			int[] codingLine = App.Metadata.PixelStorage.b(dib.Width);
			int[] referenceLine = App.Metadata.PixelStorage.b(dib.Width);
			int[] invertedRuns = null;
			if (this.invertPixels)
			{
				invertedRuns = App.Metadata.PixelStorage.b(dib.Width);
			}
			this.InitializeStream(stream, compSize);
			bool twoDimensional = true;
			int row = 0;
			try
			{
				for (row = 0; row < rows; row++)
				{
					// FindEol runs unless the previous row already consumed its EOL. A
					// one-dimensional row ends with SkipOptionalEol, and a two-dimensional row
					// that stopped on an end code ran FindEol and cleared the flag. The first row
					// always searches, which finds the leading EOL.
					if (twoDimensional)
					{
						this.FindEol(0);
					}
					if (this.bitPosition == 0)
					{
						this.ReadNextByte();
					}
					// The flag bit read here replaces twoDimensional for the current row.
					twoDimensional = ((int)this.currentByte & (int)Placeholder.c[(int)this.bitPosition]) == 0;
					this.bitPosition += 1;
					if (this.bitPosition == 8)
					{
						this.bitPosition = 0;
					}
					if (twoDimensional)
					{
						this.DecodeRow2d(codingLine, referenceLine, dib.Width, ref twoDimensional);
					}
					else
					{
						this.DecodeRow1d(codingLine, dib.Width, false, false, false);
					}
					global::System.Array.Copy(codingLine, 0, referenceLine, 0, codingLine[0]);
					if (this.invertPixels)
					{
						CcittDecoder.AdjustLeadingZero(codingLine, invertedRuns);
						writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(invertedRuns);
					}
					else
					{
						writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.PackRow(codingLine);
					}
				}
			}
			catch (global::System.IO.EndOfStreamException)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Premature end of G3/G4 data stream.");
			}
			catch (ImageGear.Core.ImGearException ex)
			{
				row = global::System.Math.Max(0, row - 1);
				ImageGear.Core.ImGearWarning.Warning(ex.ErrorCode, ex.Message);
			}
			while (row < rows)
			{
				writer.RowRuns[row + yPos] = App.Metadata.PixelStorage.CreateBlankRow(dib.Width);
				row++;
			}
		}

		/// <summary>
		/// Writes width two or three times after the last change and stores the next free index in
		/// slot 0. The repeated width entries give DecodeRow2d, which reads this row as its
		/// reference, a value of width one or two entries past the real changes. extraEntry is set
		/// where decoding stopped early or ended on mode 12.
		/// </summary>
		private void TerminateRow(int[] runs, int index, int width, bool extraEntry)
		{
			runs[index++] = width;
			runs[index++] = width;
			if (extraEntry)
			{
				runs[index++] = width;
			}
			runs[0] = index;
		}

		/// <summary>
		/// Reads one white run, adding each code of 64 or more through Placeholder.f until a code
		/// below 64 ends it. Each lookup in Placeholder.b uses bitPosition and the current byte. A
		/// negative result loads the next byte and looks up again with its negation as the row.
		/// Codes below 120 take their new bitPosition from Placeholder.jo. Code 120 also moves the
		/// cursor and returns -120; code 121 returns -121 without moving it.
		/// </summary>
		private int DecodeWhiteRun()
		{
			int total = 0;
			while (true)
			{
				if (this.bitPosition == 0)
				{
					this.ReadNextByte();
				}
				short code = Placeholder.b[(int)this.bitPosition, (int)this.currentByte];
				while (code < 0)
				{
					this.ReadNextByte();
					code = Placeholder.b[-(int)code, (int)this.currentByte];
				}
				if (code < 120)
				{
					this.bitPosition = Placeholder.jo[(int)code, (int)this.bitPosition];
					if (code < 64)
					{
						return total + (int)code;
					}
					total += (int)Placeholder.f[(int)code, 2];
				}
				else if (code == 120)
				{
					this.bitPosition = Placeholder.jo[104, (int)this.bitPosition];
					return -120;
				}
				else if (code == 121)
				{
					return -121;
				}
			}
		}

		/// <summary>
		/// Same loop as DecodeWhiteRun, using Placeholder.jm, jn and g instead.
		/// </summary>
		private int DecodeBlackRun()
		{
			int total = 0;
			while (true)
			{
				if (this.bitPosition == 0)
				{
					this.ReadNextByte();
				}
				short code = Placeholder.jm[(int)this.bitPosition, (int)this.currentByte];
				while (code < 0)
				{
					this.ReadNextByte();
					code = Placeholder.jm[-(int)code, (int)this.currentByte];
				}
				if (code < 120)
				{
					this.bitPosition = Placeholder.jn[(int)code, (int)this.bitPosition];
					if (code < 64)
					{
						return total + (int)code;
					}
					total += (int)Placeholder.g[(int)code, 2];
				}
				else if (code == 120)
				{
					this.bitPosition = Placeholder.jn[104, (int)this.bitPosition];
					return -120;
				}
				else if (code == 121)
				{
					return -121;
				}
			}
		}

		/// <summary>
		/// Decodes one row in two-dimensional mode. a0 is the last position coded, -1 before the
		/// row starts. refIndex walks referenceLine, whose odd entries are where white turns black,
		/// and outIndex is the next free slot in codingLine. Each lookup result packs the new
		/// bitPosition above the low byte and the mode in it; 0x0305 means bitPosition 3, mode 5.
		/// </summary>
		private void DecodeRow2d(int[] codingLine, int[] referenceLine, int width, ref bool endOfLine)
		{
			int a0 = -1;
			bool isWhite = true;
			int refIndex = 1;
			int outIndex = 1;
			int mode;
			do
			{
				// Values above 7 are treated like 0: the byte is used up and a new one is loaded.
				if (this.bitPosition == 0 || this.bitPosition > 7)
				{
					this.ReadNextByte();
				}
				mode = (int)Placeholder.a[(int)this.bitPosition, (int)this.currentByte];
				this.bitPosition = (byte)(mode >> 8);
				mode &= 255;
				bool dispatch = true;
				while (dispatch)
				{
					dispatch = false;
					switch (mode)
					{
					case 3:
					case 4:
					case 5:
					{
						int savedIndex = refIndex;
						// The reference position is chosen by parity. When coding white, an odd
						// index is taken, otherwise the next entry; when coding black, the
						// reverse. At the row start the current entry is used as it is.
						if (a0 == -1)
						{
							a0 = referenceLine[refIndex];
						}
						else if (isWhite)
						{
							if ((refIndex & 1) != 0)
							{
								a0 = referenceLine[refIndex];
							}
							else
							{
								a0 = referenceLine[++refIndex];
							}
						}
						else if ((refIndex & 1) != 0)
						{
							a0 = referenceLine[++refIndex];
						}
						else
						{
							a0 = referenceLine[refIndex];
						}
						// Modes 3, 4 and 5 place the change 3, 2 and 1 columns left of that
						// position; a reference of 20 with mode 4 gives 18.
						a0 -= 6 - mode;
						// refIndex returns to its saved value and then moves forward past a0
						// below.
						refIndex = savedIndex;
						if (a0 < 0)
						{
							a0 = 0;
						}
						// A position before the previous coded change, other than for the first
						// change, ends the row at once with three width entries.
						if (a0 < codingLine[outIndex - 1] && outIndex != 1)
						{
							this.TerminateRow(codingLine, outIndex, width, true);
							return;
						}
						isWhite = !isWhite;
						codingLine[outIndex++] = a0;
						if (a0 == width)
						{
							this.TerminateRow(codingLine, outIndex, width, false);
							return;
						}
						// Skips reference entries at or before a0, so the next lookup starts after
						// the new change.
						while (referenceLine[refIndex] <= a0)
						{
							refIndex++;
						}
						break;
					}
					case 6:
						// Mode 6 puts the change exactly at the reference position and leaves
						// refIndex just after it.
						if (a0 == -1)
						{
							a0 = referenceLine[refIndex++];
						}
						else if (isWhite)
						{
							if ((refIndex & 1) != 0)
							{
								a0 = referenceLine[refIndex++];
							}
							else
							{
								refIndex++;
								a0 = referenceLine[refIndex++];
							}
						}
						else if ((refIndex & 1) != 0)
						{
							refIndex++;
							a0 = referenceLine[refIndex++];
						}
						else
						{
							a0 = referenceLine[refIndex++];
						}
						isWhite = !isWhite;
						codingLine[outIndex++] = a0;
						// At width no scan is done; the loop condition then ends the row.
						if (a0 != width)
						{
							while (referenceLine[refIndex] <= a0)
							{
								refIndex++;
							}
						}
						break;
					case 7:
					case 8:
					case 9:
						if (a0 == -1)
						{
							a0 = referenceLine[refIndex++];
						}
						else if (isWhite)
						{
							if ((refIndex & 1) != 0)
							{
								a0 = referenceLine[refIndex++];
							}
							else
							{
								refIndex++;
								a0 = referenceLine[refIndex++];
							}
						}
						else if ((refIndex & 1) != 0)
						{
							refIndex++;
							a0 = referenceLine[refIndex++];
						}
						else
						{
							a0 = referenceLine[refIndex++];
						}
						// Modes 7, 8 and 9 move the change 1, 2 and 3 columns right, clipped to
						// width; a reference of 20 with mode 9 gives 23.
						a0 += mode - 6;
						if (a0 > width)
						{
							a0 = width;
						}
						isWhite = !isWhite;
						codingLine[outIndex++] = a0;
						if (a0 == width)
						{
							this.TerminateRow(codingLine, outIndex, width, false);
							return;
						}
						while (referenceLine[refIndex] <= a0)
						{
							refIndex++;
						}
						break;
					// Mode 10 does nothing, and the outer loop reads the next mode.
					case 10:
						break;
					// Mode 11 reads two run codes in the current color order and stores both ends.
					// isWhite is not toggled, because two runs leave the color where it was.
					// Example: a0 at 4, coding white, with runs 5 and 2 stores 9 and 11. A
					// negative marker from either decoder ends the row.
					case 11:
					{
						int firstRun;
						int secondRun;
						if (isWhite)
						{
							firstRun = this.DecodeWhiteRun();
							secondRun = this.DecodeBlackRun();
						}
						else
						{
							firstRun = this.DecodeBlackRun();
							secondRun = this.DecodeWhiteRun();
						}
						if (firstRun >= 0 && secondRun >= 0)
						{
							if (a0 < 0)
							{
								a0 = 0;
							}
							a0 += firstRun;
							if (a0 > width)
							{
								a0 = width;
							}
							else
							{
								codingLine[outIndex++] = a0;
								a0 += secondRun;
								if (a0 > width)
								{
									a0 = width;
								}
							}
							codingLine[outIndex++] = a0;
						}
						else
						{
							this.TerminateRow(codingLine, outIndex, width, true);
							return;
						}
						if (a0 == width)
						{
							this.TerminateRow(codingLine, outIndex, width, false);
							return;
						}
						// The next mode is read here, skipping mode 10, and passed back to the
						// switch through dispatch without another lookup. The reference scan is
						// skipped when another mode 11 follows.
						do
						{
							if (this.bitPosition == 0 || this.bitPosition > 7)
							{
								this.ReadNextByte();
							}
							mode = (int)Placeholder.a[(int)this.bitPosition, (int)this.currentByte];
							this.bitPosition = (byte)(mode >> 8);
							mode &= 255;
						}
						while (mode == 10);
						if (mode != 11)
						{
							while (referenceLine[refIndex] <= a0)
							{
								refIndex++;
							}
						}
						dispatch = true;
						break;
					}
					// Mode 12 moves a0 to the reference entry after the one the parity rule would
					// pick. It writes nothing and keeps the color.
					case 12:
						if (a0 == -1)
						{
							a0 = referenceLine[++refIndex];
							refIndex++;
						}
						else if (isWhite)
						{
							if ((refIndex & 1) != 0)
							{
								refIndex++;
								a0 = referenceLine[refIndex++];
							}
							else
							{
								refIndex += 2;
								a0 = referenceLine[refIndex++];
							}
						}
						else if ((refIndex & 1) != 0)
						{
							refIndex += 2;
							a0 = referenceLine[refIndex++];
						}
						else
						{
							refIndex++;
							a0 = referenceLine[refIndex++];
						}
						if (a0 != width)
						{
							while (referenceLine[refIndex] <= a0)
							{
								refIndex++;
							}
						}
						break;
					// These modes end the row with three width entries. When endOfLine is set,
					// FindEol first runs with 6 bits credited and the flag is cleared, which tells
					// DecodeG32d that the EOL is already consumed.
					case 14:
					case 16:
					case 17:
						if (endOfLine)
						{
							this.FindEol(6);
							endOfLine = false;
						}
						this.TerminateRow(codingLine, outIndex, width, true);
						return;
					// Mode 15 and any unlisted value throw; the public decode methods turn this
					// into a warning followed by blank rows.
					case 15:
					default:
						ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSED_DATA, "Invalid G3/G4 stream.");
						return;
					}
				}
			}
			while (a0 < width);
			// Reached once a0 is at or past width; a row that ended on mode 12 gets the third
			// width entry.
			this.TerminateRow(codingLine, outIndex, width, mode == 12);
		}

		private bool bitsReversed;

		private bool invertPixels;

		/// <summary>
		/// currentByte and bitPosition form the bit cursor. bitPosition counts the bits of
		/// currentByte already used, and 0 means the next access loads a new byte.
		/// </summary>
		private byte currentByte;

		private byte bitPosition;

		private EndianStream input;

		private int compressedSize;

		/// <summary>
		/// Stream position recorded by InitializeStream, compared by IsPastStart.
		/// </summary>
		private long startPosition;
	}
}
