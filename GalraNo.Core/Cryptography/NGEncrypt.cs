using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace GalraNo.Core.Cryptography
{
    /// <summary>
    /// String encryption of the suite. AES: 256-bit key = SHA-256 of the key text, CBC with PKCS#7 and a
    /// random IV written before the cipher text, all Base64. Blowfish: NGBlowFish with the given key.
    /// </summary>
    public static class NGEncrypt
    {
        /// <summary>Key for stored passwords (and encrypted log messages).</summary>
        public const string sNG_PASSWORD_KEY = "GalraNo.Core.NGEncrypt.Password";

        /// <summary>Key for stored user names.</summary>
        public const string sNG_USER_KEY = "GalraNo.Core.NGEncrypt.User";

        public static string EncryptAES(string plainText, string key)
        {
            if (plainText == null)
                return null;
            using (Aes aes = CreateAes(key))
            {
                aes.GenerateIV();
                using (MemoryStream ms = new MemoryStream())
                {
                    ms.Write(aes.IV, 0, aes.IV.Length);
                    using (CryptoStream cs = new CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write))
                    {
                        byte[] data = Encoding.UTF8.GetBytes(plainText);
                        cs.Write(data, 0, data.Length);
                    }
                    return Convert.ToBase64String(ms.ToArray());
                }
            }
        }

        public static string DecryptAES(string cipherText, string key)
        {
            if (string.IsNullOrEmpty(cipherText))
                return cipherText;
            byte[] all = Convert.FromBase64String(cipherText);
            using (Aes aes = CreateAes(key))
            {
                if (all.Length < 32 || all.Length % 16 != 0)
                    throw new CryptographicException("The AES cipher text is too short.");
                byte[] iv = new byte[16];
                Buffer.BlockCopy(all, 0, iv, 0, 16);
                aes.IV = iv;
                using (ICryptoTransform dec = aes.CreateDecryptor())
                {
                    byte[] plain = dec.TransformFinalBlock(all, 16, all.Length - 16);
                    return Encoding.UTF8.GetString(plain);
                }
            }
        }

        public static string EncryptBlowFish(string plainText, string key)
        {
            return new NGBlowFish(key).EncryptString(plainText);
        }

        public static string DecryptBlowfish(string cipherText, string key)
        {
            return new NGBlowFish(key).DecryptString(cipherText);
        }

        private static Aes CreateAes(string key)
        {
            Aes aes = Aes.Create();
            aes.KeySize = 256;
            aes.Mode = CipherMode.CBC;
            aes.Padding = PaddingMode.PKCS7;
            using (SHA256 sha = SHA256.Create())
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(key ?? string.Empty));
            return aes;
        }
    }
}
