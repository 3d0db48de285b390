using GalraNo.Core.Cryptography;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    /// <summary>
    /// Implementation class for cryptographic operations
    /// </summary>
    public class NGCoreCryptographer : ICryptography
    {
        /// <summary>
        /// This method decrypts a string using the Rijndeal cryptic algorithm
        /// </summary>
        /// <param name="cipherText"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        public string Decrypt(string cipherText, string password)
        {
            return NGRijndael.Decrypt(cipherText, password);
        }

        /// <summary>
        /// This method encrypts a string using the Rijndeal cryptic algorithm
        /// </summary>
        /// <param name="clearText"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        public string Encrypt(string clearText, string password)
        {
            // Encrypt and Decrypt must be given the same password for a value to round-trip.
            return NGRijndael.Encrypt(clearText, password);
        }
    }
}
