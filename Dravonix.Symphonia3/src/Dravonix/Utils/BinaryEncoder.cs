namespace Dravonix.Utils;

using System;
using System.Text;

/// <summary>
/// Turns the bytes of a binary field into its text form and back. The encoding types keep the
/// values of the binary field data types (hex, MIME and UU), so a field's data type casts to them.
/// </summary>
sealed class BinaryEncoder
{
	internal enum EncodingTypes
	{
		MIME = 6,
		UU = 7,
		Hex = 8
	}

	public static bool encode(EncodingTypes type, byte[] data, out string encoded)
	{
		switch (type)
		{
			case EncodingTypes.MIME:
				encoded = Convert.ToBase64String(data);
				return true;
			case EncodingTypes.Hex:
				StringBuilder sb = new StringBuilder(data.Length * 2);
				foreach (byte b in data)
					sb.Append(b.ToString("X2"));
				encoded = sb.ToString();
				return true;
			case EncodingTypes.UU:
				StringBuilder uu = new StringBuilder();
				for (int pos = 0; pos < data.Length; pos += 45)
				{
					int len = Math.Min(45, data.Length - pos);
					uu.Append(UUChar(len));
					for (int i = 0; i < len; i += 3)
					{
						int b0 = data[pos + i];
						int b1 = i + 1 < len ? data[pos + i + 1] : 0;
						int b2 = i + 2 < len ? data[pos + i + 2] : 0;
						uu.Append(UUChar(b0 >> 2)).Append(UUChar(((b0 << 4) | (b1 >> 4)) & 0x3F))
						  .Append(UUChar(((b1 << 2) | (b2 >> 6)) & 0x3F)).Append(UUChar(b2 & 0x3F));
					}
					uu.Append('\n');
				}
				encoded = uu.ToString();
				return true;
		}
		encoded = null;
		return false;
	}

	public static bool decode(EncodingTypes type, string text, out byte[] data)
	{
		data = null;
		try
		{
			switch (type)
			{
				case EncodingTypes.MIME:
					data = Convert.FromBase64String(text);
					return true;
				case EncodingTypes.Hex:
					if (text.Length % 2 != 0)
						return false;
					data = new byte[text.Length / 2];
					for (int i = 0; i < data.Length; i++)
						data[i] = Convert.ToByte(text.Substring(i * 2, 2), 16);
					return true;
				case EncodingTypes.UU:
					System.IO.MemoryStream ms = new System.IO.MemoryStream();
					foreach (string line in text.Split('\n'))
					{
						if (line.Length == 0)
							continue;
						int len = (line[0] - ' ') & 0x3F;
						for (int i = 1, n = 0; n < len; i += 4)
						{
							int c0 = (line[i] - ' ') & 0x3F, c1 = (line[i + 1] - ' ') & 0x3F;
							int c2 = (line[i + 2] - ' ') & 0x3F, c3 = (line[i + 3] - ' ') & 0x3F;
							ms.WriteByte((byte)((c0 << 2) | (c1 >> 4))); n++;
							if (n < len) { ms.WriteByte((byte)((c1 << 4) | (c2 >> 2))); n++; }
							if (n < len) { ms.WriteByte((byte)((c2 << 6) | c3)); n++; }
						}
					}
					data = ms.ToArray();
					return true;
			}
		}
		catch (FormatException) { }
		catch (IndexOutOfRangeException) { }
		return false;
	}

	private static char UUChar(int value)
	{
		return value == 0 ? '`' : (char)(value + ' ');
	}
}
