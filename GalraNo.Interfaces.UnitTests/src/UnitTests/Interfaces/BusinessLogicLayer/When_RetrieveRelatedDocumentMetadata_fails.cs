/*
 * Builds a test context in which document relationship checking is turned on and the business
 * logic for querying and retrieving documents finds one addendum document. The related-document
 * lookup for that document then reports a Failure status. The three overrides each run a base step
 * first or in its place: the agent option, the queue entry, and the mock stubs. SetupMocks gives
 * fixed answers for the cross-reference, lookup, consent and XDS calls, and hands a single XDS
 * mock to the gateway factory. The single test checks that the exception message carries the
 * "FAIL" text from the failing response.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using GalraNo.Core.Extensions;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
   /// <summary>
   /// The fixture names System.Exception as the expected outcome of the context, and the one test
   /// checks only the message of CaughtException.
   /// </summary>
   [TestFixture]
   [ContextExpectedException(typeof(System.Exception))]
   public class When_RetrieveRelatedDocumentMetadata_fails : When_using_QueryAndRetrieveDocumentsBusinessLogic
   {
      /// <summary>
      /// DocumentId2 and DocumentUuid2 identify the only document the stubs return.
      /// </summary>
      private const string DocumentId2 = "2.2";
      /// <summary>
      /// DocumentUuid1 is used only as that document's AddendumTo value, so the document points at
      /// a parent that no stub ever returns.
      /// </summary>
      private const string DocumentUuid1 = "uuid:2.1";
      private const string DocumentUuid2 = "uuid:2.2";
      /// <summary>
      /// RepositoryId and HomeCommunityId are copied into the document metadata.
      /// </summary>
      private const string RepositoryId = "3.4";
      private const string HomeCommunityId = "5.6";
      /// <summary>
      /// Kept as a field so that its Value object can be passed on to the
      /// RetrieveDocumentAndAssociationMetadata stub.
      /// </summary>
      FindAvailableDocumentsResponse findAvailableDocumentsResponse;

      protected override void SetAgentOptions()
      {
         // Enable document relationship check
         base.SetAgentOptions();
         // The base options are set first, so this assignment replaces any value the base put
         // under this key.
         AgentInfo.Options["Include_Document_Relationship"] = new NGValue("Yes");
      }

      /// <summary>
      /// Replaces the base queue entry setup without calling it.
      /// </summary>
      protected override void SetupQueueEntry()
      {
         // The person and provider get new random GUIDs on each run; every stub below accepts any
         // Guid, so the values never affect which stub answers.
         QueueEntry.PersonID = Guid.NewGuid();
         QueueEntry.PracticeID = "0001";
         QueueEntry.ProviderID = Guid.NewGuid();
      }

      public override void SetupMocks()
      {
         base.SetupMocks();
         // Matches only CrossReferenceType.Location, with any value, so other cross-reference
         // types get no answer from this fixture.
         Mocked<ICrossReferenceManager>().Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything,
                                                                         Arg<GalraNo.Interfaces.Common.CrossReferenceManager.CrossReferenceType>.Is.Equal(
                                                                                                                                                          GalraNo.Interfaces.Common.CrossReferenceManager.
                                                                                                                                                             CrossReferenceType.Location)))
                                         .Return(new NGValue("1234"));

         // Set mock for Lookup object to return external system oid
         Mocked<ILookup>().Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything)).Return("1.2.3.4");
         // Any provider GUID maps to user id 1.
         Mocked<ILookup>().Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything)).Return(1);

         // The policy mock reports level code "P" and is returned for every practice consent rule
         // request, whatever the practice, number or consent type.
         Mocked<IHieConsentPolicy>().Stub(rule => rule.LevelCode).Return("P");
         Mocked<IHieConsentManager>().Stub(manager => manager.GetPracticeConsentRule(Arg<string>.Is.Anything,
                                                                                     Arg<int>.Is.Anything,
                                                                                     Arg<ConsentType>.Is.Anything))
                                     .Return(Mocked<IHieConsentPolicy>());

         // Set mock for Consent manager object to allow consent...
         Mocked<IHieConsentManager>().Stub(consentManager => consentManager.HasConsent(Arg<string>.Is.Anything,
                                                                                       Arg<string>.Is.Anything,
                                                                                       Arg<Guid>.Is.Anything,
                                                                                       Arg<int>.Is.Anything,
                                                                                       Arg<ConsentType>.Is.Anything))
                                     .Return(true);

         // A successful response with an empty message and one document. The document's AddendumTo
         // refers to DocumentUuid1, which sets it up as an addendum whose parent must be looked
         // up.
         findAvailableDocumentsResponse = new FindAvailableDocumentsResponse
                                          {
                                             Status = ServiceStatus.Success,
                                             Message = "",
                                             Value = new AvailableDocumentsDto
                                                     {
                                                        DocumentMetadatas = new List<DocumentMetadata>
                                                                            {
                                                                               new DocumentMetadata
                                                                               {
                                                                                  // CreationDate is today at midnight, because it is
                                                                                  // built only from the year, month and day of
                                                                                  // DateTime.Now.
                                                                                  Authors = new List<Author>
                                                                                            {
                                                                                               new Author("last, first",
                                                                                                          "institution",
                                                                                                          "role",
                                                                                                          "speciality")
                                                                                            },
                                                                                  DocumentId = DocumentId2,
                                                                                  DocumentUuid = DocumentUuid2,
                                                                                  AddendumTo = DocumentUuid1,
                                                                                  CreationDate =
                                                                                     new System.DateTime(System.DateTime.Now.Year,
                                                                                                         System.DateTime.Now.Month,
                                                                                                         System.DateTime.Now.Day),
                                                                                  FormatCode =
                                                                                     new CodeDto("formatCode",
                                                                                                 "formatCode",
                                                                                                 "formatCode"),
                                                                                  Description = "description",
                                                                                  TypeCode = new CodeDto("typeCode", "typeCode", "typeCode"),
                                                                                  RepositoryId = RepositoryId,
                                                                                  HomeCommunityId = HomeCommunityId,
                                                                                  SourceId = "1.2.3.5"
                                                                               }
                                                                            }
                                                     }
                                          };

         // One mock instance gets all three XDS stubs and is then returned by the factory, so
         // every XDS call in the run reaches these stubs.
         IXdsService mockXdsService = Mocked<IXdsService>();

         // Setup mock for FindAvailableDocuments
         mockXdsService.Stub(xdsService => xdsService.FindAvailableDocuments(Arg<FindAvailableDocumentsRequest>.Is.Anything))
                       .Return(findAvailableDocumentsResponse);

         // Returns Success with the same AvailableDocumentsDto object as FindAvailableDocuments,
         // so both calls report the one addendum document.
         mockXdsService.Stub(xdsService => xdsService.RetrieveDocumentAndAssociationMetadata(Arg<RetrieveDocumentAndAssociationMetadataRequest>.Is.Anything))
                       .Return(new RetrieveDocumentMetadataResponse(ServiceStatus.Success, findAvailableDocumentsResponse.Value));
         // Returns a Failure status, an empty AvailableDocumentsDto and the message "FAIL". This
         // response is what the test expects to turn into the exception.
         mockXdsService.Stub(xdsService => xdsService.RetrieveRelatedDocumentMetadata(Arg<RetrieveRelatedDocumentMetadataRequest>.Is.Anything))
                       .Return(new RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Failure, new AvailableDocumentsDto(), "FAIL"));

         // Setup mock for HieGatewayServiceFactory
         Mocked<IHieGatewayServiceFactory>().Stub(factory => factory.GetService<IXdsService>()).Return(mockXdsService);
      }

      [Test]
      public void Should_throw_Exception()
      {
         // The expected text combines the template with "FAIL", the message from the
         // RetrieveRelatedDocumentMetadata stub, which ties the exception to that failing
         // response.
         CaughtException.Message.ShouldBeEqualTo("Querying for related documents failed: {0}".FormatString("FAIL"));
      }
   }
}
