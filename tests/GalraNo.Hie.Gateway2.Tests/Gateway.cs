using System;
using System.Collections.ObjectModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using GalraNo.Core.Cryptography;
using GalraNo.Hie.Gateway;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway2.Tests
{
    /// <summary>
    /// The gateway as 209 starts it: its service host factory (the container from the HIE settings file) opening a
    /// service on 127.0.0.1. The settings name this machine for every outside system, each on a free port.
    /// </summary>
    internal static class Gateway
    {
        public static readonly int AuditPort = FreeUdpPort();
        public static readonly int PixPort = FreeTcpPort();
        public static readonly int RegistryPort = FreeTcpPort();

        private static readonly Lazy<HieGatewayServiceHostFactory> Factory = new Lazy<HieGatewayServiceHostFactory>(() =>
        {
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HieGateway2.config"), Settings());
            return new HieGatewayServiceHostFactory();
        });

        /// <summary>Opens the service on 127.0.0.1 and returns its address.</summary>
        public static ServiceHostBase Open<TContract>(Type service, out Uri address)
        {
            address = new Uri("http://127.0.0.1:" + FreeTcpPort() + "/HieGateway/" + service.Name);
            ServiceHostBase host = Factory.Value.CreateServiceHost(service.FullName, new[] { address });
            ServiceEndpoint endpoint = ((ServiceHost) host).AddServiceEndpoint(typeof(TContract), new BasicHttpBinding(), "");
            endpoint.Behaviors.Add(new RunParameterInspectors());
            host.Open();
            return host;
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
</HieConfiguration>", AuditPort, PixPort, RegistryPort, Path.Combine(Path.GetTempPath(), "HieGateway2Tests"));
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

        /// <summary>
        /// Mono's WCF dispatcher runs no parameter inspectors; this runs the ones the gateway's operation behaviors
        /// (HieGatewayRequestValidation) installed, before and after the operation, as the dispatcher does.
        /// </summary>
        private class RunParameterInspectors : IEndpointBehavior
        {
            public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters)
            {
            }

            public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime)
            {
            }

            public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher)
            {
                foreach (DispatchOperation operation in endpointDispatcher.DispatchRuntime.Operations)
                {
                    operation.Invoker = new Invoker(operation, operation.Invoker);
                }
            }

            public void Validate(ServiceEndpoint endpoint)
            {
            }
        }

        private class Invoker : IOperationInvoker
        {
            private readonly DispatchOperation operation;
            private readonly IOperationInvoker inner;

            public Invoker(DispatchOperation operation, IOperationInvoker inner)
            {
                this.operation = operation;
                this.inner = inner;
            }

            public bool IsSynchronous { get { return inner.IsSynchronous; } }

            public object[] AllocateInputs() { return inner.AllocateInputs(); }

            public object Invoke(object instance, object[] inputs, out object[] outputs)
            {
                var states = operation.ParameterInspectors.Select(i => i.BeforeCall(operation.Name, inputs)).ToList();
                object result = inner.Invoke(instance, inputs, out outputs);
                for (int i = 0; i < states.Count; i++)
                {
                    operation.ParameterInspectors[i].AfterCall(operation.Name, outputs, result, states[i]);
                }
                return result;
            }

            public IAsyncResult InvokeBegin(object instance, object[] inputs, AsyncCallback callback, object state)
            {
                return inner.InvokeBegin(instance, inputs, callback, state);
            }

            public object InvokeEnd(object instance, out object[] outputs, IAsyncResult result)
            {
                return inner.InvokeEnd(instance, out outputs, result);
            }
        }
    }
}
