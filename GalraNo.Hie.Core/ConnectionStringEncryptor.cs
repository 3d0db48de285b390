using GalraNo.Core.Cryptography;

namespace GalraNo.Hie.Core
{
    /// <summary>
    /// Connection strings as stored in config files: AES (GalraNo.Core's NGEncrypt) under the
    /// suite's password key. A string that still reads as "key=value;..." is stored in plain text
    /// and comes back as it is.
    /// </summary>
    public static class ConnectionStringEncryptor
    {
        public static string EncryptSqlConnectionString(string connectionString)
        {
            return NGEncrypt.EncryptAES(connectionString, NGEncrypt.sNG_PASSWORD_KEY);
        }

        public static string DecryptSqlConnectionString(string connectionString)
        {
            if (string.IsNullOrEmpty(connectionString) || connectionString.Contains(";"))
            {
                return connectionString;
            }
            return NGEncrypt.DecryptAES(connectionString, NGEncrypt.sNG_PASSWORD_KEY);
        }
    }
}
