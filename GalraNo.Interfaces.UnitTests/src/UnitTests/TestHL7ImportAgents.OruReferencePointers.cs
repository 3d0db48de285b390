using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        [Test]
        public void Run_Document_ORU_Document_NTE()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // create test message
            message = 
@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_NTE^E||<DOB>|F|||100 Main St^^Anytown^NY^10001|||||||1236086|333445555|||||||||||N
PV1|1|||||||^ROE MD^ANNA||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
ORC|RE||250502||||^^^200607051455^^R||200607051454|||^SMITH MD^PAUL||||FIN
OBR||250502|250502|72158^Test ExtVisit Id^^MRISN^MRI SPINE|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|F||^^^200607051455^^R|||||PH146A2VHM4T^JONES^MARK||^PSMITH|PH146A2VHM4T^MJONES
NTE|2||Test Performed at:GalraNo
OBX|1|TX|||~ .                          GALRANO HEALTHCARE LLP~ .                   100 Sample Road, Anytown, PA 19000~ .                  Phone (555) 303-5555      Fax: (555) 555-0100~~ .                           - MR~ --------------------------------------------------------------------------------------~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFERING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 ~ Visit ID     : 12785 ~ --------------------------------------------------------------------------------------~ Testing another repoprt. Hopefully this time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         . 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Approved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F
";
            // The patient and encounter must exist before RunAgent. Patient matching, with other
            // criteria enabled below, has to find this record for the import to be counted as a
            // success.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORU_Document_NTE", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            // Swaps in "1" for the document blob setting and keeps the previous value, which is
            // restored once the agent has run.
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // This enables matching on fields other than the ID. The PID patient IDs in these
            // messages are fixed numbers, while the test patient is created fresh for each run.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Success 1 and holding 0 together mean the single message was imported and nothing
            // was diverted.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Run RP message. This will test the new Image_URL and File_Size memebers.
        /// </summary>
        [Test]
        public void Run_ORU_RP()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // set the provider agent option to use the external code.
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            // create test message
            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            message =
            @"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_RP^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||0001^DOE^JOHN|||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11|4527444E-692A-4D34-84FA-96F533BD06DC|^RP Message Test|||<EncounterDate>|||||||||<Provider>||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
