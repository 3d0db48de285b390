using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.TransportLayer
{
    public class ConnectEventArgs
    {
    }

    public interface ITransportFactory
    {
        ITransportProvider CreateTransportProvider(TransportProviderDto transportProviderDto);
    }

    /// <summary>A transport that also carries the registration of an on-demand document.</summary>
    public interface ITransportForDocumentRegistration : ITransportProvider
    {
        GalraNo.Interfaces.Common.HieOnDemandDocumentRegistrationBo HieOnDemandDocumentRegistration { get; }

        void Send(GalraNo.Interfaces.Common.HieOnDemandDocumentRegistrationBo hieOnDemandDocumentRegistrationBo);
    }

    /// <summary>An agent's transport: raises OnReceive with each message it receives; sends, commits and is started and stopped.</summary>
    public interface ITransportProvider : IDisposable
    {
        event EventHandler<ConnectEventArgs> OnConnect;

        event EventHandler<ConnectEventArgs> OnDisconnect;

        event EventHandler<ProviderEventArgs> OnReceive;

        bool SupportsAck { get; }

        void Commit();

        string Receive();

        void Send(string message);

        void Start();

        void Stop();
    }

    /// <summary>A file sent with a message (its file name and content).</summary>
    public class HttpAttachment
    {
    }

    /// <summary>A transport that sends a message with attachments and answers with the response.</summary>
    public interface ITransportWithAttachment : ITransportProvider
    {
        string Send(string message, List<HttpAttachment> attachments);
    }

    /// <summary>A message an import agent parsed into iREM, with the iREM response made for it.</summary>
    public class MessageParsedEventArgs : EventArgs
    {
        public MessageParsedEventArgs(GalraNo.Interfaces.Common.EZiREM internalMessage, GalraNo.Interfaces.Common.EZiREM internalResponse)
        {
            InternalMessage = internalMessage;
            InternalResponse = internalResponse;
        }

        public GalraNo.Interfaces.Common.EZiREM InternalMessage { get; private set; }

        public GalraNo.Interfaces.Common.EZiREM InternalResponse { get; private set; }
    }

    public class ProviderEventArgs : EventArgs
    {
        public ProviderEventArgs(string message, string extraInfo)
        {
            this.message = message;
            this.extraInfo = extraInfo;
        }

        public string message;

        public string extraInfo;
    }

    /// <summary>What a transport provider is made from: its kind, where it connects and how it secures the connection.</summary>
    public class TransportProviderDto
    {
        public TransportProviderDto(TransportType transportType)
        {
            TransportType = transportType;
        }

        public TransportType TransportType { get; private set; }
        public string IpAddress { get; set; }
        public int Port { get; set; }
        public bool IsSecure { get; set; }
        public int ConnectionTimeout { get; set; }
        public string LoggerName { get; set; }
        public string PrivateCertificateThumbPrint { get; set; }
        public bool VerifyRemoteCertificate { get; set; }
        public string CertificateHost { get; set; }
        public string IssuerName { get; set; }
        public string Thumbprint { get; set; }
        public bool BypassThumbprintValidation { get; set; }
    }

    /// <summary>The transports an audit repository is reached by: syslog over UDP (RFC 5426), over TCP/TLS (RFC 5425), or MLLP framing.</summary>
    public enum TransportType
    {
        UdpClient,
        TcpClientRfc5425,
        TcpClientMllp
    }

}
