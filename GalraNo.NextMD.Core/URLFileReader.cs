using System;
using System.IO;
using System.Net;
using System.Text;

namespace GalraNo.NextMD.Network
{
    /// <summary>
    /// Posts a request to a web address (basic authentication where a user is given), from a given local
    /// address where one is set, and returns the answer; a failure is kept in LastErrorMessage.
    /// </summary>
    public class URLFileReader
    {
        private readonly string m_UserName;
        private readonly string m_Password;

        public URLFileReader()
            : this(string.Empty, string.Empty)
        { }

        public URLFileReader(string userName, string password)
        {
            m_UserName = userName ?? string.Empty;
            m_Password = password ?? string.Empty;
            LastErrorMessage = string.Empty;
            LocalIPAddress = string.Empty;
        }

        /// <summary>The local address the request goes out from (any where empty).</summary>
        public string LocalIPAddress { get; set; }

        public string LastErrorMessage { get; private set; }

        /// <summary>The answer to the body posted to the address; empty, with LastErrorMessage set, where the post fails.</summary>
        public string PostHTMLToURL(string url, string body, string logTargetName)
        {
            LastErrorMessage = string.Empty;
            try
            {
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
                request.Method = "POST";
                request.ContentType = "text/plain";
                if (!string.IsNullOrEmpty(m_UserName))
                    request.Headers[HttpRequestHeader.Authorization] = "Basic " +
                        Convert.ToBase64String(Encoding.ASCII.GetBytes(m_UserName + ":" + m_Password));
                IPAddress local;
                if (!string.IsNullOrEmpty(LocalIPAddress) && IPAddress.TryParse(LocalIPAddress, out local))
                    request.ServicePoint.BindIPEndPointDelegate = (sp, remote, retry) => new IPEndPoint(local, 0);
                byte[] data = Encoding.UTF8.GetBytes(body ?? string.Empty);
                request.ContentLength = data.Length;
                using (Stream s = request.GetRequestStream())
                    s.Write(data, 0, data.Length);
                using (WebResponse response = request.GetResponse())
                using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                    return reader.ReadToEnd();
            }
            catch (Exception ex)
            {
                LastErrorMessage = ex.Message;
                return string.Empty;
            }
        }
    }
}
