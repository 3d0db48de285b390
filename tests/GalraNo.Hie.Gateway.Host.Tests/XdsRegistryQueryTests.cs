using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Text;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.Xds.Core;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.ServiceLayer;
using Xunit;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    /// <summary>An XDS.b registry on this machine (the exchange's): answers stored queries with its documents through 067's mappers.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single)]
    public class RegistryOnThisMachine : DocumentRegistry_PortType
    {
        public readonly List<DocumentBo> Documents = new List<DocumentBo>();

        public DocumentRegistry_RegistryStoredQueryResponse DocumentRegistry_RegistryStoredQuery(DocumentRegistry_RegistryStoredQueryRequest request)
        {
            string patientId = AdhocQueryRequestHelper.GetParameterValues(request.AdhocQueryRequest.AdhocQuery, XdsDocumentEntryParameterName.PatientId, true).Single();
            var found = new FindDocumentsQueryResponseBo { DocumentBos = Documents.Where(d => d.Patient.ToHl7String() == patientId).ToList() };
            return new DocumentRegistry_RegistryStoredQueryResponseMapper().Map(found);
        }
    }

    [Collection("Gateway")]
    public class XdsRegistryQueryTests
    {
        [Fact]
        public void FindAvailableDocumentsAtTheGatewayQueriesTheRegistryAndListsThePatientsDocuments()
        {
            var registry = new RegistryOnThisMachine();
            var patient = new DomainPatientIdBo("P1300", new AssigningAuthorityBo(null, "1.2.840.113619.6.197", "ISO"));
            registry.Documents.Add(new DocumentBo
            {
                ExtrinsicObjectId = "urn:uuid:" + Guid.NewGuid(), UniqueId = "1.3.6.1.4.1.21367.2026.1.1", Name = "Continuity of Care",
                MimeType = "text/xml", Patient = patient, Status = "Approved", CreationTime = "20261201120000", RepositoryOid = "1.2.840.113619.6.197.1"
            });
            var registryHost = new ServiceHost(registry, new Uri("http://127.0.0.1:" + Gateway.RegistryPort + "/XdsRegistry"));
            // IHE web services: SOAP 1.2 with WS-Addressing, as the gateway sends its registry queries.
            registryHost.AddServiceEndpoint(typeof(DocumentRegistry_PortType), new CustomBinding(
                new TextMessageEncodingBindingElement(MessageVersion.Soap12WSAddressing10, Encoding.UTF8), new HttpTransportBindingElement()), "");
            registryHost.Open();
            Uri address = Gateway.Address("XdsClientService");
            var factory = new ChannelFactory<IXdsService>(new BasicHttpBinding(), new EndpointAddress(address));
            try
            {
                FindAvailableDocumentsResponse response = factory.CreateChannel().FindAvailableDocuments(new FindAvailableDocumentsRequest
                {
                    UserContext = Gateway.UserContext(),
                    MasterPatientId = new DomainPatientId { Id = "P1300", AssigningAuthority = new AssigningAuthority { Id = "1.2.840.113619.6.197", IdType = "ISO" } }
                });

                Assert.True(response.Status == ServiceStatus.Success, response.Message);
                DocumentMetadata document = response.Value.DocumentMetadatas.Single();
                Assert.Equal("1.3.6.1.4.1.21367.2026.1.1", document.DocumentId);
                Assert.Equal("Continuity of Care", document.Description);
                Assert.Equal("1.2.840.113619.6.197.1", document.RepositoryId);
            }
            finally
            {
                factory.Abort();
                registryHost.Close();
            }
        }
    }
}
