/*
 * Builds a query-and-retrieve test scenario in which both document searches find a single
 * on-demand entry, RetrieveDocument succeeds with an empty list and the related-document metadata
 * call reports Failure, then checks that no document is stored. SetupQueueEntry fills in the queue
 * entry and sets two agent options. SetupMocks runs the base stubs first, then stubs
 * cross-reference, lookup, consent and XDS calls, and hands the XDS mock out through the gateway
 * factory. The single test only inspects calls recorded on the GalraNo service mock.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class When_snapshot_metadata_does_not_exist : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// Held in a field so the factory stub can return the same XDS mock that the stubs below
        /// configure.
        /// </summary>
        private GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts.IXdsService mockedXdsService;
        /// <summary>
        /// Held only so the test can assert on calls recorded against it; no behavior is stubbed on
        /// it.
        /// </summary>
        private GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IGalraNoService mockedGalraNoService;

        protected override void SetupQueueEntry()
        {
            // Person and provider get fresh random Guids on each setup, so stubs below match them
            // with Is.Anything rather than fixed values.
            this.QueueEntry.PersonID = Guid.NewGuid();
            this.QueueEntry.PracticeID = "0001";
            this.QueueEntry.ProviderID = Guid.NewGuid();
            // Both option values are "Yes" wrapped in NGValue, keyed by the option name.
            AgentInfo.Options["Include_Document_Relationship"] = new GalraNo.Core.NGValue("Yes");
            AgentInfo.Options["Retrieve_OnDemand_Snapshot"] = new GalraNo.Core.NGValue("Yes");
        }

        public override void SetupMocks()
        {
            // Base stubs are laid down first; the stubs below add to them.
            base.SetupMocks();

            // Only lookups of type DataSourceID are stubbed, and any value maps to "1234"; other
            // cross-reference types are left unstubbed.
            this.Mocked<GalraNo.Interfaces.Common.ICrossReferenceManager>()
                .Stub(crossReferenceManager => crossReferenceManager.FindExternalID(
                    Arg<GalraNo.Core.NGValue>.Is.Anything,
                    Arg<GalraNo.Interfaces.Common.CrossReferenceManager.CrossReferenceType>.Is.Equal(
                        GalraNo.Interfaces.Common.CrossReferenceManager.CrossReferenceType.DataSourceID)))
                .Return(new GalraNo.Core.NGValue("1234"));

            this.Mocked<GalraNo.Interfaces.Common.ILookup>()
                .Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything))
                .Return("1.2.3.4");

            this.Mocked<GalraNo.Interfaces.Common.ILookup>()
                .Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything))
                .Return(1);

            // The consent policy mock reports level code "P", and GetPracticeConsentRule hands
            // back this same mock for any practice, user or consent type.
            this.Mocked<GalraNo.Interfaces.DataModel.IHieConsentPolicy>()
                .Stub(rule => rule.LevelCode)
                .Return("P");

            this.Mocked<GalraNo.Interfaces.BusinessLogicLayer.IHieConsentManager>()
                .Stub(manager => manager.GetPracticeConsentRule(
                    Arg<string>.Is.Anything,
                    Arg<int>.Is.Anything,
                    Arg<GalraNo.Interfaces.BusinessLogicLayer.ConsentType>.Is.Anything))
                .Return(this.Mocked<GalraNo.Interfaces.DataModel.IHieConsentPolicy>());

            // Consent is granted for any combination of arguments.
            this.Mocked<GalraNo.Interfaces.BusinessLogicLayer.IHieConsentManager>()
                .Stub(consentManager =>
                    consentManager.HasConsent(
                        Arg<string>.Is.Anything,
                        Arg<string>.Is.Anything,
                        Arg<Guid>.Is.Anything,
                        Arg<int>.Is.Anything,
                        Arg<GalraNo.Interfaces.BusinessLogicLayer.ConsentType>.Is.Anything))
                .Return(true);

            this.mockedXdsService = this.Mocked<GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts.IXdsService>();
            // The search succeeds with exactly one metadata entry, whose only set field is
            // IsOnDemand = true.
            this.mockedXdsService
                .Stub(
                    xdsService => xdsService.FindAvailableDocuments(
                        Arg<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.FindAvailableDocumentsRequest>.Is.Anything))
                .Return(new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.FindAvailableDocumentsResponse(
                    GalraNo.Hie.Gateway.Contracts.ServiceStatus.Success,
                    new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.AvailableDocumentsDto
                    {
                        DocumentMetadatas = new List<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.DocumentMetadata>
                        {
                            new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.DocumentMetadata
                            {
                                IsOnDemand = true
                            }
                        }
                    }));
            // Metadata retrieval also succeeds with one on-demand entry, mirroring the search
            // result above.
            this.mockedXdsService
                .Stub(
                    xdsService => xdsService.RetrieveDocumentAndAssociationMetadata(
                        Arg<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveDocumentAndAssociationMetadataRequest>.Is.Anything))
                .Return(new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveDocumentMetadataResponse(
                    GalraNo.Hie.Gateway.Contracts.ServiceStatus.Success,
                    new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.AvailableDocumentsDto
                    {
                        DocumentMetadatas = new List<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.DocumentMetadata>
                        {
                            new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.DocumentMetadata
                            {
                                IsOnDemand = true
                            }
                        }
                    }));
            // Retrieval reports Success but carries an empty list, so no document content comes
            // back.
            this.mockedXdsService
                .Stub(
                    xdsService =>
                        xdsService.RetrieveDocument(
                            Arg<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveDocumentRequest>.Is.Anything))
                .Return(new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveDocumentsResponse(
                    GalraNo.Hie.Gateway.Contracts.ServiceStatus.Success,
                    new List<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveDocumentDto>()));

            this.mockedXdsService = this.Mocked<GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts.IXdsService>();
            // Related-document metadata lookup reports Failure with no payload.
            this.mockedXdsService
                .Stub(
                    xdsService => xdsService.RetrieveRelatedDocumentMetadata(
                        Arg<GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveRelatedDocumentMetadataRequest>.Is.Anything))
                .Return(new GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveRelatedDocumentMetadataResponse(
                    GalraNo.Hie.Gateway.Contracts.ServiceStatus.Failure));

            // The factory returns whatever mock mockedXdsService holds when this stub is set up,
            // for every IXdsService request.
            this.Mocked<GalraNo.Hie.Gateway.Contracts.IHieGatewayServiceFactory>()
                .Stub(factory => factory.GetService<GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts.IXdsService>())
                .Return(this.mockedXdsService);

            // Obtained after all stubs are in place; with nothing stubbed, its calls are only
            // recorded.
            this.mockedGalraNoService = this.Mocked<GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IGalraNoService>();
        }

        [Test]
        public void Should_not_store_document()
        {
            // Passes only if StoreHieDocument was never invoked with any request on this mock.
            this.mockedGalraNoService.AssertWasNotCalled(
                    galraNoService => galraNoService.StoreHieDocument(
                        Arg<GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.StoreHieDocumentRequest>.Is.Anything));
        }
    }
}
