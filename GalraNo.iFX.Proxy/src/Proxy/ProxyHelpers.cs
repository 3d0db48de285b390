/*
 * Static helpers for proxies: a base address, a session id, new instance GUIDs, and strings passed
 * through NGEncrypt.EncryptAES with one shared key.
 */
using System;
using GalraNo.Core.Cryptography;
using System.ServiceModel;
using System.ServiceModel.Channels;


namespace GalraNo.iFX.Proxy
{
    public sealed class ProxyHelpers
    {
        private const string AESKEY = "YOUR_AES_KEY";

        public static String AppTierBaseAddress()
        {
            return "http://" + "localhost" + "";
        }

        public static string GenerateAccessToken
        {
            // Encrypts the current UTC time as text, so each read yields a new token.
            get { return NGEncrypt.EncryptAES(DateTime.Now.ToUniversalTime().ToString(), AESKEY); }
        }
        public static string SessionId
        {
            get { return "ng1410.TestSilverlight[1111]"; } 
        }       

        public static Guid NewInstanceId()
        {
            // Each call returns a new random GUID; ProxyBase uses it for its InstanceId.
            return Guid.NewGuid();
        }

        public static string EncryptPassword(String loginId, String password)
        {
            return NGEncrypt.EncryptAES(password, AESKEY);
        }

        public static string EncryptPin(String pinId)
        {
            return NGEncrypt.EncryptAES(pinId, AESKEY);
        }

    }
}
