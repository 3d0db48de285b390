// Stand-in for the outside SAML single sign-on identity provider that GalraNo.Shared.AppAccess (AALayer, SamlHelper,
// PageResponse) signs on with: GET api/signon gives the sign-on form with an AuthnRequest, its POST gives a SAMLResponse
// page and a JSESSIONID cookie, the POST of that SAMLResponse to the consumer address opens the session, and
// GET api/session (cookie sent as "Set-Cookie") returns the session's attributes. It checks what it receives and
// answers 400/401 otherwise. HTTP on 127.0.0.1 only.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Web;
using System.Xml.Linq;

namespace SamlIdentityProvider
{
    public class IdentityProvider : IDisposable
    {
        private static readonly XNamespace Protocol = "urn:oasis:names:tc:SAML:2.0:protocol";
        private static readonly XNamespace Assertion = "urn:oasis:names:tc:SAML:2.0:assertion";

        private readonly HttpListener m_Listener = new HttpListener();
        private readonly Thread m_Thread;
        private readonly object m_Lock = new object();
        // session id → assertions sent with the AuthnRequest; opened once the SAMLResponse comes back.
        private readonly Dictionary<string, Dictionary<string, string>> m_Pending = new Dictionary<string, Dictionary<string, string>>();
        private readonly Dictionary<string, Dictionary<string, string>> m_Open = new Dictionary<string, Dictionary<string, string>>();

        /// <param name="baseUrl">e.g. http://127.0.0.1:8123/ (what sys_info.saml_sso_url holds)</param>
        public IdentityProvider(string baseUrl)
        {
            BaseUrl = baseUrl;
            m_Listener.Prefixes.Add(baseUrl);
            m_Listener.Start();
            m_Thread = new Thread(Serve) { IsBackground = true };
            m_Thread.Start();
        }

        public string BaseUrl { get; private set; }

        /// <summary>Products named in the "Product" header of the sign-on requests, in order.</summary>
        public List<string> Products { get; } = new List<string>();

