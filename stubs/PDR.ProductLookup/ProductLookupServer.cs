// Stand-in for the PDR drug-information hub (ProductLookup.svc REST service): an outside server that can't be had
// here. It answers on 127.0.0.1 from what each request carries. The hub takes a partner licence key; this stand-in
// accepts none, so every lookup is answered with a refusal that names what was asked.
using System;
using System.Net;
using System.Security;
using System.Text;
using System.Threading;

namespace PDR.ProductLookup
{
    public sealed class ProductLookupServer : IDisposable
    {
        /// <summary>Status code of a lookup refused for its licence key.</summary>
        public const string C_LICENSE_REFUSED = "401";

        private readonly HttpListener m_Listener = new HttpListener();
        private readonly Thread m_Thread;

        /// <summary>Listens on http://127.0.0.1:port/ (port 0: a free one).</summary>
        public ProductLookupServer(int port)
        {
            if (port == 0)
            {
                var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Url = "http://127.0.0.1:" + port;
            m_Listener.Prefixes.Add(Url + "/");
            m_Listener.Start();
            m_Thread = new Thread(Serve) { IsBackground = true, Name = "PDR ProductLookup" };
            m_Thread.Start();
        }

        /// <summary>The service address (PDR_SERVICE_URL).</summary>
        public string Url { get; private set; }

        private void Serve()
        {
            while (m_Listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = m_Listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                try
                {
                    byte[] body = Encoding.UTF8.GetBytes(Answer(context.Request.Url));
                    context.Response.ContentType = "text/xml; charset=utf-8";
                    context.Response.ContentLength64 = body.Length;
                    context.Response.OutputStream.Write(body, 0, body.Length);
                }
                catch (Exception)
                {
                    context.Response.StatusCode = 500;
                }
                finally
                {
                    context.Response.Close();
                }
            }
        }

        /// <summary>
        /// /ProductLookup.svc/{termType}/{termCode}?pid=..&amp;plk=..: a refusal naming the term and the prescriber and
        /// patient fields received. SetConfirmation/SetCancellation: refused the same way.
        /// </summary>
        private static string Answer(Uri url)
        {
            string[] path = url.AbsolutePath.Trim('/').Split('/');
            var query = System.Web.HttpUtility.ParseQueryString(url.Query);
            if (path.Length < 3 || !path[0].Equals("ProductLookup.svc", StringComparison.OrdinalIgnoreCase))
                return Response("404", "Unknown request " + url.AbsolutePath);
            string asked = path[1] == "SetConfirmation" || path[1] == "SetCancellation"
                ? path[1] + " of transaction " + (path.Length > 3 ? path[3] : string.Empty)
                : string.Format("{0} {1} for npi {2}, patient {3}, age {4}, gender {5}, institution {6}",
                    path[1], path[2], query["npi"], query["pacd"], query["age"], query["gndr"], query["iid"]);
            return Response(C_LICENSE_REFUSED, "The licence key of partner " + query["pid"] + " is not accepted: " + asked + " was not looked up.");
        }

        private static string Response(string code, string message)
        {
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?><PDRBRIEF_RESPONSE><status code=\"" + code + "\" message=\""
                + SecurityElement.Escape(message) + "\" /><COUPONS /></PDRBRIEF_RESPONSE>";
        }

        public void Dispose()
        {
            try
            {
                m_Listener.Stop();
                m_Listener.Close();
            }
            catch (ObjectDisposedException)
            {
            }
        }

        /// <summary>PDR.ProductLookup.exe [port]: serves until the process is ended.</summary>
        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8089;
            using (var server = new ProductLookupServer(port))
            {
                Console.WriteLine("PDR ProductLookup stand-in on " + server.Url);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
