/*
 * Runs a minimal HTTP endpoint on a TCP port. Start binds a TcpListener, records the address and
 * port actually bound, and starts a background thread running DoLoop. DoLoop blocks on accepting
 * clients and queues each one to the thread pool for ProcessEvent. ProcessEvent reads the raw
 * request as ASCII, turns its first line into an HttpRequest through ParseRequest, gets an
 * HttpResponse from HandleRequest, and writes the status line and headers back. Stop clears the
 * loop flag and stops the TcpListener, which ends the blocked accept, then aborts the thread if it
 * is still alive.
 */
using System;
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

using Dorrezo.Sdk.Runtime.Spi.Diagnostics;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal.Listener
{
    /// <summary>
    /// HttpEventListener
    /// 
    /// This class listens on a TCP/IP for socket connections.
    /// </summary>
    internal class HttpEventListener : EventListener
    {
        #region Fields

        private TcpListener _TcpListener;
        private Thread _ListenerThread;

        /// <summary>
        /// The constructor overwrites both this default and the port default below; Start
        /// overwrites them again with the endpoint the listener is actually bound to.
        /// </summary>
        private IPAddress _Address = IPAddress.Any;
        private int _Port = 9755;

        /// <summary>
        /// Written by Start and Stop on the caller's thread and read by the DoLoop thread; DoLoop
        /// also sets it to false when it exits.
        /// </summary>
        private bool _Loop;

        #endregion

        #region Properties

        /// <summary>
        /// Local server ip address 
        /// </summary>
        public IPAddress IPAddress
        {
            get { return _Address; }
        }

        /// <summary>
        /// Local server port
        /// </summary>
        public int Port
        {
            get { return _Port; }
        }

        #endregion

        #region Constructors

        public HttpEventListener(IPAddress address, int port)
        {
            // A null address falls back to IPAddress.Any, so the listener accepts on all local
            // interfaces.
            _Address = address ?? IPAddress.Any;
            _Port = port;
        }

        #endregion

        #region Method overrides

        /// <summary>
        /// Start a listener thread
        /// </summary>
        internal override void Start()
        {
            base.Start();

            _Loop = true;

            // check if port is in use
            try
            {
                // A probe connection: if it succeeds, something already accepts on this address
                // and port, so port 0 is used to let the operating system pick a free one. A
                // refused connection throws, the empty catch swallows that, and the configured
                // port is kept.
                Socket s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                s.Connect(_Address, _Port);
                if (s.Connected)
                {
                    _Port = 0; // use any available port
                }
                s.Close();
            }
            catch { }

            _TcpListener = new TcpListener(_Address, _Port);
            _TcpListener.Start();

            // LocalEndpoint gives the real bound endpoint. When port 0 was requested, this is
            // where the assigned port is learned; for example 0 might become 51234, and the Port
            // property and the Uri built in ParseRequest then report 51234.
            IPEndPoint ep = _TcpListener.LocalEndpoint as IPEndPoint;
            _Address = ep.Address;
            _Port = ep.Port;

            _ListenerThread = new Thread(DoLoop);
            _ListenerThread.Name = @"Dorrezo.Sdk.SureScripts.HttpEventListener";
            // As a background thread, the listener thread does not keep the process alive after
            // the foreground threads have ended.
            _ListenerThread.IsBackground = true;

            _ListenerThread.Start();

            Log.Debug(LogMessages.Started + _Address + @":" + _Port);
        }



        /// <summary>
        /// Stop the listener thread
        /// </summary>
        internal override void Stop()
        {
            base.Stop();

            // The flag is cleared before the listener is stopped, so when the blocked
            // AcceptTcpClient fails, DoLoop sees _Loop false and leaves the loop.
            _Loop = false;

            if (_TcpListener != null)
            {
                _TcpListener.Stop();
                _TcpListener = null;
            }

            // This pause gives DoLoop time to leave on its own. Abort is used only if the thread
            // is still alive after it.
            Thread.Sleep(100);

            if (_ListenerThread != null && _ListenerThread.IsAlive)
            {
                _ListenerThread.Abort();
                _ListenerThread = null;
            }

            Log.Debug(LogMessages.Stopped);
        }

        #endregion

        #region Methods

        /// <summary>
        /// Listener loop.
        /// </summary>
        private void DoLoop()
        {
            try
            {
                while (_Loop)
                {
                    // Stop sets _TcpListener to null, and this check ends the loop if that happens
                    // between iterations.
                    if (_TcpListener == null)
                    {
                        break;
                    }

                    TcpClient tcpClient = _TcpListener.AcceptTcpClient();

                    // Each accepted client is handled on a thread-pool thread, so a slow request
                    // does not delay the next accept.
                    ThreadPool.QueueUserWorkItem(ProcessEvent, tcpClient);
                }
            }
            catch (SocketException se)
            {
                // A SocketException is logged as a warning only when its code is not Interrupted
                // and the loop flag is already false; in every other case it is dropped without
                // logging.
                if (se.SocketErrorCode != SocketError.Interrupted && _Loop == false)
                {
                    Log.Warn(se);
                }
            }
            catch (Exception ex)
            {
                Log.Warn(ex);
            }
            finally
            {
                _Loop = false;
            }
        }


        /// <summary>
        /// XmlMessage event handler.
        /// </summary>
        /// <param name="stateInfo"></param>
        protected virtual void ProcessEvent(object stateInfo)
        {
            if (stateInfo == null)
            {
                return;
            }

            TcpClient tcpClient = (stateInfo as TcpClient);

            if (tcpClient.Connected == false)
            {
                return;
            }

            Log.Debug(LogMessages.ProcessEvent);

            // event buffer
            Byte[] requestBytes = new Byte[tcpClient.ReceiveBufferSize];
            // The response starts with the default status 500, so if reading, parsing or handling
            // throws, the finally block still sends a 500 response.
            int numberOfBytesRead = 0;

            NetworkStream stream = tcpClient.GetStream();

            HttpResponse httpResponse = new HttpResponse();

            try
            {
                StringBuilder request = new StringBuilder();
                // Reads repeatedly into the buffer, whose size is ReceiveBufferSize, while
                // DataAvailable says more bytes are waiting. The request is decoded as ASCII, so
                // any non-ASCII bytes do not keep their values.
                do
                {
                    numberOfBytesRead = stream.Read(requestBytes, 0, requestBytes.Length);
                    request.Append(Encoding.ASCII.GetString(requestBytes, 0, numberOfBytesRead));

                } while (stream.DataAvailable);

                Log.Debug(LogMessages.ReceivedRequest + request.ToString());

                HttpRequest httpRequest = ParseRequest(request.ToString());
                httpResponse = HandleRequest(httpRequest);
            }
            catch (Exception ex)
            {
                Log.Warn(ex);
            }
            finally
            {
                try
                {
                    // The response is written in the finally block so the client gets a reply even
                    // after a failure. Closing the stream here ends the exchange, so each
                    // connection carries exactly one request and one response.
                    if (stream != null && stream.CanWrite)
                    {
                        string httpResponseMessage = httpResponse.ToString();

                        Log.Debug(LogMessages.SendResponse + httpResponseMessage);

                        Byte[] responseBytes = Encoding.ASCII.GetBytes(httpResponseMessage);
                        stream.Write(responseBytes, 0, responseBytes.Length);
                        stream.Flush();
                        stream.Close();
                    }
                }
                catch (Exception ex)
                {
                    Log.Warn(ex);
                }
            }

        }

        #endregion

        #region HttpResponse Class

        [Serializable]
        internal class HttpResponse
        {
            #region Fields/Properties

            /// <summary>
            /// The default status is 500. It stays 500 unless HandleRequest sets another one.
            /// </summary>
            private HttpStatusCode _StatusCode = HttpStatusCode.InternalServerError;
            public HttpStatusCode StatusCode
            {
                get { return _StatusCode; }
                set { _StatusCode = value; }
            }

            private string _Server;
            public string Server
            {
                get { return _Server; }
                set { _Server = value; }
            }

            private DateTime _Expires;
            public DateTime Expires
            {
                get { return _Expires; }
                set { _Expires = value; }
            }

            private DateTime _Date;
            public DateTime Date
            {
                get { return _Date; }
                set { _Date = value; }
            }

            #endregion

            #region Constructors

            public HttpResponse()
            {
                // Both the Date and Expires headers get the local time at construction, so by
                // default the response expires at the moment it is created.
                _Expires = _Date = DateTime.Now;
            }

            #endregion

            #region Methods

            /// <summary>
            /// Get HTTP response
            /// </summary>
            /// <returns>HTTP response as a string</returns>
            private string GetResponse()
            {
                string response = String.Empty;
                // Only OK, Accepted, NotFound and ServiceUnavailable have their own status lines;
                // any other code, including the default, produces "500 Internal Server Error".
                switch (_StatusCode)
                {
                    case HttpStatusCode.OK:
                        response = @"200 OK";
                        break;
                    case HttpStatusCode.Accepted:
                        response = @"202 Accepted";
                        break;
                    case HttpStatusCode.NotFound:
                        response = @"404 Not Found";
                        break;
                    case HttpStatusCode.ServiceUnavailable:
                        response = @"503 Service Unavailable";
                        break;
                    default:
                        response = @"500 Internal Server Error";
                        break;
                }

                // Every line ends with Environment.NewLine. For OK with a Server value, this gives
                // the status line "HTTP/1.1 200 OK", then the Server, Date and Expires lines, then
                // an empty line that ends the header. No body is sent.
                string httpResponse = @"HTTP/1.1 " + response + Environment.NewLine;

                if (!String.IsNullOrEmpty(_Server))
                {
                    httpResponse += @"Server: " + _Server + Environment.NewLine;
                }

                // The "r" format gives the RFC 1123 pattern, for example "Mon, 01 Jan 2024
                // 10:00:00 GMT", written with invariant culture names.
                httpResponse += @"Date: " + _Date.ToString("r", DateTimeFormatInfo.InvariantInfo) + Environment.NewLine;
                httpResponse += @"Expires: " + _Expires.ToString("r", DateTimeFormatInfo.InvariantInfo) + Environment.NewLine;

                httpResponse += Environment.NewLine;

                return httpResponse;
            }


            public override string ToString()
            {
                return GetResponse();
            }
            #endregion
        }

        #endregion

        #region HttpRequest
        [Serializable]
        internal class HttpRequest
        {
            #region Fields/Properties

            private Uri _Uri;
            public Uri Uri
            {
                get { return _Uri; }
            }

            private Version _HttpVersion;

            private RequestMethods _RequestMethod;

            #endregion

            #region Constructors

            private HttpRequest()
            {
            }

            public HttpRequest(RequestMethods requestMethod, Uri uri, Version httpVersion)
            {
                _RequestMethod = requestMethod;
                _Uri = uri;
                _HttpVersion = httpVersion;
            }

            public enum RequestMethods
            {
                Get,
                Post
            }

            #endregion

            #region Methods

            internal static Version ParseHttpVersion(string version)
            {
                // Any version text that does not end in "1.1" maps to HTTP 1.0; for example
                // "HTTP/1.1" gives 1.1, while "HTTP/2" gives 1.0.
                Version httpVersion = HttpVersion.Version10;
                if (version.EndsWith("1.1"))
                {
                    httpVersion = HttpVersion.Version11;
                }
                return httpVersion;
            }

            /// <summary>
            /// Get http request
            /// </summary>
            /// <returns></returns>
            public override string ToString()
            {
                string verb = _RequestMethod.ToString();
                verb = verb + " " + _Uri.ToString();
                verb = verb + " HTTP/" + _HttpVersion.ToString();
                return verb;
            }

            #endregion
        }

        #endregion

        #region HttpUtility

        /// <summary>
        /// Parse http request
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        protected virtual HttpRequest ParseRequest(string request)
        {
            Log.Debug(LogMessages.ParseRequest);

            string url = String.Empty;
            HttpRequest.RequestMethods verb = HttpRequest.RequestMethods.Get;
            Version httpVersion = HttpVersion.Version10;

            // Only text that starts with "get" or "post", in any case, is parsed. Anything else
            // keeps the defaults: GET, an empty path and HTTP 1.0.
            string lowerRequest = request.ToLower(CultureInfo.InvariantCulture);
            if (lowerRequest.StartsWith("get") || lowerRequest.StartsWith("post"))
            {
                string[] lines = request.Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
                if (lines.Length > 0)
                {
                    // Only the first line is used and split on single spaces. For example, "POST
                    // events HTTP/1.1" gives Post, the path "events" and version 1.1; headers and
                    // body are ignored.
                    string[] words = lines[0].Split(' ');
                    if (words.Length > 0 && words[0].Trim().Equals("post", StringComparison.InvariantCultureIgnoreCase))
                    {
                        verb = HttpRequest.RequestMethods.Post;
                    }
                    if (words.Length > 1) { url = words[1].Trim(); }
                    if (words.Length > 2)
                    {
                        httpVersion = HttpRequest.ParseHttpVersion(words[2].Trim());
                    }
                }
            }

            Uri uri = new Uri(@"http://" + _Address.ToString() + @":" + _Port + @"/" + url);

            return new HttpRequest(verb, uri, httpVersion);
        }

        /// <summary>
        /// Treat the http request and transmit response
        /// </summary>
        /// <param name="httpRequest"></param>
        /// <returns></returns>
        protected virtual HttpResponse HandleRequest(HttpRequest httpRequest)
        {
            // Every request gets 200 OK, whatever its method or path. The Server header is
            // "DORREZO-SDK/2.0 (NET Edition " followed by the assembly version of the assembly
            // that defines IServiceQualifier and a closing ")".
            HttpResponse response = new HttpResponse();
            response.StatusCode = HttpStatusCode.OK;
            response.Server = @"DORREZO-SDK/2.0 (NET Edition ";
            response.Server += typeof(Runtime.Spi.IServiceQualifier).Assembly.GetName().Version.ToString();
            response.Server += ")";

            return response;
        }
        #endregion
    }
}