        private void Serve()
        {
            while (m_Listener.IsListening)
            {
                HttpListenerContext ctx;
                try
                {
                    ctx = m_Listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                try
                {
                    Handle(ctx);
                }
                catch (Exception e)
                {
                    Reply(ctx, 400, "<error>" + SecurityElementEscape(e.Message) + "</error>", null);
                }
            }
        }

        private void Handle(HttpListenerContext ctx)
        {
            string path = ctx.Request.Url.AbsolutePath.TrimStart('/');
            if (ctx.Request.HttpMethod == "GET" && path == "api/signon")
            {
                string product = ctx.Request.Headers["Product"];
                if (string.IsNullOrEmpty(product))
                {
                    Reply(ctx, 400, "<error>no product</error>", null);
                    return;
                }
                lock (m_Lock)
                    Products.Add(product);
                Reply(ctx, 200, SignOnPage(product), null);
            }
            else if (ctx.Request.HttpMethod == "POST" && path == "api/saml/login")
            {
                var form = ReadForm(ctx);
                XDocument request = XDocument.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(HttpUtility.UrlDecode(form["SAMLRequest"]))));
                XElement authn = request.Element(Protocol + "AuthnRequest");
                if (authn == null || (string)authn.Attribute("ID") == null || (string)authn.Attribute("AssertionConsumerServiceIndex") != "1")
                    throw new InvalidDataException("not an AuthnRequest");
                if (Encoding.UTF8.GetString(Convert.FromBase64String(HttpUtility.UrlDecode(form["RelayState"]))).Length == 0)
                    throw new InvalidDataException("no relay state");
                var assertions = new Dictionary<string, string>();
                foreach (XElement a in authn.Elements(Assertion + "Assertion"))
                    assertions[(string)a.Attribute("name")] = (string)a.Attribute("value");
                string session = Guid.NewGuid().ToString("N");
                lock (m_Lock)
                    m_Pending[session] = assertions;
                string samlResponse = Convert.ToBase64String(Encoding.UTF8.GetBytes(
                    new XElement(Protocol + "Response", new XAttribute("ID", "_" + Guid.NewGuid()), new XAttribute("value", session),
                        new XAttribute("InResponseTo", (string)authn.Attribute("ID"))).ToString()));
                string page = "<html><body><form method=\"post\" action=\"" + BaseUrl + "api/saml/acs\">"
                    + "<input type=\"hidden\" name=\"SAMLResponse\" value=\"" + samlResponse + "\"/></form></body></html>";
                Reply(ctx, 200, "<response>" + HttpUtility.UrlEncode(Convert.ToBase64String(Encoding.UTF8.GetBytes(page))) + "</response>",
                    "JSESSIONID=" + session + ";sso=" + Guid.NewGuid().ToString("N"));
            }
            else if (ctx.Request.HttpMethod == "POST" && path == "api/saml/acs")
            {
                var form = ReadForm(ctx);
                XDocument response = XDocument.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(HttpUtility.UrlDecode(form["SAMLResponse"]))));
                string session = (string)response.Root.Attribute("value");
                string cookie = CookieSession(ctx.Request.Headers["Set-Cookie"]);
                lock (m_Lock)
                {
                    if (session == null || session != cookie || !m_Pending.ContainsKey(session))
                    {
                        Reply(ctx, 401, "<error>unknown session</error>", null);
                        return;
                    }
                    m_Open[session] = m_Pending[session];
                    m_Pending.Remove(session);
                }
                Reply(ctx, 200, "<ok/>", null);
            }
            else if (ctx.Request.HttpMethod == "GET" && path == "api/session")
            {
                string session = CookieSession(ctx.Request.Headers["Set-Cookie"]);
                Dictionary<string, string> assertions;
                lock (m_Lock)
                {
                    if (session == null || !m_Open.TryGetValue(session, out assertions))
                    {
                        Reply(ctx, 401, "<error>no session</error>", null);
                        return;
                    }
                }
                var doc = new XElement("session");
                foreach (var kv in assertions)
                    doc.Add(new XElement("attribute", new XAttribute("name", kv.Key), new XAttribute("value", kv.Value ?? "")));
                Reply(ctx, 200, doc.ToString(), null);
            }
            else
            {
                Reply(ctx, 404, "<error>not found</error>", null);
            }
        }

        private string SignOnPage(string product)
        {
            var request = new XElement(Protocol + "AuthnRequest",
                new XAttribute(XNamespace.Xmlns + "samlp", Protocol), new XAttribute(XNamespace.Xmlns + "saml", Assertion),
                new XAttribute("ID", "_" + Guid.NewGuid()), new XAttribute("Version", "2.0"),
                new XAttribute("IssueInstant", DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ")),
                new XElement(Assertion + "Issuer", product));
            foreach (string name in new[] { "dash_username", "clientID", "practiceid", "userid", "patientid", "templateid", "providerid", "productid" })
                request.Add(new XElement(Assertion + "Assertion", new XAttribute("name", name), new XAttribute("value", "")));
            // Both form values go out as URL-encoded Base64.
            string samlRequest = HttpUtility.UrlEncode(Convert.ToBase64String(Encoding.UTF8.GetBytes(request.ToString())));
            string relayState = HttpUtility.UrlEncode(Convert.ToBase64String(Encoding.UTF8.GetBytes(new XElement("RelayState", product).ToString())));
            return "<html><body><form method=\"post\" action=\"" + BaseUrl + "api/saml/login\">"
                + "<input type=\"hidden\" name=\"SAMLRequest\" value=\"" + samlRequest + "\"/>"
                + "<input type=\"hidden\" name=\"RelayState\" value=\"" + relayState + "\"/></form></body></html>";
        }

        private static string CookieSession(string header)
        {
            if (string.IsNullOrEmpty(header))
                return null;
            foreach (string part in header.Split(';'))
            {
                string p = part.Trim();
                if (p.StartsWith("JSESSIONID=", StringComparison.Ordinal))
                    return p.Substring("JSESSIONID=".Length);
            }
            return null;
        }

        private static Dictionary<string, string> ReadForm(HttpListenerContext ctx)
        {
            string body;
            using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.ASCII))
                body = reader.ReadToEnd();
            var form = new Dictionary<string, string>();
            foreach (string pair in body.Split('&'))
            {
                int eq = pair.IndexOf('=');
                if (eq > 0)
                    form[pair.Substring(0, eq)] = pair.Substring(eq + 1);
            }
            return form;
        }

        private static void Reply(HttpListenerContext ctx, int status, string body, string setCookie)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/xml";
            if (setCookie != null)
                ctx.Response.Headers.Add("Set-Cookie", setCookie);
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        private static string SecurityElementEscape(string s)
        {
            return System.Security.SecurityElement.Escape(s ?? "");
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
    }
}
