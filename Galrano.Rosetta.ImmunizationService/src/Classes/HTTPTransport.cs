/*
 * Sends one message to a registry endpoint as an HTTP form POST, with the login ID and password in
 * the body, and returns the response body as a string. Send URL-encodes the message.
 * SendDataViaHttpWebRequest builds and posts the request and returns the response, and
 * ReadHttpWebResponse reads it to the end and disposes it. The version and SecurityProtocolType
 * values, set before Send, choose the cache header and the TLS settings.
 */
using System.IO;
using System.Net;
using System.Text;
using System.Web;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
	/// <summary>
	/// Summary description for HTTPTransport.
	/// </summary>
	public class HTTPTransport : BaseTransport
	{
		private string m_version;  
        private string m_securityProtocolType;

		public HTTPTransport()
		{
		}

		/// <summary>
		/// Fills the base-class credentials and URL. BaseTransport.CreateTransport passes an empty
		/// version, so no cache header is added for transports it creates.
		/// </summary>
		public HTTPTransport(string uid, string pwd, string url, string version) 
		{
			UserID = uid;
			Password = pwd;
			Url = url;
			m_version = version;
		}

		public string version
		{
			get
			{
				return m_version;
			}
			set
			{
				m_version = value;
			}
		}

        /// <summary>
        /// Compared case-insensitively with "SSL3". Any other value, including null, gives the
        /// TLS-only setting.
        /// </summary>
        public string SecurityProtocolType
        {
            get
            {
                return m_securityProtocolType;
            }
            set
            {
                m_securityProtocolType = value;
            }
        }

		/// <summary>
		/// A null or empty message returns null without any network call. Otherwise the message is
		/// URL-encoded once, here: for example "a b&amp;c" becomes "a+b%26c" and is passed on
		/// already encoded.
		/// </summary>
		public override string Send(string message)
		{
            HttpWebResponse response = null;
            string retVal = null;

			if (false == string.IsNullOrEmpty(message))
            {
                string message_urlencoded = HttpUtility.UrlEncode(message);

                response = SendDataViaHttpWebRequest(message_urlencoded);

                retVal = ReadHttpWebResponse(response);
            }

			return retVal;
		}

        private HttpWebResponse SendDataViaHttpWebRequest(string message_urlencoded)
        {
            HttpWebRequest hwRequestObject = (HttpWebRequest)WebRequest.Create(Url);

            hwRequestObject.ContentType = "application/x-www-form-urlencoded";
            hwRequestObject.Method = "POST";

            // Only the exact strings "1.1" and "1.0" add a header; any other version, or null,
            // sends neither.
            if (m_version == "1.1")
            {
                hwRequestObject.Headers.Add("Cache-control: no-cache");
            }
            else if (m_version == "1.0")
            {
                hwRequestObject.Headers.Add("Pragma: no-cache");
            }

            // ServicePointManager.SecurityProtocol is a process-wide setting, so this assignment
            // also affects other connections the process opens afterwards.
            if (string.Compare(m_securityProtocolType, "SSL3", true) == 0)
            {
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Ssl3
                    | System.Net.SecurityProtocolType.Tls12
                    | System.Net.SecurityProtocolType.Tls11
                    | System.Net.SecurityProtocolType.Tls;
            }
            else
            {
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                    | System.Net.SecurityProtocolType.Tls11
                    | System.Net.SecurityProtocolType.Tls;
            }

            string strData;

            // The message is already encoded and must not be encoded again; only the password and
            // login ID are encoded here. The body ends up as
            // password=…&loginid=…&MESSAGEDATA=a+b%26c.
            strData = "password="
                + HttpUtility.UrlEncode(Password)
                + "&loginid="
                + HttpUtility.UrlEncode(UserID)
                + "&MESSAGEDATA="
                + message_urlencoded;

            // URL-encoded text is plain ASCII, so the ASCII byte count is the exact body length.
            // ContentLength must be set before the request stream is opened.
            byte[] byteData = System.Text.Encoding.ASCII.GetBytes(strData);
            hwRequestObject.ContentLength = byteData.Length;
            
            using (Stream requestStream = hwRequestObject.GetRequestStream())
            {
                requestStream.Write(byteData, 0, byteData.Length);
            }
            
            // GetResponse throws a WebException for error status codes or connection failures, and
            // the exception propagates out of Send.
            HttpWebResponse hwResponseObject = (HttpWebResponse)hwRequestObject.GetResponse();
            return hwResponseObject;
        }

        private string ReadHttpWebResponse(HttpWebResponse hwResponseObject)
        {
            string xmlResult;

            // Disposing the response here releases the connection. The reader decodes with
            // StreamReader's default UTF-8 encoding, with byte-order-mark detection.
            using (hwResponseObject)
            {
                using (Stream hwResponseStream = hwResponseObject.GetResponseStream())
                {
                    using(StreamReader hwResponseReader = new StreamReader(hwResponseStream))
                    {
                        xmlResult = hwResponseReader.ReadToEnd();
                    }
                }
            }
            return xmlResult;
        }
    }
}
