/*
 * Runs an HL7 document import agent end to end on ORU and MDM messages that carry a CCD, either
 * embedded as MIME (read from a text file) or by reference in an RP OBX, then checks the agent's
 * metrics and the stored document rows. Each test loads an existing agent configuration into the
 * inherited agentInfo and puts the HL7 text into the message field. It then adds a patient and an
 * encounter, sets agent options, deletes any earlier document row for that patient, calls RunAgent
 * and asserts. The delete must come before RunAgent so the document count asserted afterwards
 * starts from a cleared row. Cleanup removes the patient in a finally block, so it runs even when
 * an assert fails.
 */
using System;
using System.Collections;
using System.Data;

using System.IO;
using Rosetta.Interface.IREM.Core;

using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer.Content;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DataModel;
using Patient = Rosetta.Contracts.Exchange.Message.Entity.Patient;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Besides the shared base class the fixture implements ITransportProvider, and the tests hand
    /// over their input through the message field, not through any argument to RunAgent.
    /// </summary>
    [TestFixture()] 
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region - Test Cases -

        #region - Unit Tests -

        #region - HL7 Doc Import Agent -

        /// <summary>
        /// Raw HL7 text for the current test, set before RunAgent and overwritten by the next test;
        /// MIME cases read it from disk, RP cases use verbatim literals whose line breaks separate
        /// the segments.
        /// </summary>
        private string message;

        [Test()]
        public void Run_Oru_CCD_MIME_TCP()
        {
            // This test and the ORU multiple-CCD test load the TCP agent configuration; every
            // other test here uses UNITTESTS_HL7_DOCUMENTIMPORT_AGENT.
            agentInfo = Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0; // god user
            // These three options are set before AddPatient receives agentInfo; the remaining
            // options are set inside the try, after the patient exists.
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

            // The path is relative, so it resolves against the test process's current directory;
            // the whole file becomes the message text.
            message = System.IO.File.ReadAllText(@"TestFiles\ORU_MimeCCD.txt");

            // Created outside the try, so if AddPatient throws there is nothing to remove; in the
            // literal messages below the second component of PID-5 matches this first-name
            // argument.
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_CCD_MIME", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                // The same fixed provider GUID is used by every test here.
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                // CCD_ClassCodes takes a list, here with one entry, CDAR2/IHE 1.0; every test
                // builds this identical list.
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["Use_HPD"] = new NGValue(false);
                // GetFullPath turns the relative stylesheet path into an absolute one based on the
                // current directory, so the option carries a full path.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message; // will be ORU to category, ignored SNOMED instead

                // Clears the row for this patient and the fixed document GUID before the run, so
                // the count checked afterwards starts from nothing for that pair.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                // RunAgent comes from the base class; the asserts that follow read
                // agentInfo.AgentMetrics after it returns.
                RunAgent();

                // One message gives a success count of 1 and nothing in the holding tank; the
                // third assert expects exactly one stored document under the GUID cleared above.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
            }
            finally
            {
                // Removal goes by Helpers.LastName, not by patientId.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        [Test()]
        public void Run_Oru_CCD_RP_MultipleCCD_TCP()
        {
            agentInfo = Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0; // god user

            // The literal begins with a line break, so the text starts with an empty line before
            // MSH. Two RP OBX segments, both with set ID 1, point to two different CDA files with
            // LOINC codes 48769-4 and 48763-4. The asserts expect the whole message to fail, not
            // to import one of them.
            message = @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_ORU_CCD_RP_Multiple^E||<DOB>|F|||100 Sample St^^Testville^NY^10000|||||||1236086|333445555|||||||||||N
PV1|1|||||||^SAMPLEDOC MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|1||2|^Archive Test|||200909250900|||||||||Intrf_UnitTests_1234||||||||123|F
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one
OBX|1|RP|48763-4^Continuity of Care panel^LN||TestFiles\testCDA.xml^^TEXT^x-hl7-cda-level-one";

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_CCD_RP_Multiple", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                // The rejection shows up in FailedCount, and no document row exists afterwards.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        [Test()]
        public void Run_MDM_CCD_RP()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // TXA-16 holds the file name Continuity of Care panel.xml and TXA-23 holds
            // Intrf_UnitTests_1234, one of the Ordering_Provider_Fields set below; the single OBX
            // references TestFiles\NewIMH.xml.
            message = @"MSH|^~\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3
PID|1|1|1||<LastName>^Run_MDM_CCD_RP||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(555)555-0100|(555)555-0101||S|||989998888
TXA||UnitTests|TX|<EncounterDate>||||||||MR20050908-0001||||Continuity of Care panel.xml|||||||Intrf_UnitTests_1234
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\NewIMH.xml^^TEXT^x-hl7-cda-level-one";

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_CCD_RP", false);
            try
            {
                // Each test adds one encounter for the new patient before any options inside the
                // try are set.
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                agentInfo.Options["Use_Description_Name_From"] = new NGValue("OBX32"); // default would have been TXA7
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                // The MSH-7 time zone option is set to No in every MDM test here.
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message; // uses TXA-17 instead of SNOMED
                agentInfo.Options["Use_HPD"] = new NGValue(false);

                // Provider fields are listed in this order; the MDM message has no OBR or ORC
                // segment, so of these only TXA-23 is present in it.
                ArrayList providerNameFields = new ArrayList();
                providerNameFields.Add("OBR-16");
                providerNameFields.Add("ORC-12");
                providerNameFields.Add("TXA-23");
                providerNameFields.Add("OBR-28");
                agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(providerNameFields);

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                // Expects exactly one view-history entry for the patient under the fixed category
                // GUID, with an empty first argument and null last argument.
                Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory("", "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", patientId.ToString(), null) == 1);
                // The expected description equals the second component of OBX-3
                // (48769-4^Continuity of Care panel^LN); it differs from the TXA-16 text, which
                // ends in .xml.
                Assert.IsTrue(DBHelpers.GethieDocumentDesc(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == "Continuity of Care panel");
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }


        [Test()]
        public void Run_MDM_CCD_MIME()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            message = System.IO.File.ReadAllText(@"TestFiles\MDM_MimeCCD.txt");

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_CCD_MIME", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                agentInfo.Options["Use_HPD"] = new NGValue(false);
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                // This MIME test identifies categories by Category GUID, while the RP ORU tests
                // use External Category ID.
                agentInfo.Options["Category_ID_Option"] = new NGValue("Category GUID");
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;

                ArrayList providerNameFields = new ArrayList();
                providerNameFields.Add("OBR-16");
                providerNameFields.Add("ORC-12");
                providerNameFields.Add("TXA-23");
                providerNameFields.Add("OBR-28");
                agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(providerNameFields);

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                // The same fixed category GUID is checked as in the RP MDM test.
                Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory("", "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", patientId.ToString(), null) == 1);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }

        }

        [Test()]
        public void Run_MDM_CCD_RP_Multiple_CCD()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // Like the ORU multiple-CCD literal, two RP OBX segments sharing set ID 1 reference
            // two CDA files; TXA-16 names a .pdf here, and no description or category options are
            // set.
            message = @"MSH|^~\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3
