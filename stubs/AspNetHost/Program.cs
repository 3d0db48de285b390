// Stand-in for the xsp4 web server (Debian mono-xsp4 4.2, whose Server class fails to load under Mono 6.8 because it
// names TLS types that Mono.Security no longer holds). Serves one ASP.NET application (.aspx, .asmx, ...) from a
// folder over HTTP through System.Web's own runtime:
//   mono AspNetHost.exe --address 127.0.0.1 --port 8080 --root <site folder>
// It copies itself into <site>/bin so that the application's domain can load its host class.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Reflection;
using System.Threading;
using System.Web.Hosting;

namespace AspNetHost
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string address = "127.0.0.1", root = Directory.GetCurrentDirectory();
            int port = 8080;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--address": address = args[i + 1]; break;
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--root": root = Path.GetFullPath(args[i + 1]); break;
                    default: Console.Error.WriteLine("usage: AspNetHost --address A --port N --root DIR"); return 1;
                }
            }

            string self = Assembly.GetExecutingAssembly().Location;
            string bin = Path.Combine(root, "bin");
            Directory.CreateDirectory(bin);
            File.Copy(self, Path.Combine(bin, Path.GetFileName(self)), true);

            Host host = (Host)ApplicationHost.CreateApplicationHost(typeof(Host), "/", root);
            HttpListener listener = new HttpListener();
            string prefix = string.Format("http://{0}:{1}/", address, port);
            listener.Prefixes.Add(prefix);
            listener.Start();
            Console.WriteLine("Listening on {0} (root {1})", prefix, root);
            while (listener.IsListening)
            {
                HttpListenerContext ctx = listener.GetContext();
                ThreadPool.QueueUserWorkItem(delegate { Serve(host, ctx); });
            }
            return 0;
        }

        private static void Serve(Host host, HttpListenerContext ctx)
        {
            try
            {
                HttpListenerRequest req = ctx.Request;
                byte[] body;
                using (MemoryStream ms = new MemoryStream())
                {
                    req.InputStream.CopyTo(ms);
                    body = ms.ToArray();
                }
                List<string> headers = new List<string>();
                foreach (string name in req.Headers.AllKeys)
                {
                    headers.Add(name);
                    headers.Add(req.Headers[name]);
                }
                string path = req.Url.AbsolutePath;
                string query = req.Url.Query.TrimStart('?');
                Response res = host.Process(req.HttpMethod, path, query, req.ProtocolVersion.ToString(), headers.ToArray(), body,
                    req.RemoteEndPoint.Address.ToString(), req.RemoteEndPoint.Port, req.LocalEndPoint.Address.ToString(), req.LocalEndPoint.Port);

                ctx.Response.StatusCode = res.Status;
                ctx.Response.StatusDescription = res.StatusDescription ?? string.Empty;
                for (int i = 0; i + 1 < res.Headers.Length; i += 2)
                {
                    string name = res.Headers[i];
                    if (string.Equals(name, "Content-Length", StringComparison.OrdinalIgnoreCase)
                        || string.Equals(name, "Transfer-Encoding", StringComparison.OrdinalIgnoreCase)
                        || string.Equals(name, "Connection", StringComparison.OrdinalIgnoreCase))
                        continue;
                    if (string.Equals(name, "Content-Type", StringComparison.OrdinalIgnoreCase))
                        ctx.Response.ContentType = res.Headers[i + 1];
                    else
                        ctx.Response.Headers.Add(name, res.Headers[i + 1]);
                }
                ctx.Response.ContentLength64 = res.Body.Length;
                ctx.Response.OutputStream.Write(res.Body, 0, res.Body.Length);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex);
                try { ctx.Response.StatusCode = 500; } catch (Exception) { }
            }
            finally
            {
                try { ctx.Response.Close(); } catch (Exception) { }
            }
        }
    }

    /// <summary>What the application answered, handed back across the application domain.</summary>
    [Serializable]
    public class Response
    {
        public int Status = 200;
        public string StatusDescription;
        public string[] Headers = new string[0];
        public byte[] Body = new byte[0];
    }

    /// <summary>Lives in the application's domain and runs each request through HttpRuntime.</summary>
    public class Host : MarshalByRefObject
    {
        public override object InitializeLifetimeService()
        {
            return null;
        }

        public Response Process(string verb, string path, string query, string protocol, string[] headers, byte[] body,
            string remoteAddress, int remotePort, string localAddress, int localPort)
        {
            WorkerRequest wr = new WorkerRequest(verb, path, query, protocol, headers, body, remoteAddress, remotePort, localAddress, localPort);
            System.Web.HttpRuntime.ProcessRequest(wr);
            wr.Done.WaitOne();
            return wr.Result();
        }
    }

    internal class WorkerRequest : SimpleWorkerRequest
    {
        private readonly string m_Verb, m_Path, m_Query, m_Protocol, m_RemoteAddress, m_LocalAddress;
        private readonly string[] m_Headers;
        private readonly byte[] m_Body;
        private readonly int m_RemotePort, m_LocalPort;
        private readonly MemoryStream m_Output = new MemoryStream();
        private readonly List<string> m_ResponseHeaders = new List<string>();
        private int m_Status = 200;
        private string m_StatusDescription = "OK";
        internal readonly ManualResetEvent Done = new ManualResetEvent(false);

        internal WorkerRequest(string verb, string path, string query, string protocol, string[] headers, byte[] body,
            string remoteAddress, int remotePort, string localAddress, int localPort)
            : base(path.TrimStart('/'), query, TextWriter.Null)
        {
            m_Verb = verb;
            m_Path = path;
            m_Query = query;
            m_Protocol = "HTTP/" + protocol;
            m_Headers = headers;
            m_Body = body;
            m_RemoteAddress = remoteAddress;
            m_RemotePort = remotePort;
            m_LocalAddress = localAddress;
            m_LocalPort = localPort;
        }

        internal Response Result()
        {
            return new Response { Status = m_Status, StatusDescription = m_StatusDescription, Headers = m_ResponseHeaders.ToArray(), Body = m_Output.ToArray() };
        }

        public override string GetHttpVerbName() { return m_Verb; }
        public override string GetHttpVersion() { return m_Protocol; }
        public override string GetUriPath() { return m_Path; }
        public override string GetFilePath() { return m_Path; }
        public override string GetPathInfo() { return string.Empty; }
        public override string GetFilePathTranslated()
        {
            return Path.Combine(GetAppPathTranslated(), m_Path.TrimStart('/').Replace('/', Path.DirectorySeparatorChar));
        }
        public override string GetRawUrl() { return string.IsNullOrEmpty(m_Query) ? m_Path : m_Path + "?" + m_Query; }
        public override string GetQueryString() { return m_Query; }
        public override string GetRemoteAddress() { return m_RemoteAddress; }
        public override int GetRemotePort() { return m_RemotePort; }
        public override string GetLocalAddress() { return m_LocalAddress; }
        public override int GetLocalPort() { return m_LocalPort; }
        public override string GetServerName() { return m_LocalAddress; }

        public override string GetKnownRequestHeader(int index)
        {
            return Header(GetKnownRequestHeaderName(index));
        }

        public override string GetUnknownRequestHeader(string name)
        {
            return Header(name);
        }

        public override string[][] GetUnknownRequestHeaders()
        {
            List<string[]> unknown = new List<string[]>();
            for (int i = 0; i + 1 < m_Headers.Length; i += 2)
            {
                if (GetKnownRequestHeaderIndex(m_Headers[i]) < 0)
                    unknown.Add(new[] { m_Headers[i], m_Headers[i + 1] });
            }
            return unknown.ToArray();
        }

        private string Header(string name)
        {
            for (int i = 0; i + 1 < m_Headers.Length; i += 2)
            {
                if (string.Equals(m_Headers[i], name, StringComparison.OrdinalIgnoreCase))
                    return m_Headers[i + 1];
            }
            return null;
        }

        public override byte[] GetPreloadedEntityBody() { return m_Body; }
        public override bool IsEntireEntityBodyIsPreloaded() { return true; }
        public override int ReadEntityBody(byte[] buffer, int size) { return 0; }

        public override void SendStatus(int statusCode, string statusDescription)
        {
            m_Status = statusCode;
            m_StatusDescription = statusDescription;
        }

        public override void SendKnownResponseHeader(int index, string value)
        {
            m_ResponseHeaders.Add(GetKnownResponseHeaderName(index));
            m_ResponseHeaders.Add(value);
        }

        public override void SendUnknownResponseHeader(string name, string value)
        {
            m_ResponseHeaders.Add(name);
            m_ResponseHeaders.Add(value);
        }

        public override void SendResponseFromMemory(byte[] data, int length)
        {
            m_Output.Write(data, 0, length);
        }

        public override void SendResponseFromFile(string filename, long offset, long length)
        {
            using (FileStream fs = File.OpenRead(filename))
            {
                fs.Seek(offset, SeekOrigin.Begin);
                byte[] buffer = new byte[length];
                int read = fs.Read(buffer, 0, buffer.Length);
                m_Output.Write(buffer, 0, read);
            }
        }

        public override void FlushResponse(bool finalFlush) { }

        public override void EndOfRequest()
        {
            Done.Set();
        }
    }
}
