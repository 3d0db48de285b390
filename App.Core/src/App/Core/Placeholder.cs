using System.Collections.Generic;

namespace App.Core
{
	/// <summary>
	/// The CCITT (ITU-T T.4) code tables of the G3/G4 coders, written from the standard, and the
	/// byte-wise lookup tables the decoder walks, built from them.
	/// Encoder tables f (white) and g (black): [index, 0] code length in bits, [index, 1] the code,
	/// [index, 2] the run length; indexes 0-63 are the terminating codes, 64-90 the make-up codes of
	/// 64 to 1728, 91-103 the extended make-up codes of 1792 to 2560 and 104 the EOL.
	/// e: vertical mode codes by delta = b1 - a1 from -3 (VR3) to 3 (VL3) ([delta + 3, 0] length,
	/// [delta + 3, 1] code); d: pass mode;
	/// jp: horizontal mode; c: the mask of a bit position (first bit the most significant).
	/// Decoder tables b (white) and jm (black): [bit position, byte] gives the index of the code
	/// that starts at that bit, 120 for an EOL, 121 for no code, or the negated row to continue
	/// with in the next byte; jo and jn give the bit position after a code by [index, start bit].
	/// a: 2D modes by [bit position, byte]: the new bit position in the high byte and the mode in the
	/// low byte (3-5 VL3-VL1, 6 V0, 7-9 VR1-VR3, 10 more bits needed, 11 horizontal, 12 pass,
	/// 14 six zeros of an EOL taken, 15 extension); positions 8 and up carry a code begun in the
	/// byte before.
	/// </summary>
	internal static class Placeholder
	{
		private static readonly string[] WhiteTerminating = (
			"00110101 000111 0111 1000 1011 1100 1110 1111 10011 10100 00111 01000 001000 000011 110100 110101 " +
			"101010 101011 0100111 0001100 0001000 0010111 0000011 0000100 0101000 0101011 0010011 0100100 0011000 " +
			"00000010 00000011 00011010 00011011 00010010 00010011 00010100 00010101 00010110 00010111 00101000 " +
			"00101001 00101010 00101011 00101100 00101101 00000100 00000101 00001010 00001011 01010010 01010011 " +
			"01010100 01010101 00100100 00100101 01011000 01011001 01011010 01011011 01001010 01001011 00110010 " +
			"00110011 00110100").Split(' ');

		private static readonly string[] WhiteMakeup = (
			"11011 10010 010111 0110111 00110110 00110111 01100100 01100101 01101000 01100111 011001100 011001101 " +
			"011010010 011010011 011010100 011010101 011010110 011010111 011011000 011011001 011011010 011011011 " +
			"010011000 010011001 010011010 011000 010011011").Split(' ');

		private static readonly string[] ExtendedMakeup = (
			"00000001000 00000001100 00000001101 000000010010 000000010011 000000010100 000000010101 000000010110 " +
			"000000010111 000000011100 000000011101 000000011110 000000011111").Split(' ');

		private static readonly string[] BlackTerminating = (
			"0000110111 010 11 10 011 0011 0010 00011 000101 000100 0000100 0000101 0000111 00000100 00000111 " +
			"000011000 0000010111 0000011000 0000001000 00001100111 00001101000 00001101100 00000110111 00000101000 " +
			"00000010111 00000011000 000011001010 000011001011 000011001100 000011001101 000001101000 000001101001 " +
			"000001101010 000001101011 000011010010 000011010011 000011010100 000011010101 000011010110 000011010111 " +
			"000001101100 000001101101 000011011010 000011011011 000001010100 000001010101 000001010110 000001010111 " +
			"000001100100 000001100101 000001010010 000001010011 000000100100 000000110111 000000111000 000000100111 " +
			"000000101000 000001011000 000001011001 000000101011 000000101100 000001011010 000001100110 000001100111").Split(' ');

		private static readonly string[] BlackMakeup = (
			"0000001111 000011001000 000011001001 000001011011 000000110011 000000110100 000000110101 0000001101100 " +
			"0000001101101 0000001001010 0000001001011 0000001001100 0000001001101 0000001110010 0000001110011 " +
			"0000001110100 0000001110101 0000001110110 0000001110111 0000001010010 0000001010011 0000001010100 " +
			"0000001010101 0000001011010 0000001011011 0000001100100 0000001100101").Split(' ');

		private const string Eol = "000000000001";

		public static readonly short[,] f = BuildCodeTable(WhiteTerminating, WhiteMakeup);
		public static readonly short[,] g = BuildCodeTable(BlackTerminating, BlackMakeup);

		public static readonly short[,] e = new short[7, 2]
		{
			{ 7, 3 },
			{ 6, 3 },
			{ 3, 3 },
			{ 1, 1 },
			{ 3, 2 },
			{ 6, 2 },
			{ 7, 2 }
		};

		public static readonly short[] d = new short[2] { 4, 1 };
		public static readonly short[] jp = new short[2] { 3, 1 };
		public static readonly byte[] c = new byte[8] { 0x80, 0x40, 0x20, 0x10, 0x08, 0x04, 0x02, 0x01 };

