using System;
using System.Globalization;
using System.IO;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer.DateFormatters;
using GalraNo.Interfaces.TransportLayer.MessageFormatters;

namespace GalraNo.Interfaces.TransportLayer
{
    /// <summary>Makes the transport a TransportProviderDto names.</summary>
    public class TransportFactory : ITransportFactory
    {
        public ITransportProvider CreateTransportProvider(TransportProviderDto transportProviderDto)
        {
            if (transportProviderDto == null) throw new ArgumentNullException("transportProviderDto");

            switch (transportProviderDto.TransportType)
            {
                case TransportType.UdpClient:
                    return new UdpTransportProvider(transportProviderDto, new Rfc5424MessageFormatter(new Rfc3339DateFormatter()));
                case TransportType.TcpClientRfc5425:
                    return new TcpTransportProvider(transportProviderDto,
                        new Rfc5425MessageFormatter(new Rfc5424MessageFormatter(new Rfc3339DateFormatter())));
                case TransportType.TcpClientMllp:
                    return new TcpTransportProvider(transportProviderDto, new MllpMessageFormatter());
                default:
                    throw new ArgumentOutOfRangeException("transportProviderDto", transportProviderDto.TransportType, "Unknown transport type");
            }
        }
    }

    /// <summary>A transport that only sends: each message is framed by its formatter and written out.</summary>
    public abstract class SendingTransportProvider : ITransportProvider
    {
        protected readonly TransportProviderDto settings;
        protected readonly IMessageFormatter formatter;

        protected SendingTransportProvider(TransportProviderDto settings, IMessageFormatter formatter)
        {
            this.settings = settings;
            this.formatter = formatter;
        }

        public event EventHandler<ConnectEventArgs> OnConnect;

        public event EventHandler<ConnectEventArgs> OnDisconnect;

        public event EventHandler<ProviderEventArgs> OnReceive;

        public bool SupportsAck
        {
            get { return false; }
        }

        public void Commit()
        {
        }

        public string Receive()
        {
            throw new NotSupportedException("This transport only sends.");
        }

        public abstract void Send(string message);

        public abstract void Start();

        public abstract void Stop();

        public void Dispose()
        {
            Stop();
        }

        protected void RaiseConnect()
        {
            OnConnect?.Invoke(this, new ConnectEventArgs());
        }

        protected void RaiseDisconnect()
        {
            OnDisconnect?.Invoke(this, new ConnectEventArgs());
        }

        protected void RaiseReceive(ProviderEventArgs args)
        {
            OnReceive?.Invoke(this, args);
        }
    }

    /// <summary>Syslog over UDP (RFC 5426): one datagram per message.</summary>
    public class UdpTransportProvider : SendingTransportProvider
    {
        private UdpClient client;

        public UdpTransportProvider(TransportProviderDto settings, IMessageFormatter formatter)
            : base(settings, formatter)
        {
        }

        public override void Start()
        {
            client = new UdpClient();
            client.Connect(settings.IpAddress, settings.Port);
            RaiseConnect();
        }

        public override void Send(string message)
        {
            if (client == null) throw new InvalidOperationException("The transport is not started.");
            byte[] datagram = formatter.Serialize(message);
            client.Send(datagram, datagram.Length);
        }

        public override void Stop()
        {
            if (client == null) return;
            client.Close();
            client = null;
            RaiseDisconnect();
        }
    }

    /// <summary>A TCP connection (TLS when the settings say so) that messages are written to, framed by the formatter.</summary>
    public class TcpTransportProvider : SendingTransportProvider
    {
        private TcpClient client;
        private Stream stream;

        public TcpTransportProvider(TransportProviderDto settings, IMessageFormatter formatter)
            : base(settings, formatter)
        {
        }

        public override void Start()
        {
            client = new TcpClient();
            if (settings.ConnectionTimeout > 0)
            {
                client.SendTimeout = settings.ConnectionTimeout;
                client.ReceiveTimeout = settings.ConnectionTimeout;
            }
            client.Connect(settings.IpAddress, settings.Port);
            stream = client.GetStream();

            if (settings.IsSecure)
            {
                var sslStream = new SslStream(stream, false, ValidateServerCertificate);
                var clientCertificates = new X509CertificateCollection();
                var certificate = FindCertificate(settings.PrivateCertificateThumbPrint);
                if (certificate != null) clientCertificates.Add(certificate);
                sslStream.AuthenticateAsClient(settings.CertificateHost ?? settings.IpAddress, clientCertificates,
                    System.Security.Authentication.SslProtocols.Tls12, false);
                stream = sslStream;
            }
            RaiseConnect();
        }

        public override void Send(string message)
        {
            if (stream == null) throw new InvalidOperationException("The transport is not started.");
            byte[] frame = formatter.Serialize(message);
            stream.Write(frame, 0, frame.Length);
            stream.Flush();
        }

