using GalraNo.Core.Cryptography;

namespace GalraNo.Shared.Crypto
{
    /// <summary>
    /// Blowfish string encryption (hex cipher text), the same scheme as GalraNo.Core's NGBlowFish; an empty
    /// or missing key means the default key.
    /// </summary>
    public class Blowfish
    {
        private readonly NGBlowFish m_Cipher = new NGBlowFish();

        public string EncryptString(string text, string key)
        {
            return m_Cipher.EncryptString(text, key);
        }

        public string DecryptString(string cipherText)
        {
            return m_Cipher.DecryptString(cipherText);
        }

        public string DecryptString(string cipherText, string key)
        {
            return m_Cipher.DecryptString(cipherText, key);
        }
    }
}
