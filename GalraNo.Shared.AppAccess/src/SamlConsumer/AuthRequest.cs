/*
 * Represents an outgoing SAML authentication request that gets a fresh identifier and issue time
 * when constructed. It can encode message text for transport.
 */
using System;
using System.Text;

namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public class AuthRequest
    {
        private readonly AccountSettings _accountSettings;
        public AppSettings AppSettings { get; private set; }
        public string Id;
        public string IssueInstant;

        public enum AuthRequestFormat
        {
            Base64 = 1,
            None = 2
        };

        public AuthRequest(AppSettings appSettings, AccountSettings accountSettings)
        {
            AppSettings = appSettings;
            _accountSettings = accountSettings;
            Id = "_" + Guid.NewGuid().ToString();
            // Converted to UTC first so that the literal trailing Z in the format matches the
            // value.
            IssueInstant = DateTime.Now.ToUniversalTime().ToString("yyyy-MM-ddTHH:mm:ssZ");
        }


        /// <summary>
        /// Base64 encodes the message's ASCII bytes, so any non-ASCII character becomes '?' before
        /// encoding. None returns the text unchanged, and any other enum value returns null.
        /// </summary>
        public string AuthEncrypt(string message, AuthRequestFormat format)
        {
            if (format == AuthRequestFormat.Base64)
            {
                byte[] toEncodeAsBytes = ASCIIEncoding.ASCII.GetBytes(message.ToString());
                return Convert.ToBase64String(toEncodeAsBytes);
            }

            if (format == AuthRequestFormat.None)
            {
                return message.ToString();
            }

            return null;
        }
    }
}