        public override void Stop()
        {
            if (client == null) return;
            stream?.Dispose();
            client.Close();
            stream = null;
            client = null;
            RaiseDisconnect();
        }

        private bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors errors)
        {
            if (!settings.VerifyRemoteCertificate) return true;
            if (errors != SslPolicyErrors.None) return false;
            var remote = new X509Certificate2(certificate);
            if (!string.IsNullOrEmpty(settings.IssuerName) && remote.Issuer.IndexOf(settings.IssuerName, StringComparison.OrdinalIgnoreCase) < 0)
                return false;
            return settings.BypassThumbprintValidation || string.IsNullOrEmpty(settings.Thumbprint)
                   || string.Equals(remote.Thumbprint, settings.Thumbprint.Replace(" ", string.Empty), StringComparison.OrdinalIgnoreCase);
        }

        private static X509Certificate2 FindCertificate(string thumbprint)
        {
            if (string.IsNullOrEmpty(thumbprint)) return null;
            foreach (var location in new[] { StoreLocation.LocalMachine, StoreLocation.CurrentUser })
            {
                var store = new X509Store(StoreName.My, location);
                try
                {
                    store.Open(OpenFlags.ReadOnly);
                    var found = store.Certificates.Find(X509FindType.FindByThumbprint, thumbprint.Replace(" ", string.Empty), false);
                    if (found.Count > 0) return found[0];
                }
                finally
                {
                    store.Close();
                }
            }
            return null;
        }
    }
}

namespace GalraNo.Interfaces.TransportLayer.DateFormatters
{
    public interface IDateFormatter
    {
        string ParseDate(DateTime date);
    }

    /// <summary>The syslog timestamp (RFC 3339, UTC).</summary>
    public class Rfc3339DateFormatter : IDateFormatter
    {
        public string ParseDate(DateTime date)
        {
            return date.ToUniversalTime().ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'", CultureInfo.InvariantCulture);
        }
    }
}

namespace GalraNo.Interfaces.TransportLayer.MessageFormatters
{
    public interface IMessageFormatter
    {
        byte[] Serialize(string message);
    }

    /// <summary>
    /// A syslog message (RFC 5424) as ATNA sends it: priority 85 (authpriv.notice), version 1, time,
    /// host, no app/process/message ids or structured data, then the message in UTF-8 with its BOM.
    /// </summary>
    public class Rfc5424MessageFormatter : IMessageFormatter
    {
        private readonly IDateFormatter dateFormatter;

        public Rfc5424MessageFormatter(IDateFormatter dateFormatter)
        {
            this.dateFormatter = dateFormatter;
        }

        public byte[] Serialize(string message)
        {
            string header = string.Format("<85>1 {0} {1} - - - - ", dateFormatter.ParseDate(DateTime.UtcNow), Utils.GetMachineName());
            var bytes = new MemoryStream();
            byte[] headerBytes = Encoding.ASCII.GetBytes(header);
            bytes.Write(headerBytes, 0, headerBytes.Length);
            byte[] preamble = Encoding.UTF8.GetPreamble();
            bytes.Write(preamble, 0, preamble.Length);
            byte[] body = Encoding.UTF8.GetBytes(message ?? string.Empty);
            bytes.Write(body, 0, body.Length);
            return bytes.ToArray();
        }
    }

    /// <summary>Syslog over TLS framing (RFC 5425 octet counting): the length, a space, the message.</summary>
    public class Rfc5425MessageFormatter : IMessageFormatter
    {
        private readonly IMessageFormatter inner;

        public Rfc5425MessageFormatter()
        {
        }

        public Rfc5425MessageFormatter(IMessageFormatter inner)
        {
            this.inner = inner;
        }

        public byte[] Serialize(string message)
        {
            byte[] body = inner != null ? inner.Serialize(message) : Encoding.UTF8.GetBytes(message ?? string.Empty);
            byte[] length = Encoding.ASCII.GetBytes(body.Length.ToString(CultureInfo.InvariantCulture) + " ");
            var frame = new byte[length.Length + body.Length];
            Buffer.BlockCopy(length, 0, frame, 0, length.Length);
            Buffer.BlockCopy(body, 0, frame, length.Length, body.Length);
            return frame;
        }
    }

    /// <summary>HL7 minimal lower layer protocol framing: VT, the message, FS CR.</summary>
    public class MllpMessageFormatter : IMessageFormatter
    {
        public byte[] Serialize(string message)
        {
            byte[] body = Encoding.UTF8.GetBytes(message ?? string.Empty);
            var frame = new byte[body.Length + 3];
            frame[0] = 0x0B;
            Buffer.BlockCopy(body, 0, frame, 1, body.Length);
            frame[frame.Length - 2] = 0x1C;
            frame[frame.Length - 1] = 0x0D;
            return frame;
        }
    }
}
