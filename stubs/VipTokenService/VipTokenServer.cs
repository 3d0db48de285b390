// Stand-in for the outside VIP token service: answers the SOAP requests of the VIP client
// (Validate, ValidateMultiple, ActivateToken, Synchronize, UnlockToken, DeactivateToken,
// GetTokenInformation, GetServerTime) and checks each one-time password as a time-based code
// (RFC 6238: HMAC-SHA1, 30-second steps, 6 digits, one step of drift either way) of the token's secret.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace VipTokenService
{
    public class VipTokenServer : IDisposable
    {
        public const string Ns = "urn:vip:token-service";
        private static readonly XNamespace X = Ns;
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

        private class Token
        {
            public byte[] Secret;
            public string Status = "ENABLED";
            public DateTime LastUpdate = DateTime.Now;
        }

        private readonly Dictionary<string, Token> m_tokens = new Dictionary<string, Token>(StringComparer.OrdinalIgnoreCase);
        private readonly HttpListener m_listener = new HttpListener();
        private Thread m_thread;

        public string BaseUrl { get; private set; }

        /// <param name="tokens">Token ID to hex secret; the tokens start enabled.</param>
        public VipTokenServer(int port, IDictionary<string, string> tokens)
        {
            foreach (var t in tokens)
                m_tokens[t.Key] = new Token { Secret = FromHex(t.Value) };
            BaseUrl = "http://127.0.0.1:" + port + "/";
            m_listener.Prefixes.Add(BaseUrl);
        }

        public void Start()
        {
            m_listener.Start();
            m_thread = new Thread(Serve) { IsBackground = true };
            m_thread.Start();
        }

        public void Dispose()
        {
            m_listener.Close();
        }

        /// <summary>The code a token with this secret shows at the given time.</summary>
        public static string Code(string hexSecret, DateTime utc)
        {
            return Code(FromHex(hexSecret), (long)(utc - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds / 30);
        }

        private static string Code(byte[] secret, long step)
        {
            var counter = BitConverter.GetBytes(step);
            if (BitConverter.IsLittleEndian)
                Array.Reverse(counter);
            byte[] hash;
            using (var hmac = new HMACSHA1(secret))
                hash = hmac.ComputeHash(counter);
            int offset = hash[hash.Length - 1] & 0x0F;
            int bin = ((hash[offset] & 0x7F) << 24) | (hash[offset + 1] << 16) | (hash[offset + 2] << 8) | hash[offset + 3];
            return (bin % 1000000).ToString("D6");
        }

        private static long Now()
        {
            return (long)(DateTime.UtcNow - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds / 30;
        }

        /// <summary>The time step at which the code matches, within one step of now; null if none.</summary>
        private static long? Match(Token token, string otp)
        {
            long now = Now();
            for (long step = now - 1; step <= now + 1; step++)
                if (Code(token.Secret, step) == (otp ?? "").Trim())
                    return step;
            return null;
        }

        private void Serve()
        {
            while (m_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = m_listener.GetContext(); }
                catch (Exception) { return; }
                try
                {
                    XDocument request;
                    using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                        request = XDocument.Parse(reader.ReadToEnd());
                    var body = request.Root.Element(Soap + "Body").Elements().First();
                    var response = new XElement(X + (body.Name.LocalName + "Response"),
                        new XAttribute("Version", (string)body.Attribute("Version") ?? "2.0"),
                        new XAttribute("RequestId", (string)body.Attribute("Id") ?? ""));
                    lock (m_tokens)
                        Answer(body, response);
                    var envelope = new XDocument(new XElement(Soap + "Envelope", new XElement(Soap + "Body", response)));
                    var bytes = Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting));
                    ctx.Response.ContentType = "text/xml; charset=utf-8";
                    ctx.Response.ContentLength64 = bytes.Length;
                    ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                }
                catch (Exception ex)
                {
                    Console.Error.WriteLine(ex);
                    ctx.Response.StatusCode = 500;
                }
                ctx.Response.Close();
            }
        }

        private void Answer(XElement body, XElement response)
        {
            var ids = body.Elements(X + "TokenId").Select(e => e.Value.Trim()).ToList();
            Token token = null;
            if (ids.Count > 0 && !m_tokens.TryGetValue(ids[0], out token) && body.Name.LocalName != "ValidateMultiple")
            {
                Status(response, "6009", "Token does not exist");
                return;
            }

            switch (body.Name.LocalName)
            {
                case "GetServerTime":
                    Status(response, null, null);
                    response.Add(new XElement(X + "Timestamp", DateTime.Now.ToString("o")));
                    break;

                case "Validate":
                case "ValidateMultiple":
                    var otp = (string)body.Element(X + "OTP");
                    var enabled = ids.Where(id => m_tokens.ContainsKey(id)).Select(id => m_tokens[id]).Where(t => t.Status == "ENABLED").ToList();
                    if (enabled.Count == 0)
                        Status(response, "6010", "Token is not enabled");
                    else if (enabled.Any(t => Match(t, otp).HasValue))
                        Status(response, null, null);
                    else
                        Status(response, "49B5", "Invalid OTP");
                    break;

                case "ActivateToken":
                case "Synchronize":
                    // Two codes shown one after the other by the token.
                    var step1 = Match(token, (string)body.Element(X + "OTP1"));
                    var step2 = Match(token, (string)body.Element(X + "OTP2"));
                    if (!step1.HasValue || !step2.HasValue || step2.Value != step1.Value + 1)
                    {
                        Status(response, "49B5", "Invalid OTP");
                        break;
                    }
                    if (body.Name.LocalName == "ActivateToken")
                        token.Status = "ENABLED";
                    token.LastUpdate = DateTime.Now;
                    Status(response, null, null);
                    break;

                case "UnlockToken":
                    if (token.Status == "LOCKED")
                        token.Status = "ENABLED";
                    token.LastUpdate = DateTime.Now;
                    Status(response, null, null);
                    break;

                case "DeactivateToken":
                    token.Status = "DISABLED";
                    token.LastUpdate = DateTime.Now;
                    Status(response, null, null);
                    break;

                case "GetTokenInformation":
                    Status(response, null, null);
                    response.Add(new XElement(X + "TokenInformation",
                        new XElement(X + "TokenId", ids[0]),
                        new XElement(X + "TokenStatus", token.Status),
                        new XElement(X + "LastUpdate", token.LastUpdate.ToString("o"))));
                    break;

                default:
                    Status(response, "6001", "Unknown request " + body.Name.LocalName);
                    break;
            }
        }

        private static void Status(XElement response, string code, string message)
        {
            response.Add(new XElement(X + "Status",
                new XElement(X + "ReasonCode", code ?? "0000"),
                new XElement(X + "StatusMessage", message ?? "Success")));
        }

        private static byte[] FromHex(string hex)
        {
            var bytes = new byte[hex.Length / 2];
            for (int i = 0; i < bytes.Length; i++)
                bytes[i] = Convert.ToByte(hex.Substring(i * 2, 2), 16);
            return bytes;
        }
    }
}
