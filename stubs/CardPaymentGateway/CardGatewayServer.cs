// Stand-in for the outside card-payment gateway web service (creditcard.asmx, SOAP 1.1 document/literal,
// namespace http://www.paymentresources.com/webservices/) that 178 PaymentProcessing's CreditCard client
// posts to: answers CreditCardSaleAll. A sale is authorized when the card number passes the Luhn check,
// the amount is above zero and the MMYY expiry is not past; otherwise it is declined with the reason.
// Every authorized sale gets the next transaction number and an authorization code.
using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Linq;
using System.Xml.Linq;

namespace CardPaymentGateway
{
    public class CardGatewayServer : IDisposable
    {
        public const string Ns = "http://www.paymentresources.com/webservices/";
        private static readonly XNamespace X = Ns;
        private static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

        private readonly HttpListener m_listener = new HttpListener();
        private Thread m_thread;
        private int m_lastTransID = 1000;

        public string BaseUrl { get; private set; }

        /// <summary>The sales received, in order (RefID of each).</summary>
        public System.Collections.Generic.List<string> Received { get; } = new System.Collections.Generic.List<string>();

        public CardGatewayServer(int port)
        {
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

        private void Serve()
        {
            while (m_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = m_listener.GetContext(); }
                catch (Exception) { return; }
                try { Answer(ctx); }
                catch (Exception ex)
                {
                    ctx.Response.StatusCode = 500;
                    Write(ctx, Fault(ex.Message));
                }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            XDocument request;
            using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                request = XDocument.Parse(reader.ReadToEnd());
            XElement call = request.Root.Element(Soap + "Body").Elements().First();
            if (call.Name != X + "CreditCardSaleAll")
            {
                ctx.Response.StatusCode = 500;
                Write(ctx, Fault("Unknown operation " + call.Name.LocalName));
                return;
            }
            Write(ctx, Envelope(new XElement(X + "CreditCardSaleAllResponse", Sale(call))));
        }

        private XElement Sale(XElement call)
        {
            Func<string, string> arg = n => (string)call.Element(X + n) ?? string.Empty;
            string refID = arg("RefID");
            lock (Received) Received.Add(refID);

            decimal amount;
            decimal.TryParse(arg("Amount"), NumberStyles.Number, CultureInfo.InvariantCulture, out amount);
            string reason = null;
            if (!Luhn(arg("CardNumber")))
                reason = "Invalid card number";
            else if (amount <= 0)
                reason = "Invalid amount";
            else if (Expired(arg("Expiration")))
                reason = "Card expired";

            int transID = 0;
            string authCode = string.Empty;
            if (reason == null)
            {
                transID = Interlocked.Increment(ref m_lastTransID);
                authCode = (transID * 7919 % 1000000).ToString("D6");
            }
            DateTime now = DateTime.Now;
            return new XElement(X + "CreditCardSaleAllResult",
                new XElement(X + "TransID", transID),
                new XElement(X + "RefID", refID),
                new XElement(X + "PostedDate", now.ToString("s")),
                new XElement(X + "SettledDate", now.ToString("s")),
                new XElement(X + "Amount", amount.ToString(CultureInfo.InvariantCulture)),
                new XElement(X + "AuthCode", authCode),
                new XElement(X + "Status", reason == null ? "Authorized" : "Declined"),
                new XElement(X + "AVSCode", arg("ZipCode").Length > 0 ? "Y" : "N"),
                new XElement(X + "Message", reason ?? "Approved"),
                new XElement(X + "CVV2Code", arg("CVV2").Length > 0 ? "M" : "P"));
        }

        private static bool Luhn(string number)
        {
            if (number.Length < 12) return false;
            int sum = 0;
            bool dbl = false;
            for (int i = number.Length - 1; i >= 0; i--)
            {
                if (!char.IsDigit(number[i])) return false;
                int d = number[i] - '0';
                if (dbl) { d *= 2; if (d > 9) d -= 9; }
                sum += d;
                dbl = !dbl;
            }
            return sum % 10 == 0;
        }

        private static bool Expired(string mmyy)
        {
            int mm, yy;
            if (mmyy.Length != 4 || !int.TryParse(mmyy.Substring(0, 2), out mm) || !int.TryParse(mmyy.Substring(2), out yy))
                return true;
            var lastDay = new DateTime(2000 + yy, mm, 1).AddMonths(1);
            return lastDay <= DateTime.Today;
        }

        private static XElement Envelope(XElement body)
        {
            return new XElement(Soap + "Envelope", new XElement(Soap + "Body", body));
        }

        private static XElement Fault(string message)
        {
            return Envelope(new XElement(Soap + "Fault",
                new XElement("faultcode", "soap:Server"), new XElement("faultstring", message)));
        }

        private static void Write(HttpListenerContext ctx, XElement envelope)
        {
            byte[] data = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>" + envelope.ToString(SaveOptions.DisableFormatting));
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = data.Length;
            ctx.Response.OutputStream.Write(data, 0, data.Length);
            ctx.Response.Close();
        }
    }
}