PID|1|1|1||<LastName>^Run_MDM_CCD_RP_Multiple_CCD||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(555)555-0100|(555)555-0101||S|||989998888
TXA|1||TX|<EncounterDate>||||||||MR20050908-0001||||Continuity of Care panel.pdf|||||||Intrf_UnitTests_1234
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one
OBX|1|RP|48763-4^Continuity of Care panel^LN||TestFiles\testCDA.xml^^TEXT^x-hl7-cda-level-one";

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_CCD_RP_Multiple_CCD", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                // The asserts expect a single failed message and no stored document.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }

        }

        [Test()]
        public void Run_MDM_CCD_MIME_Multiple_CCD()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // The message is read whole from disk; the asserts expect it to be rejected, as in the
            // RP multiple-CCD variant.
            message = System.IO.File.ReadAllText(@"TestFiles\MDM_MultipleMimeCCD.txt");

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_CCD_MIME_Multiple_CCD", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);

                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }

        }

        [Test()]
        public void Run_MDM_CCD_MIME_Invalid_CCD_Code_In_OBX()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // Per the asserts, the OBX code in this message makes the run count one failure and
            // store no document.
            message = System.IO.File.ReadAllText(@"TestFiles\MDM_MIME_Invalid_CCD_Code_inOBX.txt");

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_CCD_MIME_Multiple_CCD", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);

                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        [Test()]
        public void Run_Oru_CCD_RP()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // The literal starts with a line break before MSH. OBR-7 is 200909250900, OBR-16 holds
            // Intrf_UnitTests_1234 and OBR-24 holds 123, and the single OBX references one CDA
            // file.
            message = @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_ORU_CCD_RP^E||<DOB>|F|||100 Sample St^^Testville^NY^10000|||||||1236086|333445555|||||||||||N
