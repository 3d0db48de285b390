namespace GalraNo.Hie.Gateway.Administration.Core
{
    /// <summary>
    /// This interface defines cryptographic operations to be used in the RGA
    /// </summary>
    interface ICryptography
    {
        /// <summary>
        /// Implementors of this method will decrypt a string based on a password
        /// </summary>
        /// <param name="cipherText">Encrypted string expected to be an input on this method</param>
        /// <param name="Password">Password to be used for decrypting the string value</param>
        /// <returns></returns>
        string Decrypt(string cipherText, string Password);

        /// <summary>
        /// Implementors of this method will encrypt a string based on a password
        /// </summary>
        /// <param name="clearText">Unencrypted string expected to be an input on this method</param>
        /// <param name="Password">Password to be used for encrypting the string value</param>
        /// <returns></returns>
        string Encrypt(string clearText, string Password);
    }
}
