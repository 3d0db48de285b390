using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Runtime.Serialization.Formatters.Binary;
using System.Security;
using System.Text;
using System.Threading;
using System.Xml;

namespace GalraNo.RT.Tests
{
    /// <summary>
    /// Plays the RTS hub for one test: answers each SOAP call on 127.0.0.1:18164 with what the
    /// test's handler makes of the method name and its parameters.
    /// </summary>
    internal sealed class RtsHub : IDisposable
    {
        public const string Url = "http://127.0.0.1:18164/RTSInbox.asmx";
        private readonly HttpListener listener = new HttpListener();
        private readonly Func<string, Dictionary<string, string>, string> handler;
        private readonly Thread thread;
        public readonly List<string> Calls = new List<string>();

        static RtsHub()
        {
            // The com client's setting for the hub address (what an installation's config sets)
            // points at this hub; Mono's settings provider finds no config in a test domain.
            Type settings = typeof(GalraNo.RT.ComClient.Outbox).Assembly.GetType("GalraNo.RT.ComClient.Properties.Settings");
            ApplicationSettingsBase values = (ApplicationSettingsBase)settings.GetProperty("Default").GetValue(null, null);
            values["GalraNo_RT_ComClient_RTServerRef_RTSInbox"] = Url;
        }

        public RtsHub(Func<string, Dictionary<string, string>, string> handler)
        {
            this.handler = handler;
            listener.Prefixes.Add("http://127.0.0.1:18164/");
            listener.Start();
            thread = new Thread(Serve) { IsBackground = true };
            thread.Start();
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch { return; }
                string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
                XmlDocument doc = new XmlDocument();
                doc.LoadXml(body);
                XmlElement call = (XmlElement)doc.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")[0].FirstChild;
                Dictionary<string, string> args = new Dictionary<string, string>();
                foreach (XmlNode n in call.ChildNodes)
                    args[n.LocalName] = n.InnerText;
                lock (Calls) Calls.Add(call.LocalName);
                string result = handler(call.LocalName, args);
                string xml = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
                    + "<" + call.LocalName + "Response xmlns=\"" + call.NamespaceURI + "\"><" + call.LocalName + "Result>"
                    + SecurityElement.Escape(result) + "</" + call.LocalName + "Result></" + call.LocalName + "Response></soap:Body></soap:Envelope>";
                byte[] bytes = Encoding.UTF8.GetBytes(xml);
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public static string Encode(object graph)
        {
            using (MemoryStream ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, graph);
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        public static object Decode(string base64)
        {
            return new BinaryFormatter().Deserialize(new MemoryStream(Convert.FromBase64String(base64)));
        }

        public void Dispose()
        {
            listener.Stop();
            listener.Close();
        }
    }
}
