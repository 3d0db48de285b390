/*
 * Writes rows to an EndianStream as run-length packets, each one a header followed by either one
 * repeated value or a stretch of literal data. RleRowEncoder chooses a pair of delegates in its
 * constructor that turn run and literal lengths into header bytes, so one byte-scanning loop
 * serves two header layouts. The short[] overload turns its samples into bytes and hands them to
 * that byte loop. The overload with a pixel size has its own state machine that repeats or copies
 * whole pixels, with fixed headers.
 */
using ImageGear.Core;
using App.Metadata;

namespace Codecs
{
	/// <summary>
	/// Encode RLE data.
	/// </summary>
	abstract class RowEncoder
	{
		public abstract void EncodeAndWriteRow(EndianStream stream, byte[] buffer, int offset, int length);
		public virtual void EncodeAndWriteRow(EndianStream stream, short[] buffer, int offset, int length)
		{
		}
		public virtual void EncodeAndWriteRow(EndianStream stream, byte[] src, int offset, int length, int PixelSize)
		{
		}
	}

	class RleRowEncoder : RowEncoder
	{
		protected IGByteOrder byteOrder;// to be set by caller

		private delegate sbyte LiteralCoder(int Val);
		/// <summary>
		/// A run of n equal bytes becomes 1 - n, so five bytes give -4, written as 0xFC.
		/// </summary>
		private sbyte TiffRepeatCode(int end, int start)
		{
			return (sbyte)(unchecked((0 - (end - start)) + 1));
		}

		private delegate sbyte RepeatCoder(int end, int start);
		/// <summary>
		/// Sets the high bit on the run length: five bytes give 5 ^ 128 = 133, written as the sbyte
		/// -123 (0x85).
		/// </summary>
		private sbyte CutRepeatCode(int end, int start)
		{
			return (sbyte)(unchecked((sbyte)((end - start) ^ 128)));
		}

		private sbyte CutLiteralCode(int count)
		{
			return (sbyte)count;
		}
		/// <summary>
		/// Stores count - 1, so a 3-byte literal gets header 2. CutLiteralCode stores the count
		/// itself instead.
		/// </summary>
		private sbyte TiffLiteralCode(int count)
		{
			return (sbyte)(unchecked((byte)(count - 1)));
		}

		public int LimitValue
		{
			get
			{
				return maxRunLength;
			}
		}
		
		protected int maxRunLength = 0x7F;

		public RleRowEncoder()
		{
			maxRunLength = 0x7F;
			literalCoder = new RleRowEncoder.LiteralCoder(this.TiffLiteralCode);
			repeatCoder = new RleRowEncoder.RepeatCoder(this.TiffRepeatCode);
		}

		/// <summary>
		/// Only this constructor sets byteOrder, which the short[] overload passes on; the others
		/// leave it at its default.
		/// </summary>
		public RleRowEncoder(IGByteOrder byteOrder)
		{
			this.byteOrder = byteOrder;
			maxRunLength = 0x7F;
			literalCoder = new RleRowEncoder.LiteralCoder(this.TiffLiteralCode);
			repeatCoder = new RleRowEncoder.RepeatCoder(this.TiffRepeatCode);
		}

		/// <summary>
		/// CUT_RLE pairs the high-bit headers with a 127-byte limit; any other value selects the
		/// count-minus-one headers with a 128-byte limit.
		/// </summary>
		public RleRowEncoder(LimitValues LimitVal)
		{
			if (LimitVal == LimitValues.CUT_RLE)
			{
				maxRunLength = 0x7F;
				literalCoder = new RleRowEncoder.LiteralCoder(this.CutLiteralCode);
				repeatCoder = new RleRowEncoder.RepeatCoder(this.CutRepeatCode);
			}
			else
			{
				maxRunLength = 0x80;
				literalCoder = new RleRowEncoder.LiteralCoder(this.TiffLiteralCode);
				repeatCoder = new RleRowEncoder.RepeatCoder(this.TiffRepeatCode);
			}
		}

		public enum LimitValues : int
		{
			CUT_RLE = 2,
			TIF_RLE = 1
		}

		public override void EncodeAndWriteRow(EndianStream stream, short[] buffer, int offset, int length)
		{
			// Each sample takes two bytes, so the byte loop gets length * 2 bytes starting at
			// index 0 of the new array.
			byte[] pSrcBuffer = ArrayResizer.a(length * 2, buffer, offset, byteOrder);
			EncodeAndWriteRow(stream, pSrcBuffer, 0, length * 2);
		}

		private RepeatCoder repeatCoder;
		private LiteralCoder literalCoder;
		
