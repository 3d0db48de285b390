/*
 * These fixtures each run the query-and-retrieve business logic once and assert how it ends when
 * one lookup along its path fails. Each fixture derives from
 * When_using_QueryAndRetrieveDocumentsBusinessLogic and overrides SetupQueueEntry, SetupMocks and
 * sometimes SetAgentOptions, always calling the base version first. Each later fixture stubs the
 * lookups an earlier one left failing, so the run gets one step further. The order is EMPI,
 * external system OID, provider ID, provider user and practice consent. Fixtures marked
 * ContextExpectedException check the CaughtException message. The others check the queue entry
 * state or which gateway services were called.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.BusinessLogicLayer.Consent;
using NUnit.Framework;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using Rhino.Mocks;
using Rhino.Mocks.Constraints;
using GalraNo.Hie.Gateway.Contracts;
using Service = GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using Messages = GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using XDS = GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Interfaces.BusinessLogicLayer.Agents.Rosetta.BusinessLogic;
using GalraNo.Core;
using GalraNo.Core.Extensions;
using GalraNo.Interfaces.PatientDemographics;
using Rosetta.DirectProtocol.Metadata;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    /// <summary>
    /// Set of tests that test run-time exception cases.
    /// Each test has a small number of differences in the SetupMocks() Stub contexts.
    /// That is why there is overhead accounting for these mocks.
    /// </summary>
    [ContextExpectedException(typeof(Exception))]
    [TestFixture]
    public class When_patient_EMPI_not_found : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// A fresh PersonID is needed because the expected exception message embeds this exact
        /// GUID.
        /// </summary>
        protected override void SetupQueueEntry()
        {
            QueueEntry.PersonID = Guid.NewGuid();
        }

        /// <summary>
        /// The base stubs are set up first, and the stubs below are added on top of them.
        /// </summary>
        public override void SetupMocks()
        {
            base.SetupMocks();

            // configure FindExternalID to return null
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
                .Return(new NGValue(null as String));

            // configure the FindInternalID to find something
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindInternalID(Arg<string>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
                .Return(new NGValue(""));
        }

        /// <summary>
        /// The expected text is "No EMPI was found for patient [PersonID: &lt;guid&gt;].", with the
        /// GUID taken from the queue entry set up above.
        /// </summary>
        [Test]
        public void Should_throw_Exception()
        {
            // assert
            CaughtException.Message.ShouldBeEqualTo(
                "No EMPI was found for patient [PersonID: {0}].".FormatString(
                QueueEntry.PersonID));
        }

    }

     /// <summary>
    /// Set of tests that test run-time exception cases.
    /// Each test has a small number of differences in the SetupMocks() Stub contexts.
    /// That is why there is overhead accounting for these mocks.
    /// </summary>
    [ContextExpectedException(typeof(Exception))]
    [TestFixture]
    public class When_ExternalSystemOid_not_found : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// PracticeID "0001" is set in addition to PersonID and is reused by every later fixture.
        /// </summary>
        protected override void SetupQueueEntry()
        {
            QueueEntry.PersonID = Guid.NewGuid();
            QueueEntry.PracticeID = "0001";
        }

        public override void SetupMocks()
        {
            base.SetupMocks();

            // configure FindExternalID to return EMPI
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.ExternalEnterpriseId)))
                .Return(new NGValue("1234"));

            // configure the FindInternalID to find PD oid
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindInternalID(Arg<string>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
                .Return(new NGValue(""));

            // configure FindOID to return null
            Mocked<ILookup>()
                .Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything))
                .Return(null);
        }

        /// <summary>
        /// The option is written into the InstanceMgr Options after the base options are applied,
        /// so the value "Yes" replaces any base value under that key.
        /// </summary>
        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            ((InstanceMgr)AgentInfo).Options["Use_GalraNoOid_for_Default_Practice_ExternalId"] = new NGValue("Yes");
        }

        /// <summary>
        /// The expected text is built from the agent's External_System_Name option, so it follows
        /// whatever value that option holds.
        /// </summary>
        [Test]
        public void Should_throw_Exception()
        {
            // assert
            CaughtException.Message.ShouldBeEqualTo(
                "An External System OID does not exist for the Agent's External System [{0}].".FormatString(
                    ((InstanceMgr)AgentInfo).Options["External_System_Name"]));
        }
    }

    /// <summary>
    /// Set of tests that test run-time exception cases.
    /// Each test has a small number of differences in the SetupMocks() Stub contexts.
    /// That is why there is overhead accounting for these mocks.
    /// </summary>
    [TestFixture]
    public class When_ProviderId_not_specified : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// Guid.Empty stands for a queue entry with no provider.
        /// </summary>
        protected override void SetupQueueEntry()
        {
            QueueEntry.PersonID = Guid.NewGuid();
            QueueEntry.PracticeID = "0001";
            QueueEntry.ProviderID = Guid.Empty;
        }

        public override void SetupMocks()
        {
            base.SetupMocks();

            // configure FindExternalID to return EMPI
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.ExternalEnterpriseId)))
                .Return(new NGValue("1234"));

            // configure the FindInternalID to find something
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindInternalID(Arg<string>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
                .Return(new NGValue(""));

            // configure FindOID to return an OID
            Mocked<ILookup>()
                .Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything))
                .Return("1.2.3.4");
        }

        /// <summary>
        /// This fixture has no ContextExpectedException attribute. A missing provider is expected
        /// to mark the entry Ignored rather than throw. The state is compared as the enum member's
        /// name string.
        /// </summary>
        [Test]
        public void Should_set_QueueEntry_State_to_IGNORED()
        {
            // assert
            QueueEntry.State.ShouldBeEqualTo(QueueEntryState.State.Ignored.ToString());
        }

    }

    /// <summary>
    /// Set of tests that test run-time exception cases.
    /// Each test has a small number of differences in the SetupMocks() Stub contexts.
    /// That is why there is overhead accounting for these mocks.
    /// </summary>
    [TestFixture]
    [ContextExpectedException]
    public class When_Provider_does_not_have_UserId : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// A non-empty ProviderID gets the run past the Guid.Empty check, so it reaches the
        /// provider-to-user lookup.
        /// </summary>
        protected override void SetupQueueEntry()
        {
            QueueEntry.PersonID = Guid.NewGuid();
            QueueEntry.PracticeID = "0001";
            QueueEntry.ProviderID = Guid.NewGuid();
        }

        public override void SetupMocks()
        {
            base.SetupMocks();

            // configure FindExternalID to return EMPI
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.ExternalEnterpriseId)))
                .Return(new NGValue("1234"));

            // configure the FindInternalID to find something
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindInternalID(Arg<string>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
                .Return(new NGValue(""));

            // configure FindOID to return an OID
            Mocked<ILookup>()
                .Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything))
                .Return("1.2.3.4");

            // configure GetUserIDFromProviderIDSelf to return null
            Mocked<ILookup>()
                .Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything))
                .Return(null);
        }

        [Test]
        public void Should_throw_Exception()
        {
            // The expected message embeds the ProviderID GUID generated in SetupQueueEntry.
            CaughtException.Message.ShouldBeEqualTo(
                "The provider [{0}] is not associated with a GalraNo user.".FormatString(
                    QueueEntry.ProviderID));
        }
    }

    /// <summary>
    /// A missing practice consent rule is expected not to stop processing. The tests check that the
    /// run still queries the XDS service and stores a document.
    /// </summary>
    [TestFixture]
    public class When_patient_consent_is_not_practice_consent_level : When_using_QueryAndRetrieveDocumentsBusinessLogic
    {
        /// <summary>
        /// The mocks are kept in fields so the tests can assert on their calls after the run.
        /// </summary>
        private XDS.IXdsService mockedXdsService;
        private Messages.FindAvailableDocumentsResponse findAvailableDocumentsResponse;
        private Service.IGalraNoService mockedGalraNoService;

        protected override void SetupQueueEntry()
        {
            QueueEntry.PersonID = Guid.NewGuid();
            QueueEntry.PracticeID = "0001";
        }

        public override void SetupMocks()
        {
            base.SetupMocks();

            // configure FindExternalID to return EMPI
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindExternalID(Arg<NGValue>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Equal(CrossReferenceManager.CrossReferenceType.ExternalEnterpriseId)))
                .Return(new NGValue("1234"));

            // configure the FindInternalID to find something
            Mocked<ICrossReferenceManager>()
                .Stub(xrf => xrf.FindInternalID(Arg<string>.Is.Anything, Arg<CrossReferenceManager.CrossReferenceType>.Is.Anything))
                .Return(new NGValue(""));

            // configure FindOID to return an OID
            Mocked<ILookup>()
                .Stub(lookup => lookup.GetExternalSystemOid(Arg<string>.Is.Anything))
                .Return("1.2.3.4");

            // configure GetUserIDFromProviderIDSelf
            Mocked<ILookup>()
                .Stub(lookup => lookup.GetUserIDFromProviderIDSelf(Arg<Guid>.Is.Anything))
                .Return(1);

            // configure GetPracticeConsentRule to return null
            Mocked<IHieConsentManager>()
                .Stub(manager => manager.GetPracticeConsentRule(Arg<string>.Is.Anything,
                                                                Arg<int>.Is.Anything, Arg<ConsentType>.Is.Anything))
                .Return(null);

            // The gateway stubs are set up last, after every lookup along the path has been
            // configured.
            SetupHieGatewayExpectations();
        }

        /// <summary>
        /// The service mocks must be built before the factory stubs, because Return captures the
        /// field values at stub time. In the other order, the factory would hand out null services.
        /// </summary>
        private void SetupHieGatewayExpectations()
        {
            SetupXdsServiceExpectations();
            SetupGalraNoServiceExpectations();

            Mocked<IHieGatewayServiceFactory>()
                .Stub(factory => factory.GetService<XDS.IXdsService>())
                .Return(mockedXdsService);

            Mocked<IHieGatewayServiceFactory>()
                .Stub(factory => factory.GetService<Service.IGalraNoService>())
                .Return(mockedGalraNoService);

            // The default RHIO external system ID is stubbed for three calls. Calls beyond the
            // third are not answered by this stub.
            Mocked<IHieGatewayServiceFactory>()
                .Stub(factory => factory.GetDefaultRhioExternalSystemId())
                .Return("defaultRhio")
                .Repeat.Times(3);
        }

        private void SetupXdsServiceExpectations()
        {
            mockedXdsService = Mocked<XDS.IXdsService>();

            findAvailableDocumentsResponse = new Messages.FindAvailableDocumentsResponse(ServiceStatus.Success)
            {
                Message = "",
                Status = ServiceStatus.Success,
                Value = new Messages.AvailableDocumentsDto
                {
                    DocumentMetadatas = new Messages.DocumentMetadata()
                    {
                        Authors = new List<Messages.Author>
                                                         {
                                                             new Messages.Author("last, first",
                                                                         "institution", "role", "speciality")
                                                         },
                        DocumentId = "1",
                        CreationDate = DateTime.Now,
                        FormatCode = new CodeDto("formatCode", "formatCode", "formatCode", ""),
                        Description = "description",
                        TypeCode = new CodeDto("typeCode", "typeCode", "typeCode", ""),
                        RepositoryId = "1.2",
                        HomeCommunityId = "3.4", 
                        SourceId = "1.2.3.4"
                    }.AsList()
                }
            };

            // Every FindAvailableDocuments request gets the same one-document response, whatever
            // it contains.
            mockedXdsService
                .Stub(xds => xds.FindAvailableDocuments(Arg<Messages.FindAvailableDocumentsRequest>.Is.Anything))
                .Return(findAvailableDocumentsResponse);

            // The retrieved document reuses DocumentId "1" from the metadata above. Its content is
            // a single zero byte, which is just enough to be non-empty.
            var response = new Messages.RetrieveDocumentsResponse(ServiceStatus.Success)
                               {
                                   Value = new Messages.RetrieveDocumentDto()
                                               {
                                                   Content = new byte[1],
                                                   DocumentId = "1",
                                               }.AsList()
                               };

            mockedXdsService
                .Stub(xds => xds.RetrieveDocument(Arg<Messages.RetrieveDocumentRequest>.Is.Anything))
                .Return(response);
        }

        /// <summary>
        /// The store call reports success for any request, so the run can finish after storing the
        /// retrieved document.
        /// </summary>
        private void SetupGalraNoServiceExpectations()
        {
            mockedGalraNoService = Mocked<Service.IGalraNoService>();
            var storeHieDocumentResponse = new StoreHieDocumentResponse(ServiceStatus.Success);

            mockedGalraNoService
                .Stub(galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Is.Anything))
                .Return(storeHieDocumentResponse);
        }

        [Test]
        public void Should_continue_and_use_XdsService()
        {
            // This verifies that the search ran at least once even though the consent rule was
            // null.
            mockedXdsService.AssertWasCalled(xds => xds.FindAvailableDocuments(Arg<Messages.FindAvailableDocumentsRequest>.Is.Anything));
        }

        [Test]
        public void Should_continue_and_use_GalraNoService()
        {
            // This verifies that a document reached StoreHieDocument, meaning the run got past
            // retrieval as well as the search.
            mockedGalraNoService.AssertWasCalled(galraNoService => galraNoService.StoreHieDocument(Arg<StoreHieDocumentRequest>.Is.Anything));
        }
    }
}
