/*
 * Tests the QueryAndRetrieveDocuments business logic against one queue item, using Rhino Mocks and
 * a database helper. The overridden hooks set agent options, fill the queue entry, and set
 * expectations on the cross-reference, lookup, consent and HIE gateway collaborators. No test runs
 * the logic itself: each test verifies expectations or reads arguments from calls already recorded
 * on the mocks. Fields such as the XDS mock, the expected user context and the canned find
 * response are shared between setup and the tests, so the assertions compare against the same
 * objects the mocks returned. A database user is created per run and removed in TearDown together
 * with the workflow tasks the test checks for.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq.Expressions;
using GalraNo.Core;
using GalraNo.Core.Extensions;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.DataContracts;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using Rhino.Mocks;
using CrossReferenceType = GalraNo.Interfaces.Common.CrossReferenceManager.CrossReferenceType;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class When_processing_QueryAndRetrieveDocuments_QueueItem : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// Returned by the provider lookup and expected as the string "1" in every request's
        /// UserContext.
        /// </summary>
        private const int UserId = 1;
        /// <summary>
        /// Returned by GetEnterpriseID and also placed on the queue entry, so both sources give the
        /// same enterprise.
        /// </summary>
        private const string EnterpriseId = "00001";
        /// <summary>
        /// Each document id gets its own cross-reference, RetrieveDocument and StoreHieDocument
        /// expectation, so both documents must be processed for verification to pass.
        /// </summary>
        private const string DocumentId1 = "1.1";
        private const string DocumentId2 = "1.2";
        /// <summary>
        /// Shared by both documents and asserted on every retrieve request.
        /// </summary>
        private const string RepositoryId = "3.4";
        private const string HomeCommunityId = "5.6";
        /// <summary>
        /// Set as the agent's ExternalSystemID and used three ways: as the int 2222 in consent
        /// calls, as the system argument of the class code lookups, and as
        /// UserContext.ExternalSystemId.
        /// </summary>
        private const string DefaultRhioExternalSystemId = "2222";

        private readonly DomainPatientId expectedMasterPatientId = new DomainPatientId("1234")
                                                                   {
                                                                       AssigningAuthority =
                                                                           new AssigningAuthority("1.2.3.4")
                                                                   };

        /// <summary>
        /// Created in SetupXdsServiceExpectations and handed out by the factory mock. The tests
        /// verify it and read the arguments of its recorded calls.
        /// </summary>
        private IXdsService mockedXdsService;
        private IGalraNoService mockedGalraNoService;
        /// <summary>
        /// Built once during setup and compared by value with the UserContext of every request the
        /// tests read.
        /// </summary>
        private UserContextDto expectedUserContext;
        /// <summary>
        /// Kept so the StoreHieDocument test can build its expected requests from the same metadata
        /// the mock returned.
        /// </summary>
        private FindAvailableDocumentsResponse findAvailableDocumentsResponse;
        private RetrieveDocumentMetadataResponse retrieveDocumentMetadataResponse;
        /// <summary>
        /// Database id of the user linked to the queue entry's provider. It is used for the
        /// workflow task check and removed in TearDown.
        /// </summary>
        private int providerUserId;

        /// <summary>
        /// Base options are applied first, so these entries replace any base values under the same
        /// keys.
        /// </summary>
        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();

            // Each class code in this list needs a matching FindCodingSystemCode expectation
            // below. The find request must contain exactly these two codes, in this order.
            AgentInfo.Options["Xds_Class_Code_Inclusion_List"] = new NGValue(new ArrayList
                                                                             {
                                                                                 "classCode1",
                                                                                 "classCode2"
                                                                             });
            // The find test expects CreationTimeFrom to fall on the same year, month and day as
            // one month before now.
            AgentInfo.Options["Xds_Document_Creation_TimeFrame"] = new NGValue("LastMonth");
            AgentInfo.Options["Include_Document_Relationship"] = new NGValue("Yes");
            // Read later by the consent expectations through Convert.ToInt32, so it must stay
            // numeric.
            AgentInfo.ExternalSystemID = DefaultRhioExternalSystemId;
        }

        /// <summary>
        /// Each helper adds expectations to a separate mocked collaborator. Most read QueueEntry or
        /// AgentInfo values when they run, so those must already be filled in.
        /// </summary>
        public override void SetupMocks()
        {
            SetupCrossReferenceExpectations();
            SetupLookupExpectations();
            SetupConsentManagerExpectations();
            SetupHieGatewayExpectations();
        }

        private void SetupCrossReferenceExpectations()
        {
            // Any patient value asked for as a MasterPatientID gives "1234", the bare id of
            // expectedMasterPatientId.
            Mocked<ICrossReferenceManager>()
                .Expect(xrf => xrf.FindExternalID(
                    Arg<NGValue>.Is.Anything,
                    Arg<CrossReferenceType>.Is.Equal(CrossReferenceType.MasterPatientID)))
                .Return(new NGValue(expectedMasterPatientId.Id));

            // An empty internal id is returned for each document id. The tests below expect both
            // documents to go on to be retrieved and stored.
            Mocked<ICrossReferenceManager>()
                .Expect(xrf => xrf.FindInternalID(
                    Arg<string>.Is.Equal(DocumentId1),
                    Arg<CrossReferenceType>.Is.Equal(CrossReferenceType.XdsDocumentReferenceID)))
                .Return(new NGValue(""));

            Mocked<ICrossReferenceManager>()
                .Expect(xrf => xrf.FindInternalID(
                    Arg<string>.Is.Equal(DocumentId2),
                    Arg<CrossReferenceType>.Is.Equal(CrossReferenceType.XdsDocumentReferenceID)))
                .Return(new NGValue(""));
        }

        private void SetupLookupExpectations()
        {
            // The argument is read from the agent options when the expectation is built, not when
            // the call is made. The returned OID is the assigning authority expected on the master
            // patient id.
            Mocked<ILookup>()
                .Expect(lookup => lookup.GetExternalSystemOid(
                    Arg<string>.Is.Equal(AgentInfo.Options["External_System_Name"].GetString())))
                .Return(expectedMasterPatientId.AssigningAuthority.Id);

            // Maps the queue entry's provider Guid to UserId 1, which becomes UserContext.UserId.
            Mocked<ILookup>()
                .Expect(lookup => lookup.GetUserIDFromProviderIDSelf(
                    Arg<Guid>.Is.Equal(QueueEntry.ProviderID)))
                .Return(UserId);

            // A plain argument, with no Arg constraint, is matched by equality. Repeat.Times(6)
            // sets the expected call count that Should_use_lookup verifies.
            Mocked<ILookup>()
                .Expect(lookup => lookup.GetEnterpriseID(
                    QueueEntry.PracticeID))
                .Return(EnterpriseId)
                .Repeat.Times(6);

            // The third argument names the code category. The returned code and scheme name are
            // expected in the request as "classCode1^^classCode1Scheme", that is the code, two
            // carets and the scheme name.
            Mocked<ILookup>()
                .Expect(lookup => lookup.FindCodingSystemCode(
                    Arg<string>.Is.Equal("classCode1"),
                    Arg<string>.Is.Equal(DefaultRhioExternalSystemId),
                    Arg<string>.Is.Equal("XdsClassCode")))
                .Return(new CodingSystemCode
                        {
                            Code = "classCode1", CodingSystem = new CodingSystem {Name = "classCode1Scheme"}
                        });

            Mocked<ILookup>()
                .Expect(lookup => lookup.FindCodingSystemCode(
                    Arg<string>.Is.Equal("classCode2"),
                    Arg<string>.Is.Equal(DefaultRhioExternalSystemId),
                    Arg<string>.Is.Equal("XdsClassCode")))
                .Return(new CodingSystemCode
                        {
                            Code = "classCode2", CodingSystem = new CodingSystem {Name = "classCode2Scheme"}
                        });
        }

        private void SetupConsentManagerExpectations()
        {
            // Stub rather than Expect, so LevelCode returns "P" whenever it is read but is never
            // verified. The stubbed policy is what GetPracticeConsentRule returns.
            Mocked<IHieConsentPolicy>()
                .Stub(rule => rule.LevelCode)
                .Return("P");

            // The external system id goes through Convert.ToInt32 here, so "2222" is matched as
            // the int 2222.
            Mocked<IHieConsentManager>()
                .Expect(manager => manager.GetPracticeConsentRule(
                    Arg<string>.Is.Equal(QueueEntry.PracticeID),
                    Arg<int>.Is.Equal(Convert.ToInt32(AgentInfo.ExternalSystemID)),
                    Arg<ConsentType>.Is.Equal(ConsentType.QueryRetrieve)))
                .Return(Mocked<IHieConsentPolicy>());

            // Consent is granted only for this exact enterprise, practice, person, system and
            // consent type. Any other argument values do not match the expectation.
            Mocked<IHieConsentManager>()
                .Expect(manager => manager.HasConsent(
                    Arg<string>.Is.Equal(QueueEntry.EnterpriseID),
                    Arg<string>.Is.Equal(QueueEntry.PracticeID),
                    Arg<Guid>.Is.Equal(QueueEntry.PersonID),
                    Arg<int>.Is.Equal(Convert.ToInt32(AgentInfo.ExternalSystemID)),
                    Arg<ConsentType>.Is.Equal(ConsentType.QueryRetrieve)))
                .Return(true);
        }

        /// <summary>
        /// The service mocks and user context are built before the factory expectations. Return
        /// captures the field values at that moment, so in the other order the factory would return
        /// null.
        /// </summary>
        private void SetupHieGatewayExpectations()
        {
            SetupExpectedUserContext();
            SetupXdsServiceExpectations();
            SetupGalraNoServiceExpectations();

            Mocked<IHieGatewayServiceFactory>()
                .Expect(factory => factory.GetService<IXdsService>())
                .Return(mockedXdsService);

            Mocked<IHieGatewayServiceFactory>()
                .Expect(factory => factory.GetService<IGalraNoService>())
                .Return(mockedGalraNoService);
        }

        private void SetupExpectedUserContext()
        {
            // AppIdentifier is expected to be null. UserId is the lookup result 1 rendered as "1".
            // Every request test compares UserContext with this object by value.
            expectedUserContext = new UserContextDto
                                  {
                                      EnterpriseId = QueueEntry.EnterpriseID,
                                      PracticeId = QueueEntry.PracticeID,
                                      AppIdentifier = null,
                                      ExternalSystemId = DefaultRhioExternalSystemId,
                                      UserId = UserId.ToString(),
                                      PersonId = QueueEntry.PersonID
                                  };
        }

        private void SetupXdsServiceExpectations()
        {
            mockedXdsService = Mocked<IXdsService>();

            // Two metadata entries that differ only in DocumentId and SourceId. CreationDate is
            // today at midnight, built from year, month and day.
            findAvailableDocumentsResponse = new FindAvailableDocumentsResponse(ServiceStatus.Success)
                                             {
                                                 Status = ServiceStatus.Success,
                                                 Message = "",
                                                 Value = new AvailableDocumentsDto
                                                         {
                                                             DocumentMetadatas = new List<DocumentMetadata>
                                                                                 {
                                                                                     new DocumentMetadata
                                                                                     {
                                                                                         Authors =
                                                                                             new List<Author>
                                                                                             {
                                                                                                 new Author(
                                                                                                     "last, first",
                                                                                                     "institution",
                                                                                                     "role",
                                                                                                     "speciality")
                                                                                             },
                                                                                         DocumentId = DocumentId1,
                                                                                         CreationDate =
                                                                                             new DateTime(
                                                                                             DateTime.Now.Year,
                                                                                             DateTime.Now.Month,
                                                                                             DateTime.Now.Day),
                                                                                         FormatCode =
                                                                                             new CodeDto("formatCode",
                                                                                                         "formatCode",
                                                                                                         "formatCode"),
                                                                                         Description = "description",
                                                                                         TypeCode = new CodeDto(
                                                                                             "typeCode", "typeCode",
                                                                                             "typeCode"),
                                                                                         RepositoryId = RepositoryId,
                                                                                         HomeCommunityId = HomeCommunityId,
                                                                                         SourceId = "1.2.3.4"
                                                                                     },
                                                                                     new DocumentMetadata
                                                                                     {
                                                                                         Authors =
                                                                                             new List<Author>
                                                                                             {
                                                                                                 new Author(
                                                                                                     "last, first",
                                                                                                     "institution",
                                                                                                     "role",
                                                                                                     "speciality")
                                                                                             },
                                                                                         DocumentId = DocumentId2,
                                                                                         CreationDate =
                                                                                             new DateTime(
                                                                                             DateTime.Now.Year,
                                                                                             DateTime.Now.Month,
                                                                                             DateTime.Now.Day),
                                                                                         FormatCode =
                                                                                             new CodeDto("formatCode",
                                                                                                         "formatCode",
                                                                                                         "formatCode"),
                                                                                         Description = "description",
                                                                                         TypeCode = new CodeDto(
                                                                                             "typeCode", "typeCode",
                                                                                             "typeCode"),
                                                                                         RepositoryId = RepositoryId,
                                                                                         HomeCommunityId = HomeCommunityId,
                                                                                         SourceId = "1.2.3.5"
                                                                                     }
                                                                                 }
                                                         }
                                             };

            // Reuses the same DocumentMetadatas list object as the find response rather than a
            // second list.
            retrieveDocumentMetadataResponse = new RetrieveDocumentMetadataResponse(ServiceStatus.Success)
                                               {
                                                   Status = ServiceStatus.Success,
                                                   Message = "",
                                                   Value = new AvailableDocumentsDto
                                                           {
                                                               DocumentMetadatas =
                                                                   findAvailableDocumentsResponse.Value.
                                                                       DocumentMetadatas
                                                           }
                                               };

// ReSharper disable PossibleNullReferenceException
#pragma warning disable 168
            mockedXdsService.Expect(xds => xds.FindAvailableDocuments(Arg<FindAvailableDocumentsRequest>.Is.Anything))
                .Return(findAvailableDocumentsResponse);

            // Any metadata request returns both documents again.
            mockedXdsService.Expect(
                xds => xds.RetrieveDocumentAndAssociationMetadata(Arg<RetrieveDocumentAndAssociationMetadataRequest>.Is.Anything))
                .Return(retrieveDocumentMetadataResponse);

            // The match looks only at the first entry of Documents. Each matching call returns one
            // document with a one-byte content and the same id.
            mockedXdsService.Expect(
                xds => xds.RetrieveDocument(
                               Arg<RetrieveDocumentRequest>.Matches(
                                   request => request.Documents[0].DocumentId == DocumentId1)))
                .Return(new RetrieveDocumentsResponse(ServiceStatus.Success)
                        {Value = new List<RetrieveDocumentDto> {new RetrieveDocumentDto {Content = new byte[1], DocumentId = DocumentId1}}});

            mockedXdsService.Expect(
                xds => xds.RetrieveDocument(
                               Arg<RetrieveDocumentRequest>.Matches(
                                   request => request.Documents[0].DocumentId == DocumentId2)))
                .Return(new RetrieveDocumentsResponse(ServiceStatus.Success)
                        {Value = new List<RetrieveDocumentDto> {new RetrieveDocumentDto {Content = new byte[1], DocumentId = DocumentId2}}});
#pragma warning restore 168
// ReSharper restore PossibleNullReferenceException
        }

        private void SetupGalraNoServiceExpectations()
        {
            mockedGalraNoService = Mocked<IGalraNoService>();

            // One response instance is returned for both StoreHieDocument calls.
            var defaultResponse = new StoreHieDocumentResponse(ServiceStatus.Success);

            // Matched by DocumentUniqueId, so each document must be stored once for
            // VerifyAllExpectations to pass.
            mockedGalraNoService.Expect(galraNoService =>
                                        galraNoService.StoreHieDocument(
                                            Arg<StoreHieDocumentRequest>.Matches(
                                                request => request.DocumentUniqueId == DocumentId1)))
                .Return(defaultResponse);

            mockedGalraNoService.Expect(galraNoService =>
                                        galraNoService.StoreHieDocument(
                                            Arg<StoreHieDocumentRequest>.Matches(
                                                request => request.DocumentUniqueId == DocumentId2))).Return(
                                                    defaultResponse);
        }

        /// <summary>
        /// PersonID and ProviderID are new Guids on every run. The mock expectations match them
        /// only because they read these values after this method has filled them in.
        /// </summary>
        protected override void SetupQueueEntry()
        {
            QueueEntry.PersonID = Guid.NewGuid();
            QueueEntry.PracticeID = "0001";
            QueueEntry.EnterpriseID = EnterpriseId;
            QueueEntry.ProviderID = Guid.NewGuid();

            // Adds a database user linked to the provider Guid, named from the helper last name
            // plus "_QAR". The returned id is kept for the workflow assertion and TearDown.
            providerUserId = DBHelpers.AddUserToProvider(AgentInfo, QueueEntry.ProviderID.ToString(),
                                   Helpers.LastName + "_QAR");
        }

        [Test]
        public void Should_use_cross_reference()
        {
            // Fails unless the master patient lookup and both document id lookups were each called
            // as set up.
            Mocked<ICrossReferenceManager>().VerifyAllExpectations();
        }

        [Test]
        public void Should_use_lookup()
        {
            // Also checks the six GetEnterpriseID calls set by Repeat.Times.
            Mocked<ILookup>().VerifyAllExpectations();
        }

        [Test]
        public void Should_check_consent()
        {
            // Covers GetPracticeConsentRule and HasConsent. The LevelCode stub is not part of this
            // check.
            Mocked<IHieConsentManager>().VerifyAllExpectations();
        }

        [Test]
        public void Should_use_HieGatewayServiceFactory()
        {
            // Both GetService calls on the factory must have been made.
            Mocked<IHieGatewayServiceFactory>().VerifyAllExpectations();
        }

        [Test]
        public void Should_use_XdsService()
        {
            // Verifies all five XDS expectations, including one RetrieveDocument call per document
            // id.
            mockedXdsService.VerifyAllExpectations();
        }

        [Test]
        public void Should_call_XdsService_with_FindAvailableDocuments_request()
        {
#pragma warning disable 168
            // The argument in the lambda only identifies the method. [0][0] is the first argument
            // of the first recorded call.
            var actualRequest =
                    (FindAvailableDocumentsRequest)
                    mockedXdsService.GetArgumentsForCallsMadeOn(
                        xds => xds.FindAvailableDocuments((FindAvailableDocumentsRequest) null))[0][0];
#pragma warning restore 168

            // Only the date parts are compared, so the time of day is ignored. AddMonths clamps to
            // month end, so on 31 March the expected day is the last day of February.
            DateTime expectedCreationTimeFrom = DateTime.Now.AddMonths(-1);

            actualRequest.ClassCodes.ShouldHaveCountOf(2);
            // The two list entries are joined in list order.
            actualRequest.ClassCodes[0].ShouldBeEqualTo("classCode1^^classCode1Scheme");
            actualRequest.ClassCodes[1].ShouldBeEqualTo("classCode2^^classCode2Scheme");
            (actualRequest.CreationTimeFrom.Value).Month.ShouldBeEqualTo(expectedCreationTimeFrom.Month);
            (actualRequest.CreationTimeFrom.Value).Year.ShouldBeEqualTo(expectedCreationTimeFrom.Year);
            (actualRequest.CreationTimeFrom.Value).Day.ShouldBeEqualTo(expectedCreationTimeFrom.Day);
            // Covers every field of the context. The next line separately confirms the external
            // system id "2222".
            actualRequest.UserContext.ShouldBeEqualByValueTo(expectedUserContext);
            actualRequest.MasterPatientId.ShouldBeEqualByValueTo(expectedMasterPatientId);
            actualRequest.UserContext.ExternalSystemId.ShouldBeEqualTo(DefaultRhioExternalSystemId);

            // Reads the database directly to check that a workflow task with this name was created
            // for the provider's user.
            Assert.IsTrue(DBHelpers.IsWorkflowTasked(providerUserId, "QAR_UT_Document_Was_Received"));
        }

        /// <summary>
        /// Runs after every test and removes the user and workflow tasks, so each run's
        /// AddUserToProvider and IsWorkflowTasked start clean.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            DBHelpers.RemoveUser(AgentInfo, providerUserId);
            DBHelpers.RemoveWorkflowTasks(AgentInfo.CreateDBClient(), "QAR_UT_Document_Was_Received");
        }

        [Test]
        public void Should_callXdsService_with_RetrieveDocumentAndAssociationMetadata()
        {
#pragma warning disable 168
            // The metadata request is expected to carry both documents in the same order as the
            // find response.
            var actualRequest =
                    (RetrieveDocumentAndAssociationMetadataRequest)
                    mockedXdsService.GetArgumentsForCallsMadeOn(
                        xds => xds.RetrieveDocumentAndAssociationMetadata(null))[0][0];
#pragma warning restore 168

            actualRequest.DocumentMetadataInfos.ShouldHaveCountOf(2);
            actualRequest.DocumentMetadataInfos[0].DocumentId.ShouldBeEqualTo(DocumentId1);
            actualRequest.DocumentMetadataInfos[1].DocumentId.ShouldBeEqualTo(DocumentId2);
            actualRequest.DocumentMetadataInfos[0].HomeCommunityId.ShouldBeEqualTo(HomeCommunityId);
            actualRequest.DocumentMetadataInfos[1].HomeCommunityId.ShouldBeEqualTo(HomeCommunityId);
            actualRequest.UserContext.ShouldBeEqualByValueTo(expectedUserContext);
            actualRequest.UserContext.ExternalSystemId.ShouldBeEqualTo(DefaultRhioExternalSystemId);
        }

        [Test]
        public void Should_call_XdsService_with_RetrieveDocument_two_requests()
        {
#pragma warning disable 168
            // [0] and [1] select the first and second recorded calls. The test therefore relies on
            // the documents being retrieved in metadata order.
            RetrieveDocumentRequest actualFirstRequest =
                    (RetrieveDocumentRequest)
                    mockedXdsService.GetArgumentsForCallsMadeOn(xds => xds.RetrieveDocument(null))[0][0];

            actualFirstRequest.UserContext.ShouldBeEqualByValueTo(expectedUserContext);
            // Each retrieve call carries exactly one document, not both together.
            actualFirstRequest.Documents.ShouldHaveCountOf(1);
            actualFirstRequest.Documents[0].DocumentId.ShouldBeEqualTo(DocumentId1);
            actualFirstRequest.Documents[0].RepositoryId.ShouldBeEqualTo(RepositoryId);
            actualFirstRequest.Documents[0].HomeCommunityId.ShouldBeEqualTo(HomeCommunityId);

            var actualSecondRequest =
                    (RetrieveDocumentRequest)
                    mockedXdsService.GetArgumentsForCallsMadeOn(xds => xds.RetrieveDocument(null))[1][0];
#pragma warning restore 168

            actualSecondRequest.UserContext.ShouldBeEqualByValueTo(expectedUserContext);
            actualSecondRequest.Documents.ShouldHaveCountOf(1);
            actualSecondRequest.Documents[0].DocumentId.ShouldBeEqualTo(DocumentId2);
            actualSecondRequest.Documents[0].RepositoryId.ShouldBeEqualTo(RepositoryId);
            actualSecondRequest.Documents[0].HomeCommunityId.ShouldBeEqualTo(HomeCommunityId);
        }

        [Test]
        public void Should_call_GalraNoService_StoreHieDocument_with_two_requests()
        {
            // The argument constraint only identifies the method. [0][0] is the request of the
            // first store call.
            var actualFirstRequest =
                (StoreHieDocumentRequest)
                Mocked<IGalraNoService>().
                    GetArgumentsForCallsMadeOn(
                        galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Is.Anything))[0]
                    [0];

            actualFirstRequest.UserContext.ShouldBeEqualByValueTo(expectedUserContext);

            // Expected values come from the first metadata entry the XDS mock returned.
            DocumentMetadata documentMetadata = findAvailableDocumentsResponse.Value.DocumentMetadatas[0];


            // CreationDate is nullable and set in setup. It is rebuilt from year, month and day,
            // which equals the midnight value stored there.
            DateTime creationDate = documentMetadata.CreationDate.Value;
            // AuthorName and Content are expected to be null. FormatCode and TypeCode take the
            // Code of each CodeDto, and Title takes Description.
            StoreHieDocumentRequest expected = new StoreHieDocumentRequest
            {
                AuthorName = null,
                Content = null,
                CreationDate = new DateTime(creationDate.Year, creationDate.Month, creationDate.Day),
                DocumentUniqueId = documentMetadata.DocumentId,
                FormatCode = documentMetadata.FormatCode.Code,
                PersonId = QueueEntry.PersonID,
                ProviderId = QueueEntry.ProviderID,
                Title = documentMetadata.Description,
                TypeCode = documentMetadata.TypeCode.Code,
                UserContext = expectedUserContext
            };

            actualFirstRequest.ShouldBeEqualByValueTo(expected);

            var actualSecondRequest =
                (StoreHieDocumentRequest)
                Mocked<IGalraNoService>().
                    GetArgumentsForCallsMadeOn(
                        galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Is.Anything))[1]
                    [0];

            // Same construction for the second document, which must be the second store call.
            documentMetadata = findAvailableDocumentsResponse.Value.DocumentMetadatas[1];


            creationDate = documentMetadata.CreationDate.Value;
            expected = new StoreHieDocumentRequest
            {
                AuthorName = null,
                Content = null,
                CreationDate = new DateTime(creationDate.Year, creationDate.Month, creationDate.Day),
                DocumentUniqueId = documentMetadata.DocumentId,
                FormatCode = documentMetadata.FormatCode.Code,
                PersonId = QueueEntry.PersonID,
                ProviderId = QueueEntry.ProviderID,
                Title = documentMetadata.Description,
                TypeCode = documentMetadata.TypeCode.Code,
                UserContext = expectedUserContext
            };

            // Compared by value, including the nested expectedUserContext.
            actualSecondRequest.ShouldBeEqualByValueTo(expected);
        }
    }
}