OBX|2|TX|19819-2^ENDORECOMMENDATION^LOINC|2|                - Return to GI clinic in 1 year.||||||C|||200409011355|test1
OBX|3|TX|19819-2^ENDORECOMMENDATION^LOINC|3|                - If the pathology report reveals adenomatous tissue, then ||||||C|||200409011355|test1
OBX|4|TX|19819-2^ENDORECOMMENDATION^LOINC|4|                refer to a surgeon in 2 weeks.||||||C|||200409011355|test1
OBX|5|TX|18771-6^SIGNATURENAME^LOINC|1|||||||C|||200409011355|test1
OBX|6|TX|18771-6^SIGNATURENAME^LOINC|2|Jane Q. Sample, MD||||||C|||200409011355|test1
OBX|7|TX|18647-8^SIGNATUREDATE^LOINC|1|Signed Date: 9/1/2004 2:00 PM||||||C|||200409011355|test1
OBX|8|TX|18649-4^SIGNATUREONFILEIND^LOINC|1|This report has been signed electronically.||||||C|||200409011355|test1
OBX|9|TX|18649-4^SIGNATUREONFILEIND^LOINC|2|Note initiated on 9/1/2004 1:57 PM||||||C|||200409011355|test1
OBX|10|RP|||TestFiles\License.rtf^^AP^RTF||||||||||||
OBX|11|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";
            // The first name passed here must match the PID-5 first name in the message so the
            // patient can be found.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_RP", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // Set after the message is built but before the run. The effect is the same as in the
            // tests that set it earlier, since options are only read by RunAgent.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Eleven OBX segments, with RP files and TX text mixed together, still count as one
            // successful message.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Run RP message but with missing provider in message
        /// </summary>
        [Test]
        public void Run_ORU_RP_MissingProvider()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // set the provider agent option to use the external code.
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            // This test has no provider anywhere: PV1-7 and OBR-16 are both empty. It is still
            // expected to succeed rather than go to the holding tank, which is unlike the
            // invalid-provider case.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // create test message
            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            message =
            @"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_RP_MissingProvider^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice|||||||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11||^RP Message Test|||<EncounterDate>|||||||||||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";
            // These setup steps match the tests that succeed, so the missing provider is the only
            // thing that differs.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_RP_MissingProvider", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Run RP message but with invalid provider in message so it should move to holding tank
        /// </summary>
        [Test]
        public void Run_ORU_RP_InvalidProvider()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // set the provider agent option to use the external code.
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            // Patient matching is enabled here too, so the holding tank result comes from the
            // provider and not from a failure to find the patient.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // Trim the Provider field down to match this test. No others are used.
            ArrayList providerList = new ArrayList();
            providerList.Add("PV1-7");
            // Only PV1-7 is checked as an ordering provider field. The message puts an unknown
            // code in PV1-7 and leaves OBR-16 empty, so that field alone decides whether the
            // message goes to the holding tank.
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(providerList);
            // create test message
            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            message =
            @"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_RP_InvalidProvider^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||56YTGDHN^DOE^JOHN|||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11||^RP Message Test|||<EncounterDate>|||||||||||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";
            // The first name matches PID-5 of this message. Run_ORU_RP_InvalidProviderKeepGoing
            // reuses the same name with its own message.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_RP_InvalidProvider", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the message was moved to holding tank
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        /// <summary>
        /// Run RP message but with invalid provider in message so it should not move to holding tank
        /// </summary>
        [Test]
        public void Run_ORU_RP_InvalidProviderKeepGoing()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // set the provider agent option to use the external code.
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            // Let it keep going with it. Don't move the message to holding tank.
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            // Since holding is turned off, the same invalid PV1-7 code as in
            // Run_ORU_RP_InvalidProvider is expected to import normally. This test differs only in
            // the option above and leaves the provider field list unchanged.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // create test message
            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            message =
            @"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_RP_InvalidProvider^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||56YTGDHN^DOE^JOHN|||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11||^RP Message Test|||<EncounterDate>|||||||||||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";
            // The same name and message as Run_ORU_RP_InvalidProvider are used, so the two results
            // can be compared directly.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_RP_InvalidProvider", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Run RP message with Second Extension information. 
        /// </summary>
        [Test]
        public void Run_ORU_RP_SecondaryDB()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // set the provider agent option to use the external code.
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            // External provider IDs are used here too, with the same message as Run_ORU_RP, so the
            // preference changes below are the only difference.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            
            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            // Changed OBR-3 since DocumentIntake doesn't care about the value, but DataAccess.GetLoincCodeEMR does.
            message =
            @"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_RP^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||0001^DOE^JOHN|||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11|4527444E-692A-4D34-84FA-96F533BD06DC|^RP Message Test|||<EncounterDate>|||||||||<Provider>||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
