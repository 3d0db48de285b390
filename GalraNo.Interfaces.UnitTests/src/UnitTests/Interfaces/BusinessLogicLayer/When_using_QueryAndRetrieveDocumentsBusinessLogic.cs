/*
 * Base context for specifications of QueryAndRetrieveHieDocumentsBusinessLogic. setupContext
 * creates an empty queue entry, lets the derived class fill it, registers mock expectations and
 * only then builds the system under test from the agent and four mocked dependencies. act passes
 * that entry to Process. SetAgentOptions supplies the options the logic reads, including an XDS
 * class code inclusion list holding only classCode.
 */
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.Utility;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	public abstract class When_using_QueryAndRetrieveDocumentsBusinessLogic : AgentBasedTestContext<QueryAndRetrieveHieDocumentsBusinessLogic>
	{
		protected QueueEntry QueueEntry;

		protected abstract void SetupQueueEntry();

		public override void setupContext()
		{
			base.setupContext();
			var queueEntries = new QueueEntryCollection(AgentInfo);
			QueueEntry = queueEntries.New();
			// SetupQueueEntry runs before SetupMocks, so an override of SetupMocks can read the
			// filled entry; both run before the constructor receives the mocks.
			SetupQueueEntry();
			SetupMocks();
			sut = new QueryAndRetrieveHieDocumentsBusinessLogic(AgentInfo, Mocked<ICrossReferenceManager>(), Mocked<ILookup>(), Mocked<IHieConsentManager>(), Mocked<IHieGatewayServiceFactory>());
		}

		public override void act()
		{
			sut.Process(QueueEntry);
		}

		public virtual void SetupMocks()
		{
			// Maps classCode, with any other two arguments, to a code in scheme classCodeScheme,
			// matching the single entry of Xds_Class_Code_Inclusion_List; overrides that skip base
			// lose this expectation.
			Mocked<ILookup>().Expect(lookup => lookup.FindCodingSystemCode(Arg<string>.Is.Equal("classCode"), Arg<string>.Is.Anything, Arg<string>.Is.Anything))
				.Return(new CodingSystemCode { Code = "classCode", CodingSystem = new CodingSystem { Name = "classCodeScheme" } });
		}

		protected override void SetAgentOptions()
		{
			base.SetAgentOptions();
			AgentInfo.Options["External_System_Name"] = "externalSystemName";
			AgentInfo.Options["Xds_Class_Code_Inclusion_List"] = new System.Collections.ArrayList { "classCode" };
			AgentInfo.Options["Xds_Document_Creation_TimeFrame"] = "AllAvailable";
			AgentInfo.Options["Workflow_Subject"] = "QAR_UT_Document_Was_Received"; // DONTLOCALIZE
			AgentInfo.Options["GalraNo_Workflow_Todo_Category"] = "TestCCDAutoImport";
			AgentInfo.Options["Update_Workflow_Group"] = "No";
			AgentInfo.Options["Update_Order_Creator_Workflow"] = "No";
			AgentInfo.Options["RosettaHoldingTankUserToNotify"] = "";
			AgentInfo.Options["Update_Ordering_Provider_Workflow"] = "Yes";
			AgentInfo.Options["Backup_User_To_Notify"] = "";
			AgentInfo.Options["Use_Simple_Workflow_Notify"] = "Yes";
			AgentInfo.Options["Treat_Blank_Result_Flags_as_Normal_Task_Priority"] = "No";
			AgentInfo.ExternalSystemID = "2222";
		}
	}
}
