namespace Dravonix.Symphonia3.License
{
	using System;
	using System.Security.Cryptography;

	/// <summary>
	/// Block cipher that ThiefProof decodes an installed licence with. The licence key itself is
	/// not part of this source: get_key refuses, so no licence can be decoded and the check fails.
	/// </summary>
	internal sealed class Aes
	{
		private static ICryptoTransform decryptor;

		internal static void get_key(byte[] key, int keySize)
		{
			throw new InvalidKeyException("The Symphonia licence key is not available");
		}

		internal static void set_key(byte[] key, int keySize, int schedule)
		{
			RijndaelManaged aes = new RijndaelManaged();
			aes.Mode = CipherMode.ECB;
			aes.Padding = PaddingMode.None;
			aes.Key = key;
			decryptor = aes.CreateDecryptor();
		}

		internal static void decrypt(byte[] input, byte[] output)
		{
			byte[] block = decryptor.TransformFinalBlock(input, 0, 16);
			Array.Copy(block, 0, output, 0, 16);
		}
	}
}
