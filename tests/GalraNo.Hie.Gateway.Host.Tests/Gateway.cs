using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.ServiceProcess;
using GalraNo.Core.Cryptography;
using GalraNo.Hie.Gateway.Service;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    /// <summary>
    /// The gateway as its service host (209) serves it: the Windows service's start opens the gateway's services at the
    /// addresses of the configuration (App.config: 127.0.0.1:18731), through its service host factory (the container
    /// from the HIE settings file). The settings name this machine for every outside system, each on a free port.
    /// </summary>
    internal static class Gateway
    {
        public static readonly int AuditPort = FreeUdpPort();
        public static readonly int PixPort = FreeTcpPort();
        public static readonly int RegistryPort = FreeTcpPort();

        /// <summary>The address of a gateway service (the last part of its endpoint address).</summary>
        public static Uri Address(string name)
        {
            return new Uri("http://127.0.0.1:18731/HieGateway/" + name);
        }

        /// <summary>Writes the HIE settings file, then starts the service as the service manager starts it.</summary>
        public static ServiceBase Start()
        {
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HieGatewayHost.config"), Settings());
            var service = new HieGatewayWindowsService();
            typeof(ServiceBase).GetMethod("OnStart", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, new object[] { new string[0] });
            return service;
        }

        /// <summary>Stops the service as the service manager stops it.</summary>
        public static void Stop(ServiceBase service)
        {
            typeof(ServiceBase).GetMethod("OnStop", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(service, null);
        }

        /// <summary>The user context of a suite application calling the gateway for external system 1 ("Local").</summary>
        public static UserContextDto UserContext()
        {
            return new UserContextDto
            {
                UserId = "1",
                EnterpriseId = "00001",
                PracticeId = "0001",
                ExternalSystemId = "1",
                PersonId = Guid.NewGuid(),
                AppIdentifier = NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "APP_IDENTIFIER_KEY")
            };
        }

        private static string Settings()
        {
            return string.Format(CultureInfo.InvariantCulture, @"<?xml version=""1.0"" encoding=""utf-8""?>
<HieConfiguration xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">
  <Rhios>
    <Rhio>
      <DisableLogEncryption>true</DisableLogEncryption>
      <Id>Local</Id>
      <Description>Exchange on this machine</Description>
      <ExternalSystemId>1</ExternalSystemId>
      <IsDefault>true</IsDefault>
      <Pix>
        <Version>V2</Version>
        <V2>
          <Hl7V2SubVersion>Hl7</Hl7V2SubVersion>
          <ProcessorType>GalraNoMPI</ProcessorType>
          <UseAudit>false</UseAudit>
          <PixFeedTransport><Ip>127.0.0.1</Ip><Port>{1}</Port><Timeout>10000</Timeout><TransportType>TcpClientMllp</TransportType></PixFeedTransport>
          <PixQueryTransport><Ip>127.0.0.1</Ip><Port>{1}</Port><Timeout>10000</Timeout><TransportType>TcpClientMllp</TransportType></PixQueryTransport>
          <PdqQueryTransport><Ip>127.0.0.1</Ip><Port>{1}</Port><Timeout>10000</Timeout><TransportType>TcpClientMllp</TransportType></PdqQueryTransport>
          <MessageHeader>
            <Sending><ApplicationName>GALRANO</ApplicationName><Facility>LOCAL</Facility></Sending>
            <Receiving><ApplicationName>PIXMGR</ApplicationName><Facility>LOCAL</Facility></Receiving>
          </MessageHeader>
          <ApplicationInfo>
            <SendingSystem><Name>GALRANO</Name><Oid>1.2.840.113619.6.197</Oid></SendingSystem>
            <ExternalSystem><Name>PIXMGR</Name><Oid>1.2.840.113619.6.198</Oid></ExternalSystem>
          </ApplicationInfo>
        </V2>
      </Pix>
      <Xds>
        <Mode>SingleCommunity</Mode>
        <LocalCommunity><RegistryUri>http://127.0.0.1:{2}/XdsRegistry</RegistryUri></LocalCommunity>
        <UseAudit>false</UseAudit>
      </Xds>
      <Audit>
        <Enabled>true</Enabled>
        <Transport><Ip>127.0.0.1</Ip><Port>{0}</Port><TransportType>UdpClient</TransportType></Transport>
      </Audit>
    </Rhio>
  </Rhios>
  <Logger>
    <Directory>{3}</Directory>
    <DisableLogEncryption>true</DisableLogEncryption>
    <LogFileSize>Two</LogFileSize>
    <CleaningFrequency>Never</CleaningFrequency>
  </Logger>
  <InboundService><UserId>0</UserId></InboundService>
</HieConfiguration>", AuditPort, PixPort, RegistryPort, Path.Combine(Path.GetTempPath(), "HieGatewayHostTests"));
        }

        private static int FreeTcpPort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint) listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        private static int FreeUdpPort()
        {
            using (var udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0)))
            {
                return ((IPEndPoint) udp.Client.LocalEndPoint).Port;
            }
        }
    }

    /// <summary>The gateway's service, started for the tests of the collection and stopped after them.</summary>
    public sealed class GatewayService : IDisposable
    {
        private readonly ServiceBase service = Gateway.Start();

        public void Dispose()
        {
            Gateway.Stop(service);
        }
    }
}
