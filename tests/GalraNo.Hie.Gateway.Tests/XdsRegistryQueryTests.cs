using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core;
using GalraNo.Hie.Xds.Core.Behaviors;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.ServiceLayer;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>
    /// A registry on this machine the way the gateway hosts one: an XdsService whose stored-query operation carries
    /// 067's request validation and answers through 067's mappers. Its documents are the test's.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single)]
    public class RegistryOnThisMachine : XdsService, DocumentRegistry_PortType
    {
        public readonly List<DocumentBo> Documents = new List<DocumentBo>();

        [XdsRequestValidation]
        public DocumentRegistry_RegistryStoredQueryResponse DocumentRegistry_RegistryStoredQuery(DocumentRegistry_RegistryStoredQueryRequest request)
        {
            var mapper = new DocumentRegistry_RegistryStoredQueryResponseMapper();
            try
            {
                CheckOperationContextForErrors();
                string patientId = AdhocQueryRequestHelper.GetParameterValues(request.AdhocQueryRequest.AdhocQuery, XdsDocumentEntryParameterName.PatientId, true).Single();
                var found = new FindDocumentsQueryResponseBo { DocumentBos = Documents.Where(d => d.Patient.ToHl7String() == patientId).ToList() };
                return mapper.Map(found);
            }
            catch (Exception ex)
            {
                return mapper.Map(new Exception(ex.Message, ex));
            }
        }
    }

    /// <summary>067: an XDS.b registry stored query (ITI-18) over SOAP on 127.0.0.1, mapped both ways by 067.</summary>
    public class XdsRegistryQueryTests : IDisposable
    {
        private readonly RegistryOnThisMachine registry = new RegistryOnThisMachine();
        private readonly ServiceHost host;
        private readonly ChannelFactory<DocumentRegistry_PortType> factory;

        private static readonly DomainPatientIdBo Patient = new DomainPatientIdBo("P1300", new AssigningAuthorityBo(null, "1.2.840.113619.6.197", "ISO"));

        public XdsRegistryQueryTests()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint) listener.LocalEndpoint).Port;
            listener.Stop();
            var address = new Uri("http://127.0.0.1:" + port + "/XdsRegistry");
            host = new ServiceHost(registry, address);
            host.AddServiceEndpoint(typeof(DocumentRegistry_PortType), new BasicHttpBinding(), "");
            host.Open();
            factory = new ChannelFactory<DocumentRegistry_PortType>(new BasicHttpBinding(), new EndpointAddress(address));
        }

        public void Dispose()
        {
            factory.Abort();
            host.Close();
        }

        private static DocumentBo Document(string uniqueId, string name)
        {
            return new DocumentBo
            {
                ExtrinsicObjectId = "urn:uuid:" + Guid.NewGuid(),
                UniqueId = uniqueId,
                Name = name,
                MimeType = "text/xml",
                Patient = Patient,
                Status = "Approved",
                CreationTime = "20261201120000",
                RepositoryOid = "1.2.840.113619.6.197.1"
            };
        }

        private QueryForAvailableDocumentsResponseBo Query(AdhocQueryRequest request)
        {
            DocumentRegistry_RegistryStoredQueryResponse response = factory.CreateChannel().DocumentRegistry_RegistryStoredQuery(new DocumentRegistry_RegistryStoredQueryRequest(request));
            return new QueryForAvailableDocumentsResponseMapper().Map(response.AdhocQueryResponse);
        }

        [Fact]
        public void FindDocumentsForAPatientReturnsItsDocumentEntries()
        {
            registry.Documents.Add(Document("1.3.6.1.4.1.21367.2026.1.1", "Continuity of Care"));
            registry.Documents.Add(new DocumentBo { ExtrinsicObjectId = "urn:uuid:" + Guid.NewGuid(), UniqueId = "1.3.6.1.4.1.21367.2026.9.9", Name = "Other patient",
                Patient = new DomainPatientIdBo("P9999", Patient.AssigningAuthority), Status = "Approved" });

            AdhocQueryRequest request = new AdhocQueryRequestMapper().Map(new FindDocumentsQueryRequestBo
            {
                DocumentEntryPatientId = Patient.ToHl7String(),
                DocumentEntryStatus = new List<string> { "urn:oasis:names:tc:ebxml-regrep:StatusType:Approved" },
                QueryResponseReturnType = QueryResponseReturnType.Leaf
            });
            QueryForAvailableDocumentsResponseBo found = Query(request);

            Assert.True(found.WasSuccessful, found.ErrorMessage);
            DocumentBo document = found.DocumentBos.Single();
            Assert.Equal("1.3.6.1.4.1.21367.2026.1.1", document.UniqueId);
            Assert.Equal("Continuity of Care", document.Name);
            Assert.Equal(Patient.PatientId, document.Patient.PatientId);
            Assert.Equal(Patient.AssigningAuthority.Oid, document.Patient.AssigningAuthority.Oid);
        }

        [Fact]
        public void StoredQueryWithoutPatientIdIsAnsweredWithARegistryError()
        {
            registry.Documents.Add(Document("1.3.6.1.4.1.21367.2026.1.2", "Discharge summary"));
            AdhocQueryRequest request = new AdhocQueryRequestMapper().Map(new FindDocumentsQueryRequestBo
            {
                DocumentEntryStatus = new List<string> { "urn:oasis:names:tc:ebxml-regrep:StatusType:Approved" },
                QueryResponseReturnType = QueryResponseReturnType.Leaf
            });

            // Mono's WCF dispatcher runs no parameter inspectors: the one the operation's XdsRequestValidation
            // attribute installed on the host is run here before the operation, in one operation context, as the
            // dispatcher does.
            IParameterInspector inspector = host.ChannelDispatchers.OfType<ChannelDispatcher>()
                .SelectMany(cd => cd.Endpoints).SelectMany(ed => ed.DispatchRuntime.Operations)
                .Single(op => op.Name == "DocumentRegistry_RegistryStoredQuery").ParameterInspectors.OfType<XdsParameterInspector>().Single();
            var input = new DocumentRegistry_RegistryStoredQueryRequest(request);
            DocumentRegistry_RegistryStoredQueryResponse response;
            using (new OperationContextScope((IContextChannel) factory.CreateChannel()))
            {
                inspector.BeforeCall("DocumentRegistry_RegistryStoredQuery", new object[] { input });
                response = registry.DocumentRegistry_RegistryStoredQuery(input);
            }

            Assert.Equal("urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Failure", response.AdhocQueryResponse.status);
            RegistryError error = response.AdhocQueryResponse.RegistryErrorList.RegistryError.Single();
            Assert.Equal("Parameter $XDSDocumentEntryPatientId and $XDSDocumentEntryStatus are required.", error.codeContext);
            Assert.Equal("XDSStoredQueryMissingParam", error.errorCode);
            Assert.Empty(new QueryForAvailableDocumentsResponseMapper().Map(response.AdhocQueryResponse).DocumentBos ?? new List<DocumentBo>());
        }
    }
}
