/*
 * Runs one HL7 ORU^R01 message through an existing document-import agent and checks that it counts
 * as one success with nothing put in the holding tank. Before the run, the test sets agent options
 * and adds a patient and an encounter to the database. After the run, it passes the string
 * returned by the first blob call back into a second call.
 */
using System.Data.SqlClient;

using NUnit.Framework;
using Rhino.Mocks;

using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.BusinessLogicLayer.Instance;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DataModel.Contracts;
using GalraNo.Interfaces.BusinessLogicLayer.Contracts;
using GalraNo.Interfaces.TransportLayer.AgentTransports;
using GalraNo.Interfaces.Contracts;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Presentation;

using GalraNo.Interfaces.UnitTests;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTests
{
	[TestFixture]
	public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		string message;

		[Test]
		public void Run_ORU_DALLATRA()
		{
			this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DALLATRA_DOCUMENTIMPORT_AGENT);
			// The provider option must be set on the loaded agent before RunAgent, since the agent
			// reads its options during the run.
			agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;

			// Angle-bracket tokens such as <DOB> and <Provider> are left unfilled here. The OBX
			// segments mix RP file references under TestFiles with numbered TX text lines.
			message =
@"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_DALLATRA^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||DALLATRA_PRR^SAMPLE^JORDAN|||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11|4527444E-692A-4D34-84FA-96F533BD06DC|^RP Message Test|||<EncounterDate>|||||||||<Provider>||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
OBX|2|TX|19819-2^ENDORECOMMENDATION^LOINC|2|                - Return to GI clinic in 1 year.||||||C|||200409011355|test1
OBX|3|TX|19819-2^ENDORECOMMENDATION^LOINC|3|                - If the pathology report reveals adenomatous tissue, then ||||||C|||200409011355|test1
OBX|4|TX|19819-2^ENDORECOMMENDATION^LOINC|4|                refer to a surgeon in 2 weeks.||||||C|||200409011355|test1
OBX|5|TX|18771-6^SIGNATURENAME^LOINC|1|||||||C|||200409011355|test1
OBX|6|TX|18771-6^SIGNATURENAME^LOINC|2|Alex T. Rivera, MD||||||C|||200409011355|test1
OBX|7|TX|18647-8^SIGNATUREDATE^LOINC|1|Signed Date: 9/1/2004 2:00 PM||||||C|||200409011355|test1
OBX|8|TX|18649-4^SIGNATUREONFILEIND^LOINC|1|This report has been signed electronically.||||||C|||200409011355|test1
OBX|9|TX|18649-4^SIGNATUREONFILEIND^LOINC|2|Note initiated on 9/1/2004 1:57 PM||||||C|||200409011355|test1
OBX|10|RP|||TestFiles\License.rtf^^AP^RTF||||||||||||
OBX|11|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";

			// The second name argument matches the PID name component Run_ORU_DALLATRA.
			var patientId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_ORU_DALLATRA", false);

			DBHelpers.AddEncounter(this.agentInfo, patientId);
			string keepTestFile = DBHelpers.SaveDocumentAsBlob("1");

			// This option is set after the database setup and before RunAgent, so only the run
			// sees it.
			this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			RunAgent();

			DBHelpers.SaveDocumentAsBlob(keepTestFile);

			// Exactly one success and zero holding-tank entries mean the single message was
			// imported.
			Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(this.agentInfo.AgentMetrics.HoldingTankCount == 0);
		}
	}
}
