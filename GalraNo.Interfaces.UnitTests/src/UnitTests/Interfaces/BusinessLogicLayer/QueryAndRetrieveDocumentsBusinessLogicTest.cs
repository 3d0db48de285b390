/*
 * Two NUnit fixtures configure Rhino Mocks stubs so that the query-and-retrieve business logic
 * finds documents but fails at a later XDS step, then check the result. Each fixture overrides
 * setup hooks of the shared When_using_QueryAndRetrieveDocumentsBusinessLogic context, and both
 * carry ContextExpectedException for Exception. In the first fixture, RetrieveDocument returns
 * Failure, and the test checks that nothing is sent to StoreHieDocument. In the second fixture,
 * Include_Document_Relationship is set to Yes and RetrieveDocumentAndAssociationMetadata fails
 * with the text "FAIL". The test then reads the exception through CaughtException.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Extensions;
using GalraNo.Core.SafeTypeWrappers;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	[TestFixture]
	[ContextExpectedException(typeof(Exception))]
	public class When_RetrieveDocument_fails : When_using_QueryAndRetrieveDocumentsBusinessLogic
	{
		/// <summary>
		/// The same instance is handed out by the service factory stub, so the test asserts against
		/// the object the logic actually received.
		/// </summary>
		private IGalraNoService mockedGalraNoService;

		protected override void SetupQueueEntry()
		{
			QueueEntry.PersonID = Guid.NewGuid();
			QueueEntry.PracticeID = "0001";
		}

		public override void SetupMocks()
		{
			// The base stubs are set first, and the stubs below are added on top of them for this
			// scenario.
			base.SetupMocks();

			// Only the Lat_Long cross-reference type is stubbed to return "1234"; lookups of other
			// types fall back to the mock's default return.
			Mocked<ICrossReferenceManager>()
				.Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.Lat_Long)))
				.Return(new NGValue("1234"));
			// Any internal ID lookup returns an NGValue wrapping an empty string.
			Mocked<ICrossReferenceManager>()
				.Stub(xrf => xrf.FindInternalID(Arg<string>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
				.Return(new NGValue(""));

			Mocked<ILookup>().Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything)).Return("1.2.3.4");
			Mocked<ILookup>().Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything)).Return(1);

			// The policy mock reports level "P" and is returned as the practice rule for any
			// arguments.
			Mocked<IHieConsentPolicy>().Stub(rule => rule.LevelCode).Return("P");
			Mocked<IHieConsentManager>().Stub(manager => manager.GetPracticeConsentRule(Arg<string>.Is.Anything, Arg<int>.Is.Anything, Arg<ConsentType>.Is.Anything)).Return(Mocked<IHieConsentPolicy>());
			// HasConsent is stubbed to true for every argument combination, so consent does not
			// block the retrieval.
			Mocked<IHieConsentManager>().Stub(consentManager => consentManager.HasConsent(Arg<string>.Is.Anything, Arg<string>.Is.Anything,
					Arg<Guid>.Is.Anything, Arg<int>.Is.Anything, Arg<ConsentType>.Is.Anything)).Return(true);

			var xdsService = Mocked<IXdsService>();
			// A single metadata entry with random values gives the search exactly one document to
			// act on.
			var findAvailableDocumentsResponse = new FindAvailableDocumentsResponse(ServiceStatus.Success) { Value = new AvailableDocumentsDto() { DocumentMetadatas = new DocumentMetadata().WithRandomValues().AsList() } };
			xdsService.Stub(xdsService1 => xdsService1.FindAvailableDocuments(Arg<FindAvailableDocumentsRequest>.Is.Anything))
				.Return(findAvailableDocumentsResponse);
			// The retrieval responds with a Failure status, which is the failing step this fixture
			// exercises.
			xdsService.Stub(xdsService1 => xdsService1.RetrieveDocument(Arg<RetrieveDocumentRequest>.Is.Anything))
				.Return(new RetrieveDocumentsResponse(ServiceStatus.Failure));

			mockedGalraNoService = Mocked<IGalraNoService>();

			// Both service lookups go through the factory, so these stubs are how the logic
			// obtains the XDS mock and the GalraNo mock.
			Mocked<IHieGatewayServiceFactory>().Stub(factory => factory.GetService<IXdsService>()).Return(xdsService);
			Mocked<IHieGatewayServiceFactory>().Stub(factory => factory.GetService<IGalraNoService>()).Return(mockedGalraNoService);
		}

		[Test]
		public void Should_not_call_GalraNoService_StoreDocument()
		{
			// Passes only if StoreHieDocument received no call with any request.
			mockedGalraNoService.AssertWasNotCalled(galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Is.Anything));
		}
	}

	[TestFixture]
	[ContextExpectedException(typeof(Exception))]
	public class When_RetrieveDocumentAndAssociationMetadata_fails : When_using_QueryAndRetrieveDocumentsBusinessLogic
	{
		protected override void SetAgentOptions()
		{
			base.SetAgentOptions();
			// Setting this agent option to "Yes" is what distinguishes this fixture from the plain
			// RetrieveDocument case.
			AgentInfo.Options["Include_Document_Relationship"] = new NGValue("Yes");
		}

		protected override void SetupQueueEntry()
		{
			QueueEntry.PersonID = Guid.NewGuid();
			QueueEntry.PracticeID = "0001";
			QueueEntry.ProviderID = Guid.NewGuid();
		}

		public override void SetupMocks()
		{
			base.SetupMocks();

			Mocked<ICrossReferenceManager>()
				.Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.Lat_Long)))
				.Return(new NGValue("1234"));

			Mocked<ILookup>().Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything)).Return("1.2.3.4");
			Mocked<ILookup>().Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything)).Return(1);

			Mocked<IHieConsentPolicy>().Stub(rule => rule.LevelCode).Return("P");
			Mocked<IHieConsentManager>().Stub(manager => manager.GetPracticeConsentRule(Arg<string>.Is.Anything, Arg<int>.Is.Anything, Arg<ConsentType>.Is.Anything)).Return(Mocked<IHieConsentPolicy>());
			Mocked<IHieConsentManager>().Stub(consentManager => consentManager.HasConsent(Arg<string>.Is.Anything, Arg<string>.Is.Anything,
					Arg<Guid>.Is.Anything, Arg<int>.Is.Anything, Arg<ConsentType>.Is.Anything)).Return(true);

			var xdsService = Mocked<IXdsService>();
			xdsService.Stub(xdsService1 => xdsService1.FindAvailableDocuments(Arg<FindAvailableDocumentsRequest>.Is.Anything))
				.Return(new FindAvailableDocumentsResponse(ServiceStatus.Success,
					new AvailableDocumentsDto { DocumentMetadatas = new List<DocumentMetadata>() { new DocumentMetadata() } }));

			xdsService.Stub(xdsService1 => xdsService1.RetrieveDocumentAndAssociationMetadata(Arg<RetrieveDocumentAndAssociationMetadataRequest>.Is.Anything))
				.Return(new RetrieveDocumentMetadataResponse(ServiceStatus.Failure, new AvailableDocumentsDto(), "FAIL"));

			Mocked<IHieGatewayServiceFactory>().Stub(factory => factory.GetService<IXdsService>()).Return(xdsService);
		}

		[Test]
		public void Should_throw_Exception()
		{
            // The expected text substitutes "FAIL" into the template, giving "Querying for
            // documents and associations failed: FAIL".
            Assert.That(CaughtException.Message, Is.EqualTo("Querying for documents and associations failed: {0}".FormatString("FAIL")));
		}
	}
}
