/*
 * Turns strings into other strings in three ways. EncryptINIString reverses the text, writes each
 * character's code as uppercase hex, then reverses that hex string. DecryptedINIString reads the
 * hex back in two-digit pairs and undoes both reversals, so the pair round-trips. EncryptProfile
 * passes each letter or digit through a fixed 62-character table and drops every other character.
 * miDepth sets how many times the two INI loops run.
 */
using System;
using System.Text;

namespace GalraNo.Shared.PermissionSets
{
	public class EncryptionEngines
	{
		int miDepth;
		public EncryptionEngines()
		{
			miDepth = 2;
		}

		public string EncryptINIString(string sPlainText)
		{
			string srcStr;
			StringBuilder outputStr;

			srcStr = "";
			// Every pass starts again from sPlainText, so the result is that of the last pass. For
			// example, "AB" reverses to "BA", becomes hex "4241" and is returned as "1424".
			for (int mId = 0; mId <= miDepth - 1; ++mId)
			{
				outputStr = new StringBuilder();
				char[] srcBytes = sPlainText.ToCharArray();
				Array.Reverse(srcBytes);
				srcStr = new string(srcBytes);

				srcBytes = srcStr.ToCharArray();
				for (int indx = 0; indx <= srcBytes.Length - 1; ++indx)
				{
					// {0:X} adds no padding: codes below 16 give one digit and codes above 255
					// give three or more, so only codes 16 to 255 come back intact through
					// DecryptedINIString.
					outputStr.Append(string.Format("{0:X}", (int)srcBytes[indx]));
				}
				srcBytes = outputStr.ToString().ToCharArray();
				Array.Reverse(srcBytes);
				srcStr = new string(srcBytes);
			}
			return srcStr;
		}

		public string DecryptedINIString(string sEncrypted)
		{
			string srcStr;
			StringBuilder outputStr;

			srcStr = "";
			for (int mId = 0; mId <= miDepth - 1; ++mId)
			{
				outputStr = new StringBuilder();
				char[] srcBytes = sEncrypted.ToCharArray();
				Array.Reverse(srcBytes);
				srcStr = new string(srcBytes);

				srcBytes = srcStr.ToCharArray();
				for (int indx = 0; indx <= srcBytes.Length - 1; indx += 2)
				{
					// Reads two hex digits per character, so "4241" gives 'B' then 'A'. An
					// odd-length input throws IndexOutOfRangeException, and a non-hex digit throws
					// FormatException.
					outputStr.Append((char)(Convert.ToInt32(srcBytes[indx].ToString() + srcBytes[indx + 1], 16)));
				}
				srcBytes = outputStr.ToString().ToCharArray();
				Array.Reverse(srcBytes);
				srcStr = new string(srcBytes);
			}

			return srcStr;
		}

		public string EncryptProfile(string sPlainText)
		{
			string targetStr;
			StringBuilder encodeStr = new StringBuilder();
			char[] map = "Z1XaCbVc2dBeNfMgAhij3kSD4lFmnoG5HpqrJ6sKt7uLvQwWx8E9yR0TYzUIOP".ToCharArray();

			// We skip over certain characters; therefor we need different variables to track them.
			int iMapIndex;
			int iSourceIndex = 0;
			int iDestinationIndex = 0;

			targetStr = sPlainText;
			char[] sourceChars = sPlainText.ToCharArray();
			iMapIndex = (sourceChars.Length > 0) ? sourceChars[iSourceIndex] : 0;
			// A NUL character ends the scan early, so anything after it is ignored.
			while (iMapIndex != 0)
			{
				iDestinationIndex = -1;

				// Digits map to table slots 0-9, 'A'-'Z' to 10-35 and 'a'-'z' to 36-61. For
				// example, '0' gives map[0] 'Z' and 'A' gives map[10] 'B'.
				if (iMapIndex >= '0' && iMapIndex <= '9')
				{
					iDestinationIndex = iMapIndex - '0';
				}
				else if (iMapIndex >= 'A' && iMapIndex <= 'Z')
				{
					iDestinationIndex = (iMapIndex - 'A') + 10;
				}
				else if (iMapIndex >= 'a' && iMapIndex <= 'z')
				{
					iDestinationIndex = (iMapIndex - 'a') + 36;
				}

				if (iDestinationIndex > -1)
				{
					encodeStr.Append(map[iDestinationIndex]);
				}
				++iSourceIndex;
				iMapIndex = (iSourceIndex < sourceChars.Length) ? sourceChars[iSourceIndex] : 0;
			}
			return encodeStr.ToString();
		}
	}
}
