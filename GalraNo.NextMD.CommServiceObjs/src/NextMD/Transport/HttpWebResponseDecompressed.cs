namespace GalraNo.NextMD.Transport
{
	using System.Net;
    using System.IO;
    using ICSharpCode.SharpZipLib.GZip;
    using ICSharpCode.SharpZipLib.Zip.Compression.Streams;

    /// <summary>
    /// Provides decompression for WebResponses
    /// </summary>
    internal class HttpWebResponseDecompressed : WebResponse
    {
        private HttpWebResponse response;

        public HttpWebResponseDecompressed(WebRequest request)
        {
            // The request is sent and its reply fetched here, so constructing this object performs
            // the network call and any error surfaces from the constructor.
            this.response = (HttpWebResponse)request.GetResponse();
        }

        public override void Close()
        {
            response.Close();
        }

        public override Stream GetResponseStream()
        {
            Stream streamResponse = null;
            // The comparison is exact and case-sensitive, so any other spelling or a list of
            // encodings falls through to the unchanged stream.
            if (response.ContentEncoding == "gzip")
            {   // Wrap the response in a gzip decompression stream if the response was gzip encoded
                streamResponse = new GZipInputStream(response.GetResponseStream());
            }
            else if (response.ContentEncoding == "deflate")
            {   // Wrap the response in a deflate decompression stream if the response was deflate encoded
                streamResponse = new InflaterInputStream(response.GetResponseStream());
            }
            if (streamResponse != null)
            {   // Read the data from the response stream into a byte array
                // The whole decompressed body is held in memory before the caller sees any of it.
                MemoryStream ms = new MemoryStream();
                int readSize = 2048;
                byte[] buffer = new byte[2048];
                while (true)
                {
                    readSize = streamResponse.Read(buffer, 0, readSize);
                    if (readSize <= 0)
                    {
                        break;
                    }
                    ms.Write(buffer, 0, readSize);
                }
                // Rewind so the caller reads from the first decompressed byte.
                ms.Seek(0, SeekOrigin.Begin);
                return ms;
            }
            else
            {   // Return the normal response stream if the content encoding was not "gzip", "deflate"
                return response.GetResponseStream();
            }
        }
    }
}
