/*
 * Loads one embedded resource through ResourceDecoder on first use of the class, then reads
 * length-prefixed UTF-16 strings out of it by byte offset.
 */
using System;
using System.IO;
using System.Reflection;
using System.Text;
namespace A
{
	internal class StringResources
	{
		internal static readonly byte[] Data;

		static StringResources()
		{
			if (Data == null)
			{
				string value = "SW1hZ2VHZWFyMjAuRm9ybWF0cy5EaWNvbUltYWdlR2VhcjIwLkZvcm1hdHMuRGljb20=";
				byte[] bytes = Convert.FromBase64String(value);
				value = Encoding.UTF8.GetString(bytes, 0, bytes.Length);
				// The base64 text is decoded to the manifest resource name.
				Stream manifestResourceStream = Assembly.GetExecutingAssembly().GetManifestResourceStream(value);
				Data = ResourceDecoder.Decode(manifestResourceStream);
			}
		}

		internal static string Get(int offset)
		{
			int num = 0;
			// The prefix gives a byte count. If the top bit is clear, one byte holds 0 to 127; if
			// the top bits are 10, two bytes hold a 14-bit value; if they are 11, four bytes hold
			// a 30-bit value. For example, 0x85 0x10 gives 0x0510, which is 1296 bytes or 648
			// chars.
			if ((StringResources.Data[offset] & 0x80) == 0)
			{
				num = StringResources.Data[offset];
				offset++;
			}
			else if ((StringResources.Data[offset] & 0x40) == 0)
			{
				num = ((StringResources.Data[offset] & -129) << 8);
				num |= StringResources.Data[offset + 1];
				offset += 2;
			}
			else
			{
				num = ((StringResources.Data[offset] & -193) << 24);
				num |= StringResources.Data[offset + 1] << 16;
				num |= StringResources.Data[offset + 2] << 8;
				num |= StringResources.Data[offset + 3];
				offset += 4;
			}
			if (num < 1)
			{
				return string.Empty;
			}
			string @string = Encoding.Unicode.GetString(StringResources.Data, offset, num);
			// Interning makes repeated calls for the same offset share one instance.
			return string.Intern(@string);
		}
	}
}