		public static readonly short[,] b = BuildRunDecoder(f);
		public static readonly short[,] jm = BuildRunDecoder(g);
		public static readonly byte[,] jo = BuildEndPositions(f);
		public static readonly byte[,] jn = BuildEndPositions(g);
		public static readonly short[,] a = BuildModeDecoder();

		private static string Bits(short[,] table, int index)
		{
			return System.Convert.ToString(table[index, 1], 2).PadLeft(table[index, 0], '0');
		}

		private static short[,] BuildCodeTable(string[] terminating, string[] makeup)
		{
			short[,] table = new short[105, 3];
			for (int i = 0; i < 105; i++)
			{
				string code;
				int run;
				if (i < 64)
				{
					code = terminating[i];
					run = i;
				}
				else if (i < 91)
				{
					code = makeup[i - 64];
					run = (i - 63) * 64;
				}
				else if (i < 104)
				{
					code = ExtendedMakeup[i - 91];
					run = (i - 63) * 64;
				}
				else
				{
					code = Eol;
					run = 0;
				}
				table[i, 0] = (short)code.Length;
				table[i, 1] = System.Convert.ToInt16(code, 2);
				table[i, 2] = (short)run;
			}
			return table;
		}

		private static byte[,] BuildEndPositions(short[,] codes)
		{
			byte[,] table = new byte[105, 8];
			for (int i = 0; i < 105; i++)
			{
				for (int start = 0; start < 8; start++)
				{
					table[i, start] = (byte)((start + codes[i, 0]) % 8);
				}
			}
			return table;
		}

		private static short[,] BuildRunDecoder(short[,] codes)
		{
			Dictionary<string, int> byCode = new Dictionary<string, int>();
			for (int i = 0; i < 104; i++)
			{
				byCode[Bits(codes, i)] = i;
			}
			byCode[Eol] = 120;
			HashSet<string> prefixes = new HashSet<string>();
			foreach (string code in byCode.Keys)
			{
				for (int n = 1; n < code.Length; n++)
				{
					prefixes.Add(code.Substring(0, n));
				}
			}
			List<string> rowPrefix = new List<string>();
			Dictionary<string, int> rowOf = new Dictionary<string, int>();
			for (int r = 0; r < 8; r++)
			{
				rowPrefix.Add("");
			}
			List<short[]> rows = new List<short[]>();
			for (int r = 0; r < rowPrefix.Count; r++)
			{
				int start = r < 8 ? r : 0;
				short[] row = new short[256];
				for (int value = 0; value < 256; value++)
				{
					string current = rowPrefix[r];
					short entry = 121;
					bool open = true;
					for (int bit = start; bit < 8 && open; bit++)
					{
						current += ((value >> (7 - bit)) & 1) != 0 ? "1" : "0";
						int index;
						if (byCode.TryGetValue(current, out index))
						{
							entry = (short)index;
							open = false;
						}
						else if (!prefixes.Contains(current))
						{
							entry = 121;
							open = false;
						}
					}
					if (open)
					{
						int next;
						if (!rowOf.TryGetValue(current, out next))
						{
							next = rowPrefix.Count;
							rowOf[current] = next;
							rowPrefix.Add(current);
						}
						entry = (short)(-next);
					}
					row[value] = entry;
				}
				rows.Add(row);
			}
			short[,] table = new short[rows.Count, 256];
			for (int r = 0; r < rows.Count; r++)
			{
				for (int value = 0; value < 256; value++)
				{
					table[r, value] = rows[r][value];
				}
			}
			return table;
		}

		private static short[,] BuildModeDecoder()
		{
			Dictionary<string, int> modes = new Dictionary<string, int>();
			modes["0000010"] = 3;
			modes["000010"] = 4;
			modes["010"] = 5;
			modes["1"] = 6;
			modes["011"] = 7;
			modes["000011"] = 8;
			modes["0000011"] = 9;
			modes["001"] = 11;
			modes["0001"] = 12;
			modes["0000001"] = 15;
			string[] carried = { "0", "00", "000", "0000", "00000", "01", "00001", "000001" };
			short[,] table = new short[8 + carried.Length, 256];
			for (int r = 0; r < 8 + carried.Length; r++)
			{
				int start = r < 8 ? r : 0;
				for (int value = 0; value < 256; value++)
				{
					string current = r < 8 ? "" : carried[r - 8];
					int entry = -1;
					for (int bit = start; bit < 8 && entry < 0; bit++)
					{
						current += ((value >> (7 - bit)) & 1) != 0 ? "1" : "0";
						int mode;
						if (current == "000000")
						{
							// Six zeros: an EOL when the next bit is 0 (only the six are taken), an
							// extension code when it is 1.
							if (bit == 7)
							{
								entry = 14;
							}
							else if (((value >> (6 - bit)) & 1) == 0)
							{
								entry = ((bit + 1) << 8) | 14;
							}
						}
						else if (modes.TryGetValue(current, out mode))
						{
							entry = (((bit + 1) % 8) << 8) | mode;
						}
					}
					if (entry < 0)
					{
						int carry = System.Array.IndexOf(carried, current);
						entry = carry < 0 ? 15 : ((8 + carry) << 8) | 10;
					}
					table[r, value] = (short)entry;
				}
			}
			return table;
		}
	}
}
