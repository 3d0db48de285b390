using System;
using System.Security.Cryptography;
using System.Text;

namespace GalraNo.Shared.Crypto
{
    /// <summary>The hash algorithms SHA1.GetHash offers.</summary>
    public enum HashType
    {
        SHA1 = 0,
        SHA_256 = 1
    }

    /// <summary>
    /// One-way hashes of login passwords and PINs: the UTF-8 bytes of the text hashed with the chosen
    /// algorithm (SHA-1 where none is given), as upper-case hex.
    /// </summary>
    public class SHA1
    {
        public string GetHash(string text)
        {
            HashType hashType = HashType.SHA1;
            return GetHash(text, ref hashType);
        }

        public string GetHash(string text, ref HashType hashType)
        {
            using (HashAlgorithm algorithm = hashType == HashType.SHA_256 ? (HashAlgorithm)SHA256.Create() : System.Security.Cryptography.SHA1.Create())
            {
                byte[] hash = algorithm.ComputeHash(Encoding.UTF8.GetBytes(text ?? string.Empty));
                var sb = new StringBuilder(hash.Length * 2);
                foreach (byte b in hash)
                    sb.Append(b.ToString("X2"));
                return sb.ToString();
            }
        }
    }
}
