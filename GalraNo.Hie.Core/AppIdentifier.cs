using System;
using System.Globalization;
using GalraNo.Core.Cryptography;

namespace GalraNo.Hie.Core
{
    /// <summary>
    /// The token by which the gateway knows a request comes from one of the suite's applications: the
    /// current UTC time, encrypted under the key the gateway decrypts it with.
    /// </summary>
    public static class AppIdentifier
    {
        public const string Key = "APP_IDENTIFIER_KEY";

        /// <summary>A new token on every read.</summary>
        public static string Value
        {
            get { return NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), Key); }
        }
    }
}

namespace GalraNo.Hie.Core.BrokerServices { internal static class NamespaceMarker { } }
