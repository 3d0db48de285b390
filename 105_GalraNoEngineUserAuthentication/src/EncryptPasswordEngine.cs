using GalraNo.Shared.Crypto;

namespace GalraNo.Engine.UserAuthentication
{
    public class EncryptPasswordEngine : IEncryptPasswordEngine
    {
        SHA1 sha = new SHA1();
        HashType hashtype = HashType.SHA_256;
        public string EncryptedPassword(string loginId, string password)
        {
            string sourceStrinPw = loginId.ToLower() + "PASSWORD_SALT_PLACEHOLDER" + password;
            return sha.GetHash(sourceStrinPw, ref hashtype);
        }
    }
}
