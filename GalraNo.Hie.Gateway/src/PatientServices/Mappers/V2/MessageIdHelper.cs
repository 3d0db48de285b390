/*
 * Builds random message ids from one shared cryptographic random generator.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    public static class MessageIdHelper
    {
        private static readonly RNGCryptoServiceProvider RngCsp = new RNGCryptoServiceProvider();

        public static String GenerateMessageId()
        {
            var bytes = new byte[8];
            RngCsp.GetBytes(bytes);
            // BitConverter writes uppercase hex pairs joined by dashes, so removing the dashes
            // leaves 16 characters.
            return BitConverter.ToString(bytes).Replace("-", "");
        }
    }
}
