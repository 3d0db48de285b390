using System;
using App.Metadata;
using System.IO;

using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Decodes LZW codes into bytes; GIF mode packs codes least significant bit first and widens
	/// one code earlier, other mode packs most significant bit first and widens one code early.
	/// </summary>
	internal class LzwDecoder
	{
		const byte BitsInByte = 8;

		const int MaxDictionarySize = 4096;

		const ushort MaxCode = (ushort)(MaxDictionarySize - 1);
		const ushort NoSuffix = 65535;
		const ushort NoPrefix = 0xFFFE;
		int _CodeSize; // Size of initial code
		int _CodeWidth; // Number of bits in the code

		bool _IsGIFCodec; // GIF = Least Significant Bit False = Most Significant Bit

		uint _ClearCode;
		uint _EOICode;
		uint _NextCode;
		uint _PrevCode;
		uint _OutCode;


		ushort[] _PrefixTable = new ushort[MaxDictionarySize];

		byte[] _SuffixTable = new byte[MaxDictionarySize];

		byte[] _OutCodePixels = new byte[MaxDictionarySize];


		public LzwDecoder(int CodeSize, bool IsGIFCodec)
		{
			// the clear code, the end code and at least one new entry must fit in the dictionary
			if (CodeSize < 0 || (1 << CodeSize) + 2 >= MaxDictionarySize)
			{
				throw new ArgumentOutOfRangeException("CodeSize");
			}
			// Codes start one bit wider than the symbol size, so CodeSize 8 gives 9-bit codes with
			// clear 256 and end 257.
			_CodeSize = CodeSize + 1;
			_IsGIFCodec = IsGIFCodec;
			_ClearCode = (uint)(1 << CodeSize);
			_EOICode = _ClearCode + 1;
		}

		public byte[] Decode(EndianStream inStream, uint size)
		{
			MemoryStream outStream = null;
			MemoryStream codeStack = new MemoryStream();
			// A zero size means the length is unknown: the first pass only counts bytes, then the
			// stream is rewound and decoded again into a buffer of that size.
			bool writingNow = size != 0;

			while (outStream == null)
			{

				long startPos = inStream.Position;
				if (writingNow)
				{
					outStream = new MemoryStream((int)size);
				}

				ClearTables();

				for (int i = 0; i < (int)_ClearCode; i++)
				{
					_OutCodePixels[i] = _SuffixTable[i] = (byte)i;
					_PrefixTable[i] = NoPrefix;
				}

				uint placeholder = 0;
				uint nextSixBits = 0;
				uint outCodePixel = 0;
				ushort remainingBits = 0;
				long initPos = inStream.Position;
				long inStreamLen = inStream.Length;
				// Stops once the output holds size bytes, so extra codes past the expected length
				// are ignored.
				while (initPos < inStreamLen && !(writingNow && outStream.Position >= size))
				{
					//load up enough bits to extract
					while (remainingBits < _CodeWidth && initPos < inStreamLen)
					{

						byte nextByte = inStream.ReadByte();
						initPos++;
						if (_IsGIFCodec)
						//gif mode, next bits goes to the top
						{
							placeholder |= (uint)nextByte << (int)remainingBits;
						}
						else
						{
							placeholder <<= BitsInByte;
							placeholder |= (uint)nextByte;
						}
						remainingBits += BitsInByte;
					}
					//now get next code
					if (_IsGIFCodec)
					//gif uses least significant bits here
					{
						nextSixBits = placeholder & 0xFFFFFFFF >> (32 - _CodeWidth);
						placeholder >>= _CodeWidth;
					}
					else
					{
						// MSB mode leaves consumed bits in the accumulator and selects the code
						// just below the unread bits; the mask keeps only _CodeWidth bits.
						nextSixBits = placeholder >> remainingBits - _CodeWidth & 0xFFFFFFFF >> (32 - _CodeWidth);
					}

					remainingBits -= (ushort)_CodeWidth;

					if (nextSixBits == _EOICode)
					// end of information
					{
						break;
					}

					if (nextSixBits == _ClearCode)
					// start over
					{
						ClearTables();
					}
					else
					{
						// 1.  The Code must be one which is currently stored
						//     in the table, 
						//     TABLE[PREFIX[code]] != UNUSED or that
						// 2.  the Code is equal to the NextCode
						//	  (I, K) = code equal to first pixel of the
						//           previous code output stream

						if (_PrevCode == NoSuffix)
						// previous entry is not in use
						{
							if (writingNow)
							{
								outStream.WriteByte((byte)nextSixBits);
							}
							else
							{
								size++;
							}
						}
						else
						{
							if (_PrefixTable[nextSixBits] != NoSuffix)
								// in mem table
							{
								outCodePixel = nextSixBits;
								if (_NextCode <= MaxCode)
								{
									_SuffixTable[_NextCode] = _OutCodePixels[nextSixBits]; // k
								}
							}
							else
							// previously unused, so just push the last one back out
							{
								// A code not yet in the table is the one being defined: its string
								// is the previous string plus that string's first byte.
								_SuffixTable[_NextCode] = _OutCodePixels[outCodePixel = _PrevCode]; // k
								codeStack.WriteByte(_SuffixTable[_NextCode]);
							}


							// (J,K) = Previous code output stream's first pixel
							//			where (J = pixel, K = pixel)
							if (_NextCode <= MaxCode)
							{
								_OutCodePixels[_NextCode] = _OutCodePixels[_PrevCode];
								_PrefixTable[_NextCode] = (ushort)_PrevCode;
							}

							uint burn2 = outCodePixel;
							int chainLength = 0;
							// The chain is walked from the last byte to the first onto codeStack,
							// which is then read backwards.
							while (burn2 != NoPrefix)
							{
								if (++chainLength > MaxDictionarySize)
								{
									// a chain can never be longer than the dictionary
									burn2 = NoSuffix;
									break;
								}
								codeStack.WriteByte(_SuffixTable[burn2]);
								burn2 = _PrefixTable[burn2];
								if (burn2 == NoSuffix)
								{
									break;
								}
							}
							// A chain that does not end at a root code means corrupt data, so
							// decoding of this pass stops.
							if (burn2 == NoSuffix)
							{
								break;
							}

							//it has to work its way back up
							//remember, it is a stack - last in first out
							for (long p = codeStack.Position; p > 0; p--)
							{
								if (writingNow && outStream.Position >= size)
								{
									break;
								}
								codeStack.Position = p - 1; //move back 1
								if (writingNow)
								{
									outStream.WriteByte((byte)codeStack.ReadByte()); //read one, write one
								}
								else
								{
									size++;
								}
							}
							codeStack.Position = 0;

							if (_NextCode <= MaxCode)
							{
								// With 9-bit codes, GIF widens when the next code reaches 512 and
								// the other mode at 511; the width never exceeds 12 bits.
								if (++_NextCode == _OutCode)
								{
									if (_NextCode < MaxDictionarySize && _NextCode != MaxCode)
									{
										_CodeWidth++;
										_OutCode = (uint)((1 << _CodeWidth) - (_IsGIFCodec ? 0 : 1));
									}
								}
							}
						}

						_PrevCode = nextSixBits;
					}
				}
				inStream.Position = startPos;
				writingNow = true;
			}

			// GetBuffer returns the underlying array, which may be longer than the bytes written.
			return outStream.GetBuffer();
		}

		private void ClearTables()
		{
			_CodeWidth = _CodeSize;
			_OutCode = (uint)((1 << _CodeSize) - (_IsGIFCodec ? 0 : 1));

			// NoSuffix in _PrevCode marks that no code has been seen since the last clear.
			_PrevCode = NoSuffix;

			_NextCode = _EOICode + 1;

			for (int i = (int)_ClearCode; i < _PrefixTable.Length; i++)
			{
				_PrefixTable[i] = NoSuffix;
			}

			return;
		}
	}

}
