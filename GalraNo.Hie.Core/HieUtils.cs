using System.Security.Cryptography;
using System.Text;

namespace GalraNo.Hie.Core
{
    public static class HieUtils
    {
        /// <summary>The SHA-1 hash of the content as lower-case hex (the XDS document entry's "hash").</summary>
        public static string CalculateHash(byte[] content)
        {
            using (SHA1 sha1 = SHA1.Create())
            {
                var hex = new StringBuilder();
                foreach (byte b in sha1.ComputeHash(content))
                {
                    hex.Append(b.ToString("x2"));
                }
                return hex.ToString();
            }
        }
    }
}
