/*
 * Turns a login and password into hash text using the SHA1 class from GalraNo.Shared.Crypto.
 */
using GalraNo.Shared.Crypto;

namespace GalraNo.Engine.UserAuthentication
{
    public class EncryptPasswordEngine : IEncryptPasswordEngine
    {
        SHA1 sha = new SHA1();
        HashType hashtype = HashType.SHA1;
        public string EncryptedPassword(string loginId, string password)
        {
            // The login is lowercased, so "ADMIN" with password "pw" hashes the string
            // "adminnghashpw", the same as "admin".
            string sourceStrinPw = loginId.ToLower() + "nghash" + password;
            return sha.GetHash(sourceStrinPw, ref hashtype);
        }
    }
}
