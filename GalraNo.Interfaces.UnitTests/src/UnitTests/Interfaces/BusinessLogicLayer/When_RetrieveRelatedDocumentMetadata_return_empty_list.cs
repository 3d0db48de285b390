/*
 * Builds a test context in which document relationship checking is turned on and the business
 * logic for querying and retrieving documents finds one addendum document. The related-document
 * lookup for it then succeeds but returns no documents. The overrides set the relationship option
 * and fill the queue entry. They also stub the cross-reference, lookup, consent and XDS calls, and
 * return a single XDS mock from the gateway factory. The single test expects an exception that
 * names both the missing parent document and the addendum.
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
using Rhino.Mocks;
using GalraNo.Core.Extensions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
   /// <summary>
   /// System.Exception is named as the expected outcome of the context, and the test reads only the
   /// message of CaughtException.
   /// </summary>
   [TestFixture]
   [ContextExpectedException(typeof(System.Exception))]
   public class When_RetrieveRelatedDocumentMetadata_return_empty_list : When_using_QueryAndRetrieveDocumentsBusinessLogic
   {
      /// <summary>
      /// DocumentId2 and DocumentUuid2 describe the one returned document, and DocumentId2 also
      /// goes into the expected message.
      /// </summary>
      private const string DocumentId2 = "2.2";
      /// <summary>
      /// DocumentUuid1 appears only as AddendumTo. No stubbed response contains a document with
      /// this id, and the test looks for it in the message.
      /// </summary>
      private const string DocumentUuid1 = "uuid:2.1";
      private const string DocumentUuid2 = "uuid:2.2";
      /// <summary>
      /// RepositoryId and HomeCommunityId are only copied into the document metadata.
      /// </summary>
      private const string RepositoryId = "3.4";
      private const string HomeCommunityId = "5.6";
      /// <summary>
      /// Stored in a field so that its Value object can be reused by the
      /// RetrieveDocumentAndAssociationMetadata stub.
      /// </summary>
      FindAvailableDocumentsResponse findAvailableDocumentsResponse;

      protected override void SetAgentOptions()
      {
         // Enable document relationship check
         base.SetAgentOptions();
         // Assigned after the base call, so this value wins over anything the base stored under
         // the same key.
         AgentInfo.Options["Include_Document_Relationship"] = new NGValue("Yes");
      }

      /// <summary>
      /// Overrides the base queue entry setup without calling it.
      /// </summary>
      protected override void SetupQueueEntry()
      {
         // The person and provider GUIDs are new on every run; the stubs match any Guid, so the
         // random values do not change which stub answers.
         QueueEntry.PersonID = Guid.NewGuid();
         QueueEntry.PracticeID = "0001";
         QueueEntry.ProviderID = Guid.NewGuid();
      }

      public override void SetupMocks()
      {
         base.SetupMocks();
         // Answers "1234" only for the Location cross-reference type, with any value; other types
         // have no stub here.
         Mocked<ICrossReferenceManager>().Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything,
                                                                         Arg<GalraNo.Interfaces.Common.CrossReferenceManager.CrossReferenceType>.Is.Equal(
                                                                                                                                                          GalraNo.Interfaces.Common.CrossReferenceManager.
                                                                                                                                                             CrossReferenceType.Location)))
                                         .Return(new NGValue("1234"));
         // Set mock for Lookup object to return external system oid
         Mocked<ILookup>().Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything)).Return("1.2.3.4");
         // Every provider GUID resolves to user id 1.
         Mocked<ILookup>().Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything)).Return(1);

         // A policy mock with level code "P" is returned for any practice consent rule request,
         // and HasConsent below grants consent for any arguments.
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

         // A successful response with an empty message and a single document. Its AddendumTo
         // points at DocumentUuid1, so it is treated as an addendum with a parent to find.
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
                                                                                  // The author, codes and description are fixed sample
                                                                                  // values. CreationDate keeps only today's year,
                                                                                  // month and day, so its time part is midnight.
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

         // One mock instance carries all three XDS stubs and is returned by the factory below, so
         // every XDS call in the run hits these answers.
         IXdsService mockXdsService = Mocked<IXdsService>();

         // Setup mock for FindAvailableDocuments
         mockXdsService.Stub(xdsService => xdsService.FindAvailableDocuments(Arg<FindAvailableDocumentsRequest>.Is.Anything))
                       .Return(findAvailableDocumentsResponse);
         // Returns Success with the same AvailableDocumentsDto object as FindAvailableDocuments,
         // so the metadata retrieval reports the same single addendum.
         mockXdsService.Stub(xdsService => xdsService.RetrieveDocumentAndAssociationMetadata(Arg<RetrieveDocumentAndAssociationMetadataRequest>.Is.Anything))
                       .Return(new RetrieveDocumentMetadataResponse(ServiceStatus.Success, findAvailableDocumentsResponse.Value));
         // Reports Success but with a new, empty AvailableDocumentsDto, so the lookup for the
         // addendum's parent returns nothing. The failure fixture differs here only by a Failure
         // status and the "FAIL" message.
         mockXdsService.Stub(xdsService => xdsService.RetrieveRelatedDocumentMetadata(Arg<RetrieveRelatedDocumentMetadataRequest>.Is.Anything))
                       .Return(new RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Success, new AvailableDocumentsDto()));

         // Setup mock for HieGatewayServiceFactory
         Mocked<IHieGatewayServiceFactory>().Stub(factory => factory.GetService<IXdsService>()).Return(mockXdsService);
      }

      [Test]
      public void Should_throw_Exception()
      {
         // The template receives DocumentUuid1 ("uuid:2.1") as the parent's ExtrinsicObjectId and
         // DocumentId2 ("2.2") as the addendum's UniqueId. The message identifies the parent by
         // its uuid and the addendum by its document id, not by DocumentUuid2.
         CaughtException.Message.ShouldBeEqualTo("Could not find parent document (ExtrinsicObjectId = '{0}') for addendum document (UniqueId = '{1}')."
                                                    .FormatString(DocumentUuid1, DocumentId2));
      }
   }
}