OBX|2|TX|19819-2^ENDORECOMMENDATION^LOINC|2|                - Return to GI clinic in 1 year.||||||C|||200409011355|test1
OBX|3|TX|19819-2^ENDORECOMMENDATION^LOINC|3|                - If the pathology report reveals adenomatous tissue, then ||||||C|||200409011355|test1
OBX|4|TX|19819-2^ENDORECOMMENDATION^LOINC|4|                refer to a surgeon in 2 weeks.||||||C|||200409011355|test1
OBX|5|TX|18771-6^SIGNATURENAME^LOINC|1|||||||C|||200409011355|test1
OBX|6|TX|18771-6^SIGNATURENAME^LOINC|2|Jane Q. Sample, MD||||||C|||200409011355|test1
OBX|7|TX|18647-8^SIGNATUREDATE^LOINC|1|Signed Date: 9/1/2004 2:00 PM||||||C|||200409011355|test1
OBX|8|TX|18649-4^SIGNATUREONFILEIND^LOINC|1|This report has been signed electronically.||||||C|||200409011355|test1
OBX|9|TX|18649-4^SIGNATUREONFILEIND^LOINC|2|Note initiated on 9/1/2004 1:57 PM||||||C|||200409011355|test1
OBX|10|RP|||TestFiles\License.rtf^^AP^RTF||||||||||||
OBX|11|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";
            // This reuses the Run_ORU_RP first name, because the message's PID-5 carries that
            // name.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_RP", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // Global EMR preferences 512 and 208 are set to this DSN only for the run. The values
            // they replace are kept here so they can be written back afterwards.
            string thisDBfromTable = DBHelpers.SetGlobalEMRPreference(512, DBInfo.Instance.DSN);
            string subSystem = DBHelpers.SetGlobalEMRPreference(208, DBInfo.Instance.DSN);

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);

            // This puts back the preferences saved before the run. It comes before the asserts
            // because a failing assert throws and skips everything after it, which would leave the
            // changed preferences in place for later tests.
            DBHelpers.SetGlobalEMRPreference(512, thisDBfromTable);
            DBHelpers.SetGlobalEMRPreference(208, subSystem);
                
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Both counts are checked after the preferences have been put back.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }


        /// <summary>
        /// Run RP message.
        /// </summary>
        [Test]
        public void Run_ORU_RP_Dir()
        {			
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // set the provider agent option to use the external code.
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            // External provider ID mode is set the same way as in Run_ORU_RP.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // create test message
            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            message =
            @"
MSH|^~\&|IIMGEDISENT|001|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|1|1||<LastName>^Run_ORU_RP^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||0001^DOE^JOHN|||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11|4527444E-692A-4D34-84FA-96F533BD06DC|^RP Message Test|||<EncounterDate>|||||||||<Provider>||||||||UnitTests
OBX|1|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
OBX|2|TX|19819-2^ENDORECOMMENDATION^LOINC|2|                - Return to GI clinic in 1 year.||||||C|||200409011355|test1
OBX|3|TX|19819-2^ENDORECOMMENDATION^LOINC|3|                - If the pathology report reveals adenomatous tissue, then ||||||C|||200409011355|test1
OBX|4|TX|19819-2^ENDORECOMMENDATION^LOINC|4|                refer to a surgeon in 2 weeks.||||||C|||200409011355|test1
OBX|5|TX|18771-6^SIGNATURENAME^LOINC|1|||||||C|||200409011355|test1
OBX|6|TX|18771-6^SIGNATURENAME^LOINC|2|Jane Q. Sample, MD||||||C|||200409011355|test1
OBX|7|TX|18647-8^SIGNATUREDATE^LOINC|1|Signed Date: 9/1/2004 2:00 PM||||||C|||200409011355|test1
OBX|8|TX|18649-4^SIGNATUREONFILEIND^LOINC|1|This report has been signed electronically.||||||C|||200409011355|test1
OBX|9|TX|18649-4^SIGNATUREONFILEIND^LOINC|2|Note initiated on 9/1/2004 1:57 PM||||||C|||200409011355|test1
OBX|10|RP|||TestFiles\License.rtf^^AP^RTF||||||||||||
OBX|11|RP|||TestFiles\GalraNo.JPG^^IM^jpeg||||||||||||
";
            // The Run_ORU_RP name matches PID-5 of this message.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_RP", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            // Unlike the other tests, this one passes "0" instead of "1". That is the one setup
            // difference between this test and Run_ORU_RP, so the directory variant depends on it.
            // The returned value is written back after the run, the same way as in the other
            // tests.
            string origUrl = DBHelpers.SaveDocumentAsBlob("0");

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Test BR# 95936 customization for Run_ORU_URL
        /// </summary>
        [Test]
        public void Run_ORU_URL()
        {
            // init agent that will run
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // The provider ID option is left at the agent's existing setting here and is not
            // switched to external codes.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // Trim the Provider field down to match this test. No others are used.
            ArrayList providerList = new ArrayList();
            providerList.Add("PV1-7");
            // Only PV1-7 is read, and that is the one segment where this message puts the
            // <Provider> placeholder. The text in OBR-16 is therefore not used for the ordering
            // provider.
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(providerList);

            // NOTE: SAFETY NET set this back to 19819-2^ENDORECOMMENDATION^LOINC
            // Changed OBR-3 since DocumentIntake doesn't care about the value, but DataAccess.GetLoincCodeEMR does.
            message =
            @"
MSH|^~\&|IIMGEDISENT|^027|NOTEIMPORT||200312111102||ORU^R01|000000000120031211|P|2.3|||NE|NE|
PID|1|4|4||<LastName>^Run_ORU_URL^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||<Provider>||||||||||||||||||||||||||||||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11||^URL Test|||<EncounterDate>|||||||||61652E7B-7C2F-4871-A7FE-3172D0164108||||||||Medications~Consults
OBX|1|URL|||http://www.microsoft.com||||||||||||
OBX|2|URL|||http://www.google.com||||||||||||
OBX|3|URL|||http://www.yahoo.com||||||||||||
OBX|4|URL|||http://news.google.com||||||||||||
";
            // The patient name must match PID-5, the Run_ORU_URL value.
            Guid patientUid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_URL", false);
            DBHelpers.AddEncounter(agentInfo, patientUid);
            string origUrl = DBHelpers.SaveDocumentAsBlob("1");

            // run the agent
            RunAgent();
            // for easier debugging resurrect orig. url so repotoring, etc. can be seen
            DBHelpers.SaveDocumentAsBlob(origUrl);
            // verify that the agent finished successfully
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// Four URL OBX segments are expected to import as one message with no holding.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}
	}
}