PV1|1|||||||^SAMPLEDOC MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|1||2|^Archive Test|||200909250900|||||||||Intrf_UnitTests_1234||||||||123|F
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one";
            // Set before AddPatient, unlike the options set inside the try.
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_CCD_RP", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message; // will be ORU to category, ignored SNOMED instead
                // With the category name taken from the message and identified as an external ID,
                // the asserts expect the category to resolve to the fixed category GUID checked
                // below.
                agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");
                agentInfo.Options["Use_HPD"] = new NGValue(false);

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory("", "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", patientId.ToString(), null) == 1);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        [Test()]
        public void Run_Oru_CCD_RP_InvalidCat()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // Differs from Run_Oru_CCD_RP only in PID-5 and OBR. One fewer empty field moves
            // Intrf_UnitTests_1234 to OBR-15, and OBR-24 becomes 12334, the value this test treats
            // as an invalid category.
            message = @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Oru_CCD_RP_InvalidCat^E||<DOB>|F|||100 Sample St^^Testville^NY^10000|||||||1236086|333445555|||||||||||N
PV1|1|||||||^SAMPLEDOC MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|1||2|^Archive Test|||200909250900||||||||Intrf_UnitTests_1234|||||||||12334|F
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one";
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Oru_CCD_RP_InvalidCat", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message; // will be ORU to category, ignored SNOMED instead
                agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");
                // With this option on, the invalid category yields HoldingTankCount 1 instead of a
                // failure, and SuccessCount stays 0.
                agentInfo.Options["Invalid_Category_Send_To_Holding_Tank"] = NGValue_Yes;
                agentInfo.Options["Run_HPD"] = new NGValue(false);

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
                // Nothing is stored while the message sits in the holding tank.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);
            }
            finally
            {
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        [Test()]
        public void Run_Oru_CCD_MIME()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // Same message file as the TCP ORU MIME test, but run on the non-TCP agent
            // configuration, without External_System_Name, the other-match-criteria option or the
            // category source option.
            message = System.IO.File.ReadAllText(@"TestFiles\ORU_MimeCCD.txt");

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_CCD_MIME", false);
            try
            {
                DBHelpers.AddEncounter(agentInfo, patientId);
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                ArrayList ccdClassCodeList = new ArrayList();
                ccdClassCodeList.Add("CDAR2/IHE 1.0");
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodeList);
                agentInfo.Options["Use_HPD"] = new NGValue(false);
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));

                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                // The expected creation time is built by parsing 200909250900 through
                // NGValue.GetDateTime and calling ToString. The column value must therefore match
                // that current-culture string form. The same timestamp appears as OBR-7 in the RP
                // ORU literals.
                Assert.That(DBHelpers.GethieDocumentColumn(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0", "creation_time"), 
                            Is.EqualTo(new NGValue("200909250900").GetDateTime().ToString())); // creation time from document

            }
            finally
            {
                // Runs whether or not the asserts above passed, so the next test starts without
                // this patient.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        #endregion - HL7 Doc Import Agent -

        #endregion - Unit Tests -

        #endregion - Test Cases -
    }
}