		public override void EncodeAndWriteRow(EndianStream stream, byte[] buffer, int offset, int length)
		{
			int start = 0, end, limit;
			bool bStream;
			while (start < length)
			{
				bStream = false;
				// A repeat packet needs two equal bytes with at least one byte after them, so the
				// last two bytes of a row never open one.
				if (start < (length - 2) && (buffer[offset + start] == buffer[offset + start + 1]))
				{
					bStream = true;
				}
				if (bStream)
				{
					if ((length - start) > LimitValue)
					{
						limit = LimitValue + start; 
					}
					else
					{
						limit = length;
					}
					for (end = start + 2; (end < limit) && (buffer[offset + start] == buffer[offset + end]); end++);
					
					sbyte Val = repeatCoder(end, start);
					byte u8Val = buffer[offset + start];
					
					stream.WriteSByte(Val);
					stream.WriteByteValue(u8Val);
				}
				else
				{
					// The literal grows until it meets two equal neighbours, the row end or 127
					// bytes. For A B C C C the scan stops with end at 3. The decrement then leaves
					// the literal as A B with TIFF header 1, and the next pass writes C three
					// times as header -2 and C.
					end = start + 1;
					do
					{
						if (end < (length - LimitValue))
						{
							limit = LimitValue + start;
						}
						else if ((length - start) > LimitValue)
						{
							limit = LimitValue + start;
						}
						else
						{
							limit = length;
						}
						for (end++; (end < limit) && (buffer[offset + end] != buffer[offset + end - 1]); end++);
					}
					while ((end < (length - 1)) && ((end - start) < 127) && (buffer[offset + end] != buffer[offset + end + 1]));
					
					// Steps back one byte so that the first byte of the equal pair that ended the
					// scan opens the next repeat packet instead of being copied here.
					end--;
					sbyte u8Val = literalCoder(end - start);
					
					stream.WriteSByte(u8Val);
					stream.Write(buffer, offset + start, end - start);
				}
				start = end;
			}
		}
		/// <summary>
		/// Compares l bytes at h[i + j] and h[i + k], last byte first; l of zero or less returns
		/// true.
		/// </summary>
		private bool PixelsEqual(byte[] h, int i, int j, int k, int l)
		{
			l--;
			for (; l >= 0; l--)
			{
				if (h[i + (j + l)] != h[i + (k + l)])
				{
					return false;
				}
			}
			return true;
		}

		private enum RLE_STATE : int
		{
			UNDEFINED = 0,
			CODE = 1,
			ABSOLUTE = 2
		}

		/// <summary>
		/// Here length counts pixels and offset counts bytes. The loop adds start, the byte size of
		/// the packet just written, to offset. UNDEFINED sets start to 0 and end to i, so choosing
		/// a state moves neither.
		/// </summary>
		public override void EncodeAndWriteRow(EndianStream stream, byte[] src, int offset, int length, int PixelSize)
		{
			RleRowEncoder.RLE_STATE len = RleRowEncoder.RLE_STATE.UNDEFINED;
			int start = 0, end = 0;

			for (int i = 0; i < length; i = end, offset += start)
			{
				switch (len)
				{
					case RLE_STATE.UNDEFINED:
					{
						if (i + 1 < length)
						{
							len = RleRowEncoder.RLE_STATE.ABSOLUTE;
							if (this.PixelsEqual(src, offset, 0, PixelSize, PixelSize))
							{
								len = RleRowEncoder.RLE_STATE.CODE;
							}
						}
						else
						{
							// A lone final pixel is sent as a one-pixel repeat with header 128.
							len = RleRowEncoder.RLE_STATE.CODE;
						}
						end = i;
						start = 0;
						continue;
					}
					case RLE_STATE.CODE:
					{
						end = i + 1;
						start = PixelSize;
						while ((end < length) && ((end - i) < 128) && this.PixelsEqual(src, offset, 0, start, PixelSize))
						{
							end++;
							start += PixelSize;
						}
						// The header is (count - 1) | 128 for 1 to 128 pixels, so three equal
						// pixels give 130; one copy of the pixel follows.
						stream.WriteByteValue((byte)(unchecked((end - i) - 1) | 128));
						stream.Write(src, offset, PixelSize);
						len = RleRowEncoder.RLE_STATE.UNDEFINED;
						continue;
					}
					case RLE_STATE.ABSOLUTE:
					{
						end = i + 1;
						start = PixelSize;
						for (; ; )
						{
							while ((end < length) && ((end - i) < 128) && !this.PixelsEqual(src, offset, start, start - PixelSize, PixelSize))
							{
								end++;
								start += PixelSize;
							}
							// A pixel that differs from the one after it joins the literal and the
							// scan goes on. The literal stops before a pixel that equals its
							// successor, which then opens a repeat packet.
							if ((end < (length - 1)) && ((end - i) < 127) && !this.PixelsEqual(src, offset, start, start + PixelSize, PixelSize))
							{
								end++;
								start += PixelSize;
							}
							else
							{
								break;
							}
						}
						// Header count - 1 stays within 0 to 127, keeping the high bit clear for
						// literals; count × PixelSize bytes follow.
						stream.WriteByteValue((byte)(unchecked((end - i) - 1)));
						stream.Write(src, offset, start);
						len = RleRowEncoder.RLE_STATE.UNDEFINED;
						continue;
					}
				}
			}
		}
	}
}
