using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;

namespace Dorrezo.Sdk.Tests
{
    /// <summary>
    /// The test's side of the connector: an HTTP listener on 127.0.0.1 that records each SOAP
    /// request and answers it with the body the test gives for its SOAP action.
    /// </summary>
    internal sealed class FakeConnector : IDisposable
    {
        private readonly HttpListener _Listener = new HttpListener();
        private readonly Thread _Thread;
        public readonly Dictionary<string, Func<XmlDocument, string>> Answers = new Dictionary<string, Func<XmlDocument, string>>();
        public readonly List<KeyValuePair<string, XmlDocument>> Requests = new List<KeyValuePair<string, XmlDocument>>();
        public readonly Uri Url;

        public FakeConnector()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = new Uri("http://127.0.0.1:" + port + "/");
            _Listener.Prefixes.Add(Url.ToString());
            _Listener.Start();
            _Thread = new Thread(Serve) { IsBackground = true };
            _Thread.Start();
        }

        private void Serve()
        {
            while (_Listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _Listener.GetContext(); } catch { return; }
                string action = (ctx.Request.Headers["SOAPAction"] ?? "").Trim('"');
                XmlDocument request = new XmlDocument();
                using (Stream s = ctx.Request.InputStream) { request.Load(s); }
                lock (Requests) { Requests.Add(new KeyValuePair<string, XmlDocument>(action, request)); }
                string name = action.Substring(action.LastIndexOf('/') + 1);
                Func<XmlDocument, string> answer;
                string body = Answers.TryGetValue(name, out answer) ? answer(request) : "";
                byte[] bytes = Encoding.UTF8.GetBytes(
                    "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
                    + body + "</soap:Body></soap:Envelope>");
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public void Dispose()
        {
            _Listener.Close();
        }
    }
}
