/*
 * Sets up an addendum case for the query-and-retrieve business logic and checks the calls made on
 * the mocked XDS service. The find call returns only the addendum (DocumentId2, whose AddendumTo
 * points at uuid:2.1), while the related-metadata call returns both the parent (DocumentId1) and
 * the addendum. SetupMocks registers Rhino Mocks expectations for cross-reference, lookup, consent
 * and gateway collaborators, and the gateway factory hands out the XDS and GalraNo mocks prepared
 * in that same pass. The tests read back recorded arguments to confirm that related metadata was
 * requested for the addendum and that documents were retrieved one per call, parent first.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
  using System;
  using System.Collections.Generic;
  using System.Linq;
  using Core;
  using Core.Extensions;
  using Hie.Configuration;
  using Hie.Gateway.Contracts;
  using Hie.Gateway.Contracts.GalraNoServices.DataContracts;
  using Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
  using Hie.Gateway.Contracts.XdsClientServices.DataContracts;
  using Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
  using Hie.TestFramework;
  using GalraNo.Interfaces.BusinessLogicLayer;
  using GalraNo.Interfaces.Common;
  using GalraNo.Interfaces.DataModel;
  using NUnit.Framework;
  using Rhino.Mocks;

  /// <summary>
  /// Overrides the base fixture's hooks for agent options, queue entry and mock expectations to
  /// describe this one case.
  /// </summary>
  [TestFixture]
  public class When_addendum_document_does_not_have_parent : When_using_QueryAndRetrieveDocumentsBusinessLogic
  {
    #region Constants and Fields

    /// <summary>
    /// Returned by the mocked user lookup and expected again, as the string "1", in the user
    /// context of each retrieve request.
    /// </summary>
    private const int UserId = 1;
    private const string EnterpriseId = "00001";
    private const string DocumentId1 = "2.1";
    private const string DocumentId2 = "2.2";
    private const string DocumentUuid1 = "uuid:2.1";
    private const string DocumentUuid2 = "uuid:2.2";
    private const string RepositoryId = "3.4";
    private const string HomeCommunityId = "5.6";
    /// <summary>
    /// Assigned as the agent's external system id; the consent expectations pass it through
    /// Convert.ToInt32, so it has to stay a numeric string (2222).
    /// </summary>
    private const string DefaultRhioExternalSystemId = "2222";

    /// <summary>
    /// Master patient id returned by the cross-reference mock; its assigning authority id is what
    /// the external-system OID lookup returns.
    /// </summary>
    private readonly DomainPatientId expectedMasterPatientId =
      new DomainPatientId("1234") { AssigningAuthority = new AssigningAuthority("1.2.3.4") };

    /// <summary>
    /// Hold the mocks handed out by the gateway factory; the tests read recorded calls from
    /// mockedXdsService.
    /// </summary>
    private IXdsService mockedXdsService;
    private IGalraNoService mockedGalraNoService;
    private UserContextDto expectedUserContext;
    /// <summary>
    /// Canned XDS responses; the metadata response shares its document list with the find response.
    /// </summary>
    private FindAvailableDocumentsResponse findAvailableDocumentsResponse;
    private RetrieveDocumentMetadataResponse retrieveDocumentMetadataResponse;
    private RetrieveRelatedDocumentMetadataResponse retrieveRelatedDocumentMetadataResponse;
    #endregion

    #region Methods

    protected override void SetAgentOptions()
    {
      // Base options are applied first, so the assignments below win for any key the base also
      // sets.
      base.SetAgentOptions();

      this.AgentInfo.Options["Xds_Document_Creation_TimeFrame"] = new NGValue("LastDay");
      this.AgentInfo.Options["Include_Document_Relationship"] = new NGValue("Yes");

      // SetupExpectedUserContext uses the constant directly, so the agent's id and the expected
      // context's id agree only because of this assignment.
      this.AgentInfo.ExternalSystemID = DefaultRhioExternalSystemId;
    }

    public override void SetupMocks()
    {
      base.SetupMocks();

      this.SetupCrossReferenceExpectations();
        this.SetupLookupExpectations();
        this.SetupConsentManagerExpectations();
        this.SetupHieGatewayExpectations();
    }

	private void SetupCrossReferenceExpectations()
	{
		// Any patient value resolves to the master id "1234", but only for the
		// PersonRelatedPatientDBExternal type.
		this.Mocked<ICrossReferenceManager>()
			.Expect(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything,
				Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.PersonRelatedPatientDBExternal)))
			.Return(new NGValue(this.expectedMasterPatientId.Id));

		// The parent id maps to an empty internal id under HieRepositoryDocument; the next
		// expectation does the same for the addendum.
		this.Mocked<ICrossReferenceManager>()
			.Expect(xrf => xrf.FindInternalID(Arg<string>.Is.Equal(DocumentId1), Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.HieRepositoryDocument)))
			.Return(new NGValue(""));

		this.Mocked<ICrossReferenceManager>()
			.Expect(xrf => xrf.FindInternalID(Arg<string>.Is.Equal(DocumentId2), Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.HieRepositoryDocument)))
			.Return(new NGValue(""));
	}

    private void SetupLookupExpectations()
    {
      this.Mocked<ILookup>().Expect(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Equal(this.AgentInfo.Options["External_System_Name"].GetString())))
        .Return(this.expectedMasterPatientId.AssigningAuthority.Id);

      this.Mocked<ILookup>().Expect(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Equal(this.QueueEntry.ProviderID)))
        .Return(UserId);

      // Repeat.Times(6) sets the expected number of enterprise lookups for this practice id to
      // six.
      this.Mocked<ILookup>().Expect(lookup => lookup.GetEnterpriseID(this.QueueEntry.PracticeID))
        .Return(EnterpriseId)
        .Repeat.Times(6);
    }

    private void SetupConsentManagerExpectations()
    {
      // Stubbed rather than expected, so reads of LevelCode are not counted; every read returns
      // "P".
      this.Mocked<IHieConsentPolicy>().Stub(rule => rule.LevelCode).Return("P");

      // The external system id "2222" is converted to 2222 here, so the expectation matches only
      // that integer together with the queue entry's practice and the patient consent type.
      this.Mocked<IHieConsentManager>()
        .Expect(
          manager =>
          manager.GetPracticeConsentRule(
            Arg<string>.Is.Equal(this.QueueEntry.PracticeID), Arg<int>.Is.Equal(Convert.ToInt32(this.AgentInfo.ExternalSystemID)), Arg<ConsentType>.Is.Equal(ConsentType.Patient)))
        .Return(this.Mocked<IHieConsentPolicy>());

      // Consent is granted for the queue entry's enterprise, practice and person under the same
      // external system id.
      this.Mocked<IHieConsentManager>().Expect(
        manager =>
        manager.HasConsent(
          Arg<string>.Is.Equal(this.QueueEntry.EnterpriseID),
          Arg<string>.Is.Equal(this.QueueEntry.PracticeID),
          Arg<Guid>.Is.Equal(this.QueueEntry.PersonID),
          Arg<int>.Is.Equal(Convert.ToInt32(this.AgentInfo.ExternalSystemID)),
          Arg<ConsentType>.Is.Equal(ConsentType.Patient))).Return(true);
    }
    private void SetupHieGatewayExpectations()
    {
      // The two service mocks are assigned before the factory expectations below, because Return
      // reads the field values at that moment; in reverse order the factory would return null.
      SetupExpectedUserContext();
      SetupXdsServiceExpectations();
      SetupGalraNoServiceExpectations();

      this.Mocked<IHieGatewayServiceFactory>()
        .Expect(factory => factory.GetService<IXdsService>())
        .Return(this.mockedXdsService);

      this.Mocked<IHieGatewayServiceFactory>()
        .Expect(factory => factory.GetService<IGalraNoService>())
        .Return(this.mockedGalraNoService);
    }

    private void SetupExpectedUserContext()
    {
      // Built from the queue entry's current values; AppIdentifier is null and UserId is the int
      // constant as a string, since the tests compare this by value with each retrieve request's
      // context.
      this.expectedUserContext = new UserContextDto
      {
        EnterpriseId = this.QueueEntry.EnterpriseID,
        PracticeId = this.QueueEntry.PracticeID,
        AppIdentifier = null,
        ExternalSystemId = DefaultRhioExternalSystemId,
        UserId = UserId.ToString(),
        PersonId = this.QueueEntry.PersonID
      };
    }

    private void SetupXdsServiceExpectations()
    {
      this.mockedXdsService = this.Mocked<IXdsService>();

      // The find result holds only the addendum: DocumentId2 with AddendumTo set to the parent's
      // uuid, uuid:2.1, while the parent itself is absent from this list.
      this.findAvailableDocumentsResponse = new FindAvailableDocumentsResponse(ServiceStatus.Success)
      {
        Status = ServiceStatus.Success,
        Message = string.Empty,
        Value = new AvailableDocumentsDto()
        {
          DocumentMetadatas = new List<DocumentMetadata>()
            {
              new DocumentMetadata
              {
                // The addendum's creation date is today at midnight; the parent in the related
                // response is dated two calendar days earlier.
                Authors = new List<Author> { new Author("last, first", "institution", "role", "speciality") },
                  DocumentId = DocumentId2,
                  DocumentUuid = DocumentUuid2,
                  AddendumTo = DocumentUuid1,
                CreationDate = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day),
                FormatCode = new CodeDto("formatCode", "formatCode", "formatCode"),
                Description = "description",
                TypeCode = new CodeDto("typeCode", "typeCode", "typeCode"),
                RepositoryId = RepositoryId,
                HomeCommunityId = HomeCommunityId,
                SourceId = "1.2.3.5"
              }
            }
        }
      };

      // Reuses the same list instance, so the metadata call reports exactly the addendum again.
      this.retrieveDocumentMetadataResponse = new RetrieveDocumentMetadataResponse(ServiceStatus.Success)
      {
        Status = ServiceStatus.Success,
        Message = string.Empty,
        Value = new AvailableDocumentsDto() { DocumentMetadatas = this.findAvailableDocumentsResponse.Value.DocumentMetadatas }
      };

      // The related-metadata response adds the parent: DocumentId1 first, then the addendum with
      // the same fields as in the find result.
      this.retrieveRelatedDocumentMetadataResponse = new RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Success)
        {
          Status = ServiceStatus.Success,
          Message = string.Empty,
          Value = new AvailableDocumentsDto()
            {
              DocumentMetadatas = new List<DocumentMetadata>
                {
                  new DocumentMetadata
                    {
                      Authors = new List<Author> { new Author("last, first", "institution", "role", "speciality") },
                      DocumentId = DocumentId1,
                      DocumentUuid = DocumentUuid1,
                      CreationDate = new DateTime(DateTime.Now.AddDays(-2).Year, DateTime.Now.AddDays(-2).Month, DateTime.Now.AddDays(-2).Day),
                      FormatCode = new CodeDto("formatCode", "formatCode", "formatCode"),
                      Description = "description",
                      TypeCode = new CodeDto("typeCode", "typeCode", "typeCode"),
                      RepositoryId = RepositoryId,
                      HomeCommunityId = HomeCommunityId,
                      SourceId = "1.2.3.4"
                    },
                  new DocumentMetadata
                    {
                      Authors = new List<Author> { new Author("last, first", "institution", "role", "speciality") },
                      DocumentId = DocumentId2,
                      DocumentUuid = DocumentUuid2,
                      AddendumTo = DocumentUuid1,
                      CreationDate = new DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day),
                      FormatCode = new CodeDto("formatCode", "formatCode", "formatCode"),
                      Description = "description",
                      TypeCode = new CodeDto("typeCode", "typeCode", "typeCode"),
                      RepositoryId = RepositoryId,
                      HomeCommunityId = HomeCommunityId,
                      SourceId = "1.2.3.5"
                    }
                }
            }
        };

      // All three metadata calls accept any request; argument checks are left to the tests.
      this.Mocked<IXdsService>()
        .Expect(xds => xds.FindAvailableDocuments(Arg<FindAvailableDocumentsRequest>.Is.Anything))
        .Return(this.findAvailableDocumentsResponse);

      this.Mocked<IXdsService>()
        .Expect(xds => xds.RetrieveDocumentAndAssociationMetadata(Arg<RetrieveDocumentAndAssociationMetadataRequest>.Is.Anything))
        .Return(this.retrieveDocumentMetadataResponse);

      this.Mocked<IXdsService>()
        .Expect(xds => xds.RetrieveRelatedDocumentMetadata(Arg<RetrieveRelatedDocumentMetadataRequest>.Is.Anything))
        .Return(this.retrieveRelatedDocumentMetadataResponse);

        // Each retrieve expectation matches on the first document id in the request and returns
        // one one-byte document with that id, so the parent's request gets the parent's response.
        var response = new RetrieveDocumentsResponse(ServiceStatus.Success)
          {
            Value = new RetrieveDocumentDto { Content = new byte[1], DocumentId = DocumentId1 }.AsList()
          };
      this.Mocked<IXdsService>()
        .Expect(xds => xds.RetrieveDocument(Arg<RetrieveDocumentRequest>.Matches(request => request.Documents[0].DocumentId == DocumentId1)))
        .Return(response);

      // The variable is reassigned only after the first expectation has taken its value, so each
      // expectation keeps its own response object.
      response = new RetrieveDocumentsResponse(ServiceStatus.Success)
      {
        Value = new RetrieveDocumentDto { Content = new byte[1], DocumentId = DocumentId2 }.AsList()
      };
      this.Mocked<IXdsService>()
        .Expect(xds => xds.RetrieveDocument(Arg<RetrieveDocumentRequest>.Matches(request => request.Documents[0].DocumentId == DocumentId2)))
        .Return(response);
    }

    private void SetupGalraNoServiceExpectations()
    {
      this.mockedGalraNoService = this.Mocked<IGalraNoService>();
      // One success response serves both store calls.
      GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.StoreHieDocumentResponse response = new GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts.StoreHieDocumentResponse(GalraNo.Hie.Gateway.Contracts.ServiceStatus.Success);

      // Store expectations match on DocumentUniqueId, so one call is expected for the parent and
      // one for the addendum.
      this.Mocked<IGalraNoService>().Expect(galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Matches(request => request.DocumentUniqueId == DocumentId1)))
        .Return(response);
      this.Mocked<IGalraNoService>().Expect(galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Matches(request => request.DocumentUniqueId == DocumentId2)))
        .Return(response);
    }
    /// <summary>
    /// Person and provider ids are fresh Guids on each setup; the expectations read them back from
    /// QueueEntry rather than from constants.
    /// </summary>
    protected override void SetupQueueEntry()
    {
      this.QueueEntry.PersonID = Guid.NewGuid();
      this.QueueEntry.PracticeID = "0001";
      this.QueueEntry.EnterpriseID = EnterpriseId;
      this.QueueEntry.ProviderID = Guid.NewGuid();
    }

    [Test]
    public void Should_call_XdsService_with_RetrieveRelatedDocumentMetadata_request()
    {
      // GetArgumentsForCallsMadeOn returns one argument array per recorded call; [0][0] is the
      // request of the first RetrieveRelatedDocumentMetadata call.
      var request = (RetrieveRelatedDocumentMetadataRequest)this.mockedXdsService.GetArgumentsForCallsMadeOn(xds => xds.RetrieveRelatedDocumentMetadata(null))[0][0];
      // Each association type asked for must be Append or Replace, and each document listed in the
      // request must be the addendum.
      request.AssociationTypes.ForEach(a => Assert.That(a == HieAssociationType.Append || a == HieAssociationType.Replace));
      request.DocumentMetadataInfos.ForEach(m => Assert.That(m.DocumentId == DocumentId2));
    }

    [Test]
    public void Should_call_XdsService_with_RetrieveDocument_two_requests()
    {
      // The first recorded RetrieveDocument call must carry only the parent, DocumentId1, with the
      // repository and home community from its metadata.
      var request = (RetrieveDocumentRequest)this.mockedXdsService.GetArgumentsForCallsMadeOn(xds => xds.RetrieveDocument(null))[0][0];
      request.UserContext.ShouldBeEqualByValueTo(this.expectedUserContext);
      request.Documents.ShouldHaveCountOf(1);
      request.Documents[0].DocumentId.ShouldBeEqualTo(DocumentId1);
      request.Documents[0].RepositoryId.ShouldBeEqualTo(RepositoryId);
      request.Documents[0].HomeCommunityId.ShouldBeEqualTo(HomeCommunityId);

      // The second recorded call ([1][0]) must carry only the addendum, so the test also fixes the
      // order: parent before addendum.
      request = (RetrieveDocumentRequest)this.mockedXdsService.GetArgumentsForCallsMadeOn(xds => xds.RetrieveDocument(null))[1][0];
      request.UserContext.ShouldBeEqualByValueTo(this.expectedUserContext);
      request.Documents.ShouldHaveCountOf(1);
      request.Documents[0].DocumentId.ShouldBeEqualTo(DocumentId2);
      request.Documents[0].RepositoryId.ShouldBeEqualTo(RepositoryId);
      request.Documents[0].HomeCommunityId.ShouldBeEqualTo(HomeCommunityId);
    }

    #endregion
  }
}
