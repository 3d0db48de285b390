// Stand-in for the state registries' SOAP services that GalraNo.Interfaces.WebServiceLayer (135) sends to:
//  - the immunization registries' CDC interface, client_Service.submitSingleMessage(username, password, facilityID,
//    hl7Message) (California's CAIR, New York City's registry): checks the login, answers an HL7 ACK built from the
//    message's MSH (AA, or AR for text that is no HL7 message), and keeps what it accepted;
//  - the CDPH transfer service of the cancer registry, CDPH_transfer.submitMessage(...): "Received by CDPH" for an
//    HL7 message, else an error text.
// SOAP 1.1 or 1.2 over HTTP on 127.0.0.1; a wrong login gets a SOAP fault.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace RegistryServices
{
    public class RegistryServer : IDisposable
    {
        private static readonly XNamespace Soap12 = "http://www.w3.org/2003/05/soap-envelope";
        private static readonly XNamespace Iis = "urn:cdc:iisb:2011";
        private static readonly XNamespace Cdph = "urn:cdph:transfer";

        private readonly HttpListener m_Listener = new HttpListener();
        private readonly Thread m_Thread;
        private readonly string m_UserName;
        private readonly string m_Password;

        /// <param name="baseUrl">e.g. http://127.0.0.1:18135/ (the prefix of every service path)</param>
        public RegistryServer(string baseUrl, string userName, string password)
        {
            m_UserName = userName;
            m_Password = password;
            m_Listener.Prefixes.Add(baseUrl);
            m_Listener.Start();
            m_Thread = new Thread(Serve) { IsBackground = true };
            m_Thread.Start();
        }

        /// <summary>The HL7 messages accepted, in order (as the XML carried them: line ends read as "\n").</summary>
        public List<string> Received { get; } = new List<string>();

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
                catch (Exception ex)
                {
                    Reply(ctx, 400, "text/plain", ex.Message);
                }
            }
        }

        private void Handle(HttpListenerContext ctx)
        {
            XDocument request;
            using (StreamReader reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                request = XDocument.Parse(reader.ReadToEnd());
            XNamespace soap = request.Root.Name.Namespace;
            XElement call = request.Root.Element(soap + "Body").Elements().First();

            XElement answer;
            if (call.Name == Iis + "submitSingleMessage")
            {
                if (!LoggedIn(call, Iis, "username", "password"))
                {
                    Fault(ctx, soap, "Invalid username or password");
                    return;
                }
                string hl7 = (string)call.Element(Iis + "hl7Message") ?? string.Empty;
                string ack = Acknowledge(hl7);
                answer = new XElement(Iis + "submitSingleMessageResponse", new XElement(Iis + "return", ack));
            }
            else if (call.Name == Cdph + "submitMessage")
            {
                if (!LoggedIn(call, Cdph, "username", "password"))
                {
                    Fault(ctx, soap, "Invalid username or password");
                    return;
                }
                string message = (string)call.Element(Cdph + "message") ?? string.Empty;
                bool isHl7 = message.StartsWith("MSH|", StringComparison.Ordinal);
                if (isHl7)
                    lock (Received) Received.Add(message);
                answer = new XElement(Cdph + "submitMessageResponse",
                    new XElement(Cdph + "return", isHl7 ? "Received by CDPH" : "Rejected"),
                    new XElement(Cdph + "error", isHl7 ? string.Empty : "The message is not an HL7 message."));
            }
            else
            {
                Fault(ctx, soap, "Unknown operation " + call.Name);
                return;
            }
            Reply(ctx, 200, ContentType(soap), Envelope(soap, answer).ToString(SaveOptions.DisableFormatting));
        }

        private bool LoggedIn(XElement call, XNamespace ns, string userElement, string passwordElement)
        {
            return (string)call.Element(ns + userElement) == m_UserName && (string)call.Element(ns + passwordElement) == m_Password;
        }

        /// <summary>ACK of an HL7 v2 message: sender and receiver swapped, its control id in MSA; AR when it is no HL7.</summary>
        private string Acknowledge(string hl7)
        {
            string[] segments = hl7.Replace("\r\n", "\r").Replace("\n", "\r").Split('\r');
            if (!segments[0].StartsWith("MSH|", StringComparison.Ordinal))
                return "MSH|^~\\&|REGISTRY||||" + DateTime.Now.ToString("yyyyMMddHHmmss") + "||ACK|" + DateTime.Now.Ticks + "|P|2.5.1\r" +
                       "MSA|AR|\rERR|||102^Data type error^HL70357|E|||Message has no MSH segment\r";
            lock (Received) Received.Add(hl7);
            string[] msh = segments[0].Split('|');
            string Field(int n) => n < msh.Length ? msh[n] : string.Empty;
            // MSH-1 is the separator itself, so field n of the segment is msh[n - 1].
            string trigger = Field(8).Contains("^") ? Field(8).Split('^')[1] : string.Empty;
            return string.Join("|", "MSH", Field(1), Field(4), Field(5), Field(2), Field(3),
                       DateTime.Now.ToString("yyyyMMddHHmmss"), string.Empty, "ACK^" + trigger, Field(9) + "-ACK", Field(10), Field(11)) + "\r" +
                   "MSA|AA|" + Field(9) + "\r";
        }

        private static XElement Envelope(XNamespace soap, XElement body)
        {
            return new XElement(soap + "Envelope", new XElement(soap + "Body", body));
        }

        private static string ContentType(XNamespace soap)
        {
            return soap == Soap12 ? "application/soap+xml; charset=utf-8" : "text/xml; charset=utf-8";
        }

        private static void Fault(HttpListenerContext ctx, XNamespace soap, string text)
        {
            XElement fault = soap == Soap12
                ? new XElement(soap + "Fault",
                    new XElement(soap + "Code", new XElement(soap + "Value", "soap:Sender")),
                    new XElement(soap + "Reason", new XElement(soap + "Text", new XAttribute(XNamespace.Xml + "lang", "en"), text)),
                    new XElement(soap + "Detail"))
                : new XElement(soap + "Fault", new XElement("faultcode", "soap:Client"), new XElement("faultstring", text), new XElement("detail"));
            XElement envelope = Envelope(soap, fault);
            envelope.Add(new XAttribute(XNamespace.Xmlns + "soap", soap.NamespaceName));
            Reply(ctx, 500, ContentType(soap), envelope.ToString(SaveOptions.DisableFormatting));
        }

        private static void Reply(HttpListenerContext ctx, int status, string contentType, string body)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = contentType;
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        public void Dispose()
        {
            m_Listener.Close();
        }
    }
}
