/*
 * Encodes and decodes text as GZip-compressed, Base64, URL-encoded strings, and reads the value
 * attribute from a Base64 SAML response. It also converts Latin-1 Base64 to text. GetCCP splits
 * the combined SSCCP string into four parts for SSCCPManager.
 */
using System;
using System.IO;
using System.Text;
using System.IO.Compression;
using System.Web;
using System.Xml;
using System.Collections.Generic;

using GalraNo.Shared.AppAccess.SamlConsumer;

namespace GalraNo.Shared.AppAccess
{
    public class TransformationEngine
    {
        /// <summary>
        /// Compresses the UTF-8 text without a byte-order mark, then Base64 and URL encodes it;
        /// DecodeValue reverses these steps. The inner using blocks must close before ToArray so
        /// GZip writes its final block and footer.
        /// </summary>
        public string EncodeValue(string value)
        {
            
            byte[] buffer;
            using (MemoryStream outms = new MemoryStream())
            {
                using (GZipStream gzip = new GZipStream(outms, CompressionMode.Compress))
                {
                    using (StreamWriter sw = new StreamWriter(gzip, new UTF8Encoding(false)))
                        sw.Write(value);
                }
                buffer = outms.ToArray();
            }
            value = System.Convert.ToBase64String(buffer);
            return System.Web.HttpUtility.UrlEncode(value);
        }

        public string DecodeValue(string value)
        {
            value = System.Web.HttpUtility.UrlDecode(value);
            byte[] inputBytes = System.Convert.FromBase64String(value);

            using (System.IO.MemoryStream mStream = new System.IO.MemoryStream())
            {
                // Requires at least four decoded bytes; shorter input throws ArgumentException.
                int length = BitConverter.ToInt32(inputBytes, 0);

                mStream.Write(inputBytes, 0, inputBytes.Length);
                mStream.Position = 0;
                byte[] temp;
                int read = 0;

                List<byte> decompressedData = new List<byte>();

                // This pass copies the still-compressed bytes and counts them in read. An
                // exception here makes the method return null.
                try
                {
                    temp = new byte[131072];
                    int c = 0;
                    while ((c = mStream.Read(temp, 0, temp.Length)) > 0)
                    {
                        read += c;
                        for (int i = 0; i < c; i++)
                        {
                            decompressedData.Add(temp[i]);
                        }
                    }
                }
                catch (System.Exception e)
                {
                    return null;
                }

                string decoded;
                // Rewinds the stream, because the copy loop above left it at the end and the GZip
                // reader would otherwise see no data.
                mStream.Position = 0;
                using (System.IO.Compression.GZipStream sr = new System.IO.Compression.GZipStream(mStream, System.IO.Compression.CompressionMode.Decompress))
                using (StreamReader reader = new StreamReader(sr, new UTF8Encoding(false)))
                {
                    decoded = reader.ReadToEnd();
                }

                return decoded;
            }
        }

        /// <summary>
        /// Expects the decoded XML's root element to carry a value attribute. InnerXml returns it
        /// with markup escaped, so "a&amp;b" comes back as "a&amp;amp;b". A null XmlResolver stops
        /// external resources from being fetched while loading.
        /// </summary>
        public string GetIDfromSAMLResponse(string response)
        {
            response = HttpUtility.UrlDecode(response);
            byte[] decodedBytes = Convert.FromBase64String(response);
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.PreserveWhitespace = true;
            doc.LoadXml(Encoding.UTF8.GetString(decodedBytes));
            return doc.DocumentElement.Attributes["value"].InnerXml.ToString();
        }

        /// <summary>
        /// Treats each decoded byte as an ISO-8859-1 character, so the result has one character per
        /// byte; for example byte 0xE9 becomes "é".
        /// </summary>
        public string base64Decode(string data)
        {
            byte[] todecode_byte = Convert.FromBase64String(data);
            Encoding iso = Encoding.GetEncoding("iso-8859-1");
            Encoding utf8 = Encoding.UTF8;

            byte[] encodedBytes = Encoding.Convert(iso, utf8, todecode_byte);
            return Encoding.UTF8.GetString(encodedBytes);
        }

        /// <summary>
        /// Splits the string at Length / 2 and sorts each half by the parity of the absolute index.
        /// For 48 characters, indices 0 to 23 give 12 even and 12 odd, and 24 to 47 do the same
        /// starting with even 24. For an odd length such as 5, the halves are 0 to 1 and 2 to 4.
        /// </summary>
        public List<string> GetCCP()
        {
            string sstring = new SSCCP().CCP();

            StringBuilder cceven1 = new StringBuilder();
            StringBuilder ccodd1 = new StringBuilder();
            int o;
            for (o = 0; o < sstring.Length / 2; o++)
            {
                if (o == 0 || o % 2 == 0)
                {
                    cceven1.Append(Convert.ToChar(sstring.Substring(o, 1)));
                }
                else
                {
                    ccodd1.Append(Convert.ToChar(sstring.Substring(o, 1)));
                }
            }

            StringBuilder cceven2 = new StringBuilder();
            StringBuilder ccodd2 = new StringBuilder();

            for (int i = sstring.Length / 2; i < sstring.Length; i++)
            {
                if (i == 0 || i % 2 == 0)
                {
                    cceven2.Append(Convert.ToChar(sstring.Substring(i, 1)));
                }
                else
                {
                    ccodd2.Append(Convert.ToChar(sstring.Substring(i, 1)));
                }
            }
            List<string> returnValue = new List<string>() { cceven1.ToString(), ccodd1.ToString(), cceven2.ToString(), ccodd2.ToString() };
            return returnValue;
        }
    }
}
