namespace GalraNo.Core.Cryptography
{
    /// <summary>Rijndael (AES) string encryption under a password: NGEncrypt's AES scheme.</summary>
    public static class NGRijndael
    {
        public static string Encrypt(string clearText, string password)
        {
            return NGEncrypt.EncryptAES(clearText, password);
        }

        public static string Decrypt(string cipherText, string password)
        {
            return NGEncrypt.DecryptAES(cipherText, password);
        }
    }
}
