/*
 * Sets up one run of NotificationOfDocumentAvailabilityProcessor against mocked HIE services.
 * setupContext clears test data, builds the mocks, adds referral recipients, loads an EZiREM
 * message from an XML file and constructs the processor, and act runs Process once on that
 * message. The mocked XDS service answers any metadata request with one document whose class code
 * is in the agent's inclusion list. The derived fixture then checks that the expected mock calls
 * were made. SetProviders and GetXdsPatient are virtual so derived contexts can change the
 * recipients or the returned patient.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTests;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest
{	public class When_using_NotificationOfDocumentAvailabilityProcessorBase : AgentBasedTestContext<NotificationOfDocumentAvailabilityProcessor>
	{
		protected IXdsService mockXdsService;
		protected EZiREM iRem;
        protected IHieGatewayServiceFactory mockedHieGatewayServiceFactory;

		public override void setupContext()
		{
            base.setupContext();
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.RemoveWorkflowTasks("Unit Test");
            // This must run before the processor is built below, because the processor is given
            // the mocked factory.
            SetupMocks();
			SetProviders();
			iRem = new EZiREM(AgentInfo);
			iRem.Load("NotificationOfDocumentAvailability.iREM.xml");
            
            sut = new NotificationOfDocumentAvailabilityProcessor(AgentInfo, mockedHieGatewayServiceFactory);
		}

	    protected virtual void SetProviders()
	    {
	        DBHelpers.AddInboundReferralRecipient("receiver@referrals.example");
	        DBHelpers.AddOutboundReferralRecipient("sender@referrals.example", HieRecipientType.Provider, int.Parse("2210"));
        }

        protected override void SetAgentOptions()
		{
          AgentInfo.Options["Discovery_Service_Url"] = new NGValue("http://localhost/HieGateway/HieGatewayDiscoveryService.svc");
		  AgentInfo.Options["Interface_User_Id"] = new NGValue(0);
		  AgentInfo.Options["Practice_Id"] = new NGValue("0001");
		  AgentInfo.Options["External_System_Name"] = new NGValue("Orchard");
		  // Holds the same "classCode" that the mocked document metadata carries, so that document
		  // falls inside the list.
		  AgentInfo.Options["Xds_Class_Code_Inclusion_List"] = new NGValue(new ArrayList(){"classCode"});
		  AgentInfo.Options["Update_Workflow_Group"] = new NGValue("Yes");
		  AgentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue("Yes");
		  AgentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("Yes");
          AgentInfo.Options["Enable_Advanced_Audit"] = new NGValue("No");
          AgentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
          AgentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
          AgentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");
          AgentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
          AgentInfo.Options["Backup_User_To_Notify"] = new NGValue(0);
          AgentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue("");
          AgentInfo.Options["Use_Simple_Workflow_Notify"] = new NGValue("Yes");
          AgentInfo.Options["Workflow_Subject"] = new NGValue("");
          AgentInfo.Options["IDSettings"] = new NGValue();

          // The collection is built over the options, then serialized back into IDSettings with
          // one MRN entry that is used for matching from PID3.
          var ids = new IDCollection(AgentInfo.Options);

          ids.Add(new IDItem(IDType.MRN));
          ids[0].Match = true;
          ids[0].MsgLocation = "PID3";
          AgentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());

          var fieldList = new ArrayList() { "last_name,first_name" };
          // This replaces the "Yes" set above, so the criteria list holds the last and first name
          // fields.
          AgentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(fieldList);

          AgentInfo.WorkflowWrapperList = new List<WorkflowNotification.WorkflowWrapper>();

        }

		private void SetupMocks()
		{
			// The XDS mock has to exist first, because the factory stub captures the current value
			// of mockXdsService; reversing these two calls would make GetService return null.
			ExpectXdsServiceRetrieveDocumentMetadata();
			ExpectHieGatewayServiceGetServiceCalls();
		}
		private void ExpectHieGatewayServiceGetServiceCalls()
		{
			mockedHieGatewayServiceFactory = MockRepository.GenerateMock<IHieGatewayServiceFactory>();
			// This is a stub, so VerifyAllExpectations does not check that GetService was called;
			// only the Expect below is verified.
			mockedHieGatewayServiceFactory.Stub(a => a.GetService<IXdsService>()).Return(mockXdsService);

			mockedHieGatewayServiceFactory.Expect(gatewayFactory => gatewayFactory.GetDefaultRhioExternalSystemId()).Return("3333");
		}

		private void ExpectXdsServiceRetrieveDocumentMetadata() 
		{
			mockXdsService = MockRepository.GenerateMock<IXdsService>();
			
			var xdsResponse = new RetrieveDocumentMetadataResponse(ServiceStatus.Success);

            xdsResponse.Value = new AvailableDocumentsDto(new DomainPatientId("1.2.3"))
            {
                DocumentMetadatas = new List<DocumentMetadata>()
                {
                    new DocumentMetadata
                    {
                        ClassCode = new CodeDto("classCode", "classCode", "IHE", ""),
                        Patient = GetXdsPatient(),
                        MasterPatientId = new DomainPatientId()
                        {
                            Id = new Random((int)DateTime.Now.Ticks).Next().ToString(),
                            AssigningAuthority = new AssigningAuthority("1.2.3.4", "AA", "ISO")
                        }
                    }
                }
            };

			// Arg.Is.Anything lets any request match, so verification only checks that
			// RetrieveDocumentMetadata was called.
			mockXdsService.Expect(a => a.RetrieveDocumentMetadata(Arg<RetrieveDocumentMetadataRequest>.Is.Anything)).Return(xdsResponse);
		}

		protected virtual XdsPatient GetXdsPatient()
		{
			return new XdsPatient("1", "FirstName", "LastName", DateTime.Now, "M")
			{
				Address = new Address("line", "city", "state", "zip")
			};
		}
		
		public override void act()
		{
			sut.Process(iRem);
		}
	}

	[TestFixture]
	public class When_using_NotificationOfDocumentAvailabilityProcessor : When_using_NotificationOfDocumentAvailabilityProcessorBase
	{
		[Test]
		public void Should_QueryDoc_MatchPatient_and_PostNotification()
		{
			// Passes only if Process, run in act, called RetrieveDocumentMetadata on the XDS mock
			// and GetDefaultRhioExternalSystemId on the factory.
			mockXdsService.VerifyAllExpectations();
			mockedHieGatewayServiceFactory.VerifyAllExpectations();
		}
	}
}
