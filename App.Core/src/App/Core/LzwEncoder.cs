/*
 * Compresses a byte array with LZW onto an EndianStream, packing codes low-bit-first for GIF or
 * high-bit-first for TIFF. The constructor fixes the starting code width and binds one bit-writer
 * and one byte-flusher. Encode grows a string one byte at a time and looks it up in a packed hash
 * table. When the string is new, Encode emits the prefix code, adds the string to the table and
 * flushes whole bytes. Encode resets all bit and table state before it starts, so one instance can
 * encode several arrays in turn.
 */
using App.Metadata;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// LZW encoder used for GIF (least significant bit first) and TIFF (most significant bit first) data.
	/// </summary>
	internal class LzwEncoder
	{
		/// <summary>
		/// A power of two, so probe indexes wrap with a mask, and the largest direct slot, prefix
		/// 4095 * 2 + 1 = 8191, still fits.
		/// </summary>
		private const int TableSize = 8192;
		private const ushort MaxCode = 4094;

		private int initialCodeSize;
		private int codeSize;
		private bool isGifCodec;
		private uint clearCode;
		private uint endOfInformationCode;
		private uint nextCodeLimit;
		private uint nextCode;
		private CodeWriter writeCode;
		private ByteWriter flushBytes;
		private uint bitBuffer;
		private int bitCount;
		private int bitPosition;
		/// <summary>
		/// Each entry packs code &lt;&lt; 20 | prefix &lt;&lt; 8 | byte, and zero marks an empty
		/// slot; a stored code is never below end-of-information + 1, so no entry is zero.
		/// </summary>
		private uint[] hashTable = new uint[TableSize];

		public LzwEncoder(int CodeSize, bool IsGIFCodec)
		{
			// A code size of 1 is raised to 2; for example, 8 gives 9-bit starting codes, clear
			// code 256 and end code 257.
			initialCodeSize = (CodeSize == 1 ? 2 : CodeSize) + 1;
			isGifCodec = IsGIFCodec;
			clearCode = (uint)(1 << (CodeSize == 1 ? 2 : CodeSize));
			endOfInformationCode = clearCode + 1u;
			if (IsGIFCodec)
			{
				writeCode = new CodeWriter(WriteCodeLsbFirst);
				flushBytes = new ByteWriter(FlushLsbFirst);
				return;
			}
			writeCode = new CodeWriter(WriteCodeMsbFirst);
			flushBytes = new ByteWriter(FlushMsbFirst);
		}

		public void Encode(byte[] data, EndianStream stream)
		{
			bitPosition = 32;
			bitBuffer = 0u;
			bitCount = 0;
			ResetTable();
			writeCode(clearCode);

			int index = 0;
			// current holds the prefix code in bits 8-19 and the next byte in bits 0-7, so data
			// must hold at least one byte.
			uint current = (uint)data[index++] << 8;
			for (; index < data.Length; index++)
			{
				current |= data[index];
				int hash;
				if (initialCodeSize == 3)
				{
					// Small alphabets use the slot prefix * 2 plus the byte's low bit directly,
					// with no probing.
					hash = ((int)current & 0xFFF00) >> 7 | (int)current & 1;
					if (hashTable[hash] != 0u && ((hashTable[hash] ^ current) & 0xFFFFFu) == 0u)
					{
						current = (hashTable[hash] & 0xFFF00000u) >> 12;
						continue;
					}
				}
				else
				{
					hash = (((int)current >> 7) ^ (int)current) & (TableSize - 1);
					bool found = false;
					for (int slot = hash; hashTable[slot] != 0u; slot = (slot + 1) & (TableSize - 1))
					{
						if (((hashTable[slot] ^ current) & 0xFFFFFu) == 0u)
						{
							current = (hashTable[slot] & 0xFFF00000u) >> 12;
							found = true;
							break;
						}
					}
					if (found)
					{
						continue;
					}
				}

				writeCode(current >> 8 & 0xFFFu);
				// The clear code goes out at the old width, before ResetTable shrinks the width
				// back.
				if (nextCode == MaxCode + (isGifCodec ? 1 : 0))
				{
					writeCode(clearCode);
					ResetTable();
				}
				else
				{
					if (initialCodeSize == 3)
					{
						hashTable[hash] = nextCode << 20 | current;
					}
					else
					{
						int slot = hash;
						while (hashTable[slot] != 0u)
						{
							slot = (slot + 1) & (TableSize - 1);
						}
						hashTable[slot] = nextCode << 20 | current;
					}
					// TIFF's limit is one lower than GIF's: at 9 bits, TIFF widens after assigning
					// code 511 and GIF after assigning 512.
					if (nextCode++ == nextCodeLimit)
					{
						codeSize++;
						nextCodeLimit = (uint)((1 << codeSize) - (isGifCodec ? 0 : 1));
					}
				}
				flushBytes(stream);
				// The unmatched byte, whose code equals its own value, becomes the prefix of the
				// next string.
				current &= 0xFFu;
				current <<= 8;
			}

			writeCode(current >> 8 & 0xFFFu);
			writeCode(endOfInformationCode);
			flushBytes(stream);
			if (isGifCodec)
			{
				if (bitCount > 0)
				{
					stream.WriteByteValue((byte)(bitBuffer & 0xFFu));
				}
			}
			else if (bitPosition < 32)
			{
				stream.WriteByteValue((byte)(bitBuffer >> 24));
			}
		}

		private void ResetTable()
		{
			codeSize = initialCodeSize;
			nextCodeLimit = (uint)((1 << initialCodeSize) - (isGifCodec ? 0 : 1));
			nextCode = endOfInformationCode + 1u;
			for (int i = 0; i < hashTable.Length; i++)
			{
				hashTable[i] = 0u;
			}
		}

		private void WriteCodeLsbFirst(uint code)
		{
			bitBuffer |= code << bitCount;
			bitCount += codeSize;
		}

		private void FlushLsbFirst(EndianStream stream)
		{
			while (bitCount >= 8)
			{
				byte value = (byte)(bitBuffer & 0xFFu);
				stream.WriteByteValue(value);
				bitBuffer >>= 8;
				bitCount -= 8;
			}
		}

		private void WriteCodeMsbFirst(uint code)
		{
			bitPosition -= codeSize;
			bitBuffer |= code << bitPosition;
		}

		private void FlushMsbFirst(EndianStream stream)
		{
			while (bitPosition <= 24)
			{
				byte value = (byte)(bitBuffer >> 24);
				stream.WriteByteValue(value);
				bitBuffer <<= 8;
				bitPosition += 8;
			}
		}

		private delegate void CodeWriter(uint Code);

		private delegate void ByteWriter(EndianStream Stream);
	}
}
