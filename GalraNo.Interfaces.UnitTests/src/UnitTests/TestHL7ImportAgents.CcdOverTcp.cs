/*
 * NUnit tests that drive an HL7 document import agent end to end, as one part of the partial
 * TestHL7ImportAgents class. Each test loads an existing agent configuration into the shared
 * agentInfo field, puts HL7 text into the shared message field, adjusts agent options and seeds a
 * patient and encounter through DBHelpers. It then calls RunAgent and checks the agent's metrics
 * counters and database rows. The first test runs one agent three times under different ED
 * processing types. The CCD tests send documents either as RP file references or in MIME
 * containers, and they expect success, failure or a holding-tank result. Most CCD tests delete any
 * earlier document before running and remove the patient by last name in a finally block.
 */
using System;
using System.Collections;
using System.Runtime.Remoting.Contexts;
using NUnit.Framework;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using System.IO;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// HL7 Import Agents unit tests.
    /// </summary>
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region ORU_ED_ProcessType

        /// <summary>
        /// Test agent with message of ORU Emergency Department Document and setting ED_Processing_Type to DeriveFromMessageStructure, MultipartMimeFullBase64, and MultipartMime.
        /// </summary>
        [Test]
        public void Run_ORU_ED_Processing_Type_MimeFullBase64()
        {
            // Loads the non-TCP document import agent, unlike the CCD tests below, and stores it
            // in the shared field that RunAgent and the metrics assertions read.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // The OBX value type is ED, and OBX-5 is split into components as empty source, type
            // multipart, empty subtype, encoding Base64, then the encoded payload. The
            // ED_Processing_Type option decides how the agent unpacks this. The second component
            // of PID-5 matches the name passed to AddPatient below.
            message = @"
MSH|^~\&|IIMGEDISENT|^027|NOTEIMPORT||200312111102||ORU|000000000120031211|P|2.3|||NE|NE|
PID|1|4|4||<LastName>^Run_ORU_ED_MimeFullBase64^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||<Provider>||||||||||||||||||||||||||||||||||||||||||||
PV2|California||fever|||||||||||||||||||||
OBR|1|11|4527444E-692A-4D34-84FA-96F533BD06DA|^ED Test|||<EncounterDate>|||||||||61652E7B-7C2F-4871-A7FE-3172D0164108||||||||UnitTests
OBX|1|ED|2^UnitTests_Base64_Mime_Document||^multipart^^Base64^TWVzc2FnZS1JRDogYjE4Y2M2ZTMtOGIzOS00NTJmLWFiZjktOWM2YzljMTk1NzViDQpEYXRlOiBGcmksIDAyIE5vdiAyMDEyIDIwOjQ2OjI2IEdNVA0KTWltZS1WZXJzaW9uOiAxLjANCkNvbnRlbnQtVHlwZTogbXVsdGlwYXJ0Ow0KCWJvdW5kYXJ5PSJwYXJ0X2Q4MTllMjcyX2RlY2ZfNDZhOV9hMDkzX2VkN2Q4MGUxOTViNCINCg0KLS1wYXJ0X2Q4MTllMjcyX2RlY2ZfNDZhOV9hMDkzX2VkN2Q4MGUxOTViNA0KQ29udGVudC1UcmFuc2Zlci1FbmNvZGluZzogYmFzZTY0DQpDb250ZW50LVR5cGU6IGFwcGxpY2F0aW9uL21zd29yZDsNCgluYW1lPSJiMThjYzZlMy04YjM5LTQ1MmYtYWJmOS05YzZjOWMxOTU3NWIuZG9jIg0KQ29udGVudC1EaXNwb3NpdGlvbjogYXR0YWNobWVudDsNCglmaWxlbmFtZT0iYjE4Y2M2ZTMtOGIzOS00NTJmLWFiZjktOWM2YzljMTk1NzViLmRvYyINCg0KS3lzclVFOVRTVlJKVmtVckt5c05DZz09DQotLXBhcnRfZDgxOWUyNzJfZGVjZl80NmE5X2EwOTNfZWQ3ZDgwZTE5NWI0LS0NCg==||||||P
";

            // Change some options
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // First run: DeriveFromMessageStructure. The same message is later re-run under other
            // values without being rebuilt, so only this option changes between runs.
            agentInfo.Options["ED_Processing_Type"] = new NGValue("DeriveFromMessageStructure");
            // PV1-7 is the seventh PV1 field. Counting from PV1|1, the fields are 1, empty,
            // MainOffice, three empties, then the provider value.
            ArrayList orderingProviderFields = new ArrayList(new string[] { "PV1-7" });
            // Wraps the field list in an NGValue so the option holds the whole list, not a single
            // string.
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(orderingProviderFields);

            // Add a patient that will be found.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_ORU_ED_MimeFullBase64", false);
            // The encounter id is kept so that document counts can be scoped to this patient and
            // encounter.
            Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

            // Invoke the agent
            RunAgent();

            // Tests: Check Success
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Counts documents of type WRD for the seeded patient and encounter. The count is
            // compared against a decimal literal (1m), so the helper's result must equal it as a
            // decimal.
            Assert.IsTrue(GalraNo.Interfaces.UnitTest.DBHelpers.GetPatientDocumentCount(patientId, encounterId, "WRD") == 1m);

            // No message should be parked in the holding tank on a successful import.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            //change Ed Processing Type
            agentInfo.Options["ED_Processing_Type"] = new NGValue("MultipartMimeFullBase64");
            // Invoke the agent
            RunAgent();

            // Tests: Check Success
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            // The same agentInfo is reused, and the assertion expects SuccessCount to keep the
            // first run's success, giving 2. Re-running the message stores a second WRD document,
            // so the count is now 2 rather than 1.
            Assert.IsTrue(GalraNo.Interfaces.UnitTest.DBHelpers.GetPatientDocumentCount(patientId, encounterId, "WRD") == 2m);

            // Still zero after both successful runs. The third run below switches to MultipartMime
            // and is expected to increase FailedCount instead.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            //Check Failed Case for MultipartMime
            agentInfo.Options["ED_Processing_Type"] = new NGValue("MultipartMime");
            // Invoke the agent
            RunAgent();

            // Tests: Check Failure
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }


        #endregion

        #region CCD over MDM

        /// <summary>
        /// This UnitTest Tests CCD documents sent in a MDM message over TCP with RP Segment that references a file path. 
        /// </summary>
        [Test]
        public void Run_MDM_CCD_RP_TCP()
        {
            //01.) Initialize the Import Agent and Send the Agent a MDM that handles CCDs with RP references on a TCP Channel.
            //02.) Send it to the HL7 Import agent and then altered the Options in various ways to increase test scenario coverage.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user option to the integer-zero value before the message is
            // built. It must be set before RunAgent to take effect.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            // The OBX value type is RP, so OBX-5 carries a relative path to the CCD file rather
            // than the document itself. TXA-23 holds Intrf_UnitTests_1234: after TXA-4 come seven
            // empty fields, then TXA-12, three empties, TXA-16, six empties, then TXA-23.
            message = @"MSH|^~\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3
PID|1|1|1||<LastName>^Run_MDM_CCD_RP||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888
TXA||UnitTests|TX|<EncounterDate>||||||||MR20050908-0001||||Continuity of Care panel.xml|||||||Intrf_UnitTests_1234
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\NewIMH.xml^^TEXT^x-hl7-cda-level-one";

            // The patient is added before the try block, so the finally cleanup only runs once a
            // patient exists.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_MDM_CCD_RP", false);

            // Everything after the patient insert sits in try so the patient is removed even when
            // an assertion throws.
            try
            {
                // Adds an encounter for the seeded patient. The id is not used by this test's
                // later assertions.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");
                // Works with the description assertion below: the stored description is expected
                // to equal the second component of OBX-3, not the TXA-16 file name.
                agentInfo.Options["Use_Description_Name_From"] = new NGValue("OBX32");

                // The class code list the agent compares against. A message is handled as a CCD
                // only through the configured entries.
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // Stored as a list-valued NGValue, in the same way as the ordering provider
                // fields.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);

                // Path.GetFullPath resolves the style sheet against the process's current
                // directory, so tests must run from the directory that contains TestFiles.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl")); ;
                // Sets the MSH-7 time zone option to no.
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                // Takes the category name from the message rather than from configuration. This
                // feeds the category history check after the run.
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;

                // Run HPD is False
                agentInfo.Options["Use_HPD"] = new NGValue(false);

                // Enables the other-match-criteria path for patient lookup.
                agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

                // The agent searches these fields for the ordering provider. In this message only
                // TXA-23 is filled, with Intrf_UnitTests_1234.
                ArrayList fieldsToMatch = new ArrayList(new string[] { "OBR-16", "ORC-12", "TXA-23", "OBR-28" });
                // Must be set before RunAgent so that the provider match uses the list.
                agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(fieldsToMatch);

                // Clears any document left under this id by an earlier run, so the count check
                // below can expect exactly 1.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                // Invoke the agent
                RunAgent();

                // One message, one success. The counter comes from the freshly loaded agentInfo of
                // this test.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                // A successful import leaves nothing in the holding tank.
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // Exactly one stored document under the id cleared before the run.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                // Expects one view-history entry for the given category id and patient. The first
                // argument is passed as an empty string.
                Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory("", "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", patientId.ToString()) == 1);
                // Checks that the description came from OBX-3, without the .xml suffix that the
                // TXA-16 file name has.
                Assert.IsTrue(DBHelpers.GethieDocumentDesc(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == "Continuity of Care panel");
                // Both sides are strings. The expected value parses the 12-digit HL7 timestamp
                // 200701011000 (2007-01-01 10:00) through NGValue.GetDateTime and ToString, so it
                // matches the column's format as long as the helper formats its value the same
                // way.
                Assert.That(DBHelpers.GethieDocumentColumn(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0","creation_time"), Is.EqualTo(new NGValue("200701011000").GetDateTime().ToString()));
            }
            finally
            {
                // Removes the patient by the shared last name rather than by patientId.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        /// <summary>
        /// MIME variant of the MDM CCD test: the CCD travels inside the message text, loaded from a
        /// file, rather than being referenced by path.
        /// </summary>
        [Test]
        public void Run_MDM_CCD_MIME_TCP()
        {
            //01.) Send the Agent a MDM Message that CCD in Mime Format on a TCP port.  
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user to the integer-zero value.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            // The external system name is set before the message is loaded and stays unchanged for
            // the run.
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            // Reads the message relative to the current directory. A missing file throws before
            // any patient is added.
            message = File.ReadAllText("TestFiles\\MDM_MimeCCD.txt");

            // The name passed here must match the one in the file's PID segment for patient
            // matching to succeed.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_MDM_CCD_MIME",false);
            // Cleanup in finally covers every failure after the patient insert.
            try
            {
                // Adds an encounter for the patient. The id is not used by this test's assertions.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                // Run HPD is False
                agentInfo.Options["Use_HPD"] = new NGValue(false);

                //Check CCD1 Document
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // Only the listed class codes mark the embedded document as a CCD.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);
                // Resolved against the current directory, like the message file.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl"));
                // Sets the MSH-7 time zone option to no.
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                // Unlike the RP test, this test sets the category id option to Category GUID.
                agentInfo.Options["Category_ID_Option"] = new NGValue("Category GUID");
                // Takes the category name from the message.
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;
                // Enables the other-match-criteria path for patient lookup.
                agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
                
                // The fields the agent reads for the ordering provider, in the order listed.
                ArrayList fieldsToMatch = new ArrayList(new string[] { "OBR-16", "ORC-12", "TXA-23", "OBR-28" });
                // Must be in place before RunAgent.
                agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(fieldsToMatch);

                // Clears any earlier document with this id so the count check can expect exactly
                // 1.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                // Invoke the agent
                RunAgent();

                // One message yields one success.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                // Nothing goes to the holding tank on success.
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // Exactly one document stored under the cleared id.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                // One category history entry is expected for this patient.
                Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory("", "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", patientId.ToString()) == 1);
                
            }
            finally
            {
                // Removes the patient by last name even when an assertion fails.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }
        
        /// <summary>
        /// This UnitTest Tests CCD document when two references are sent in a MDM message with RP Segment. This is marked as Failed.
        /// </summary>
        [Test]
        public void Run_MDM_CCD_RP_Multiple_CCD_TCP()
        {
            // Negative case that uses the same TCP agent.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user to the integer-zero value.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

            // Two RP-type OBX segments, both with set id 1, each point at a different CCD file.
            // The test expects the whole message to fail rather than one document to be imported.
            message = @"MSH|^~\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3
PID|1|1|1||<LastName>^Run_MDM_CCD_RP_Multiple_CCD||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888
TXA|1||TX|<EncounterDate>||||||||MR20050908-0001||||Continuity of Care panel.pdf|||||||Intrf_UnitTests_1234
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one
OBX|1|RP|48763-4^Continuity of Care panel^LN||TestFiles\testCDA.xml^^TEXT^x-hl7-cda-level-one";

            // Seeds the patient whose name matches the second component of PID-5.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_MDM_CCD_RP_Multiple_CCD", false);

            // Guarantees cleanup even if an assertion fails.
            try
            {
                // Adds an encounter for the patient. The id is not used later.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                //Check CCD1 Document
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // Sets the same CCD class code list as the passing tests, so the failure comes
                // from the message content.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);
                // Resolved against the current directory.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl"));
                // Sets the MSH-7 time zone option to no.
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                // Deletes any document with this id so the zero-count check reflects only this
                // run.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "7B4702F9-63CD-49EE-8806-17CC45AF9690");

                // Invoke the agent
                RunAgent();

                // Check Failed Case
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                // The single message is counted as failed, not as partly imported.
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);

                // No document may be stored under this id after the failure.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "7B4702F9-63CD-49EE-8806-17CC45AF9690") == 0);
            }
            finally
            {
                // Removes the patient by last name.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        /// <summary>
        /// This UnitTest Tests CCD document when two references are sent in a MDM message with MIME Containers. This is marked as Failed.
        /// </summary>
        [Test]
        public void Run_MDM_CCD_MIME_Multiple_CCD_TCP()
        {
            // Negative MIME case on the TCP agent.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user to the integer-zero value.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

            // The file carries two MIME containers, both holding CCDs. The expected outcome is
            // failure.
            message = File.ReadAllText("TestFiles\\MDM_MultipleMimeCCD.txt");

            // Seeds the patient for the message's PID segment.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_MDM_CCD_MIME_Multiple_CCD",false);

            // Cleanup is kept in finally.
            try
            {
                // Adds an encounter for the patient. The id is not used later.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                //Check CCD1 Document
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // The class code list is the same as in the passing MIME test.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);
                // Resolved against the current directory.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl"));
                // Sets the MSH-7 time zone option to no.
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;

                // Clears this id so the zero-count assertion is meaningful.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "7B4702F9-63CD-49EE-8806-17CC45AF9690");

                // Invoke the agent
                RunAgent();

                // Check Failed Case
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                // The message fails as a whole.
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);

                // No document should be stored under the cleared id.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "7B4702F9-63CD-49EE-8806-17CC45AF9690") == 0);
            }
            finally
            {
                // Removes the patient by last name.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        /// <summary>
        /// This UnitTest Tests invalid CCD Code in the MDM Message when the document is sent in MIME TCP port
        /// </summary>
        [Test]
        public void Run_MDM_CCD_MIME_Invalid_CCD_Code_In_OBX_TCP()
        {
            // Negative case: the OBX in the message file carries a code that does not match the
            // configured CCD setup.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user to the integer-zero value.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

            // Loaded relative to the current directory.
            message = File.ReadAllText("TestFiles\\MDM_MIME_Invalid_CCD_Code_inOBX.txt");

            // The first name passed here is the same string used by the multiple-MIME test, so it
            // must match this file's PID segment for the patient to be found.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_MDM_CCD_MIME_Multiple_CCD", false);

            // Cleanup is kept in finally.
            try
            {
                // Adds an encounter for the patient. The id is not used later.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                //Check CCD1 Document
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // The same valid class code list, so the failure comes from the OBX code in the
                // message.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);
                // Resolved against the current directory.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl"));
                // Sets the MSH-7 time zone option to no.
                agentInfo.Options["Send_time_zone_info_MSH-7"] = NGValue_No;


                // Clears this id before the run.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "7B4702F9-63CD-49EE-8806-17CC45AF9690");

                // Invoke the agent
                RunAgent();

                // No success is expected.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                // Exactly one failure is expected for the one message.
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);

                // Nothing is stored under this id.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "7B4702F9-63CD-49EE-8806-17CC45AF9690") == 0);
            }
            finally
            {
                // Removes the patient by last name.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        /// <summary>
        /// ORU variant of the RP file-reference CCD import. The category is resolved by external
        /// category id.
        /// </summary>
        [Test]
        public void Run_Oru_CCD_RP_TCP() 
        {
            //Send the ORU Message        
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user to the integer-zero value.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            // Sets the external system name. It is set again inside the try block with the same
            // value.
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            // Enables the other-match-criteria path for patient lookup.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

            
            // OBR-7 is 200909250900. OBR-16 holds Intrf_UnitTests_1234 and OBR-24 holds 123.
            // Counting from OBR|1: empty, 2, ^Archive Test, two empties, OBR-7, eight empties,
            // OBR-16, seven empties, OBR-24, then F.
            message = @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_ORU_CCD_RP^E||<DOB>|F|||100 Example Ave^^Testville^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1|||||||^SAMPLEDOC MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|1||2|^Archive Test|||200909250900|||||||||Intrf_UnitTests_1234||||||||123|F
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one";

            // Seeds the patient matched by the second component of PID-5.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_Oru_CCD_RP", false);

            // Cleanup is kept in finally.
            try
            {
                // Adds an encounter for the patient. The id is not used later.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                // CCD class code list for recognizing the referenced document.
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // Stored as a list-valued NGValue.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);

                // Resolved against the current directory.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl")); ;

                // Takes the category name from the message.
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;

                //Use Category Id for unit test
                agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");

                // Run HPD is False
                agentInfo.Options["Use_HPD"] = new NGValue(false);

                // Same value as set before the message was built.
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

                // Clears this id so the counts below start from zero.
                DBHelpers.DeleteHieDocument(patientId.ToString(),"19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                // Invoke the agent
                RunAgent();

                // One message yields one success.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                // Nothing is sent to the holding tank.
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // Exactly one document stored under this id.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 1);
                // One category history entry is expected, found through the external category
                // path.
                Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory("", "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", patientId.ToString()) == 1);
                // The expected creation_time is OBR-7 of this message, 200909250900, which is
                // 2009-09-25 09:00, formatted through NGValue.GetDateTime and ToString.
                Assert.That(DBHelpers.GethieDocumentColumn(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0", "creation_time"), Is.EqualTo(new NGValue("200909250900").GetDateTime().ToString()));
                // create_timestamp is expected to hold the same OBR-7 time as creation_time.
                Assert.That(DBHelpers.GethieDocumentColumn(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0", "create_timestamp"), Is.EqualTo(new NGValue("200909250900").GetDateTime().ToString()));
            }
            finally
            {
                // Removes the patient by last name.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }

        /// <summary>
        /// Same ORU RP setup as the test above, but with a category that the agent should reject
        /// into the holding tank.
        /// </summary>
        [Test]
        public void Run_Oru_CCD_RP_InvalidCat_TCP()
        {
            //Send the ORU Message        
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UnitTests_HL7_DocumentImport_TCP);
            // Sets the interface user to the integer-zero value.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

            // Differs from the previous ORU message: the Intrf_UnitTests_1234 value sits in OBR-15
            // (one fewer empty field after OBR-7), and OBR-24 holds 12334 instead of 123.
            message = @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Oru_CCD_RP_InvalidCat^E||<DOB>|F|||100 Example Ave^^Testville^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1|||||||^SAMPLEDOC MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|1||2|^Archive Test|||200909250900||||||||Intrf_UnitTests_1234|||||||||12334|F
OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one";

            // Seeds the patient matched by the second component of PID-5.
            Guid patientId = GalraNo.Interfaces.UnitTest.DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_Oru_CCD_RP_InvalidCat", false);

            // Cleanup is kept in finally.
            try
            {
                // Adds an encounter for the patient. The id is not used later.
                Guid encounterId = GalraNo.Interfaces.UnitTest.DBHelpers.AddEncounter(agentInfo, patientId);

                // Change some options

                //Default Provider is passed thru
                agentInfo.Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                // CCD class code list, the same as in the passing test.
                ArrayList ccdIds = new ArrayList(new string[] { "CDAR2/IHE 1.0" });
                // Stored as a list-valued NGValue.
                agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdIds);

                // Resolved against the current directory.
                agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath("TestFiles\\CCD.xsl"));
                
                // Apply Category Name from Message
                agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;

                //Use Category Id for unit test & Invalid Category with GUID
                agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");

                //Send Invalid Category to Holding Tank
                agentInfo.Options["Invalid_Category_Send_To_Holding_Tank"] = NGValue_Yes;

                // Run HPD is False
                agentInfo.Options["Run_HPD"] = new NGValue(false);

                // Clears this id so the zero-count assertion reflects only this run.
                DBHelpers.DeleteHieDocument(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");

                // Invoke the agent
                RunAgent();

                // With Invalid_Category_Send_To_Holding_Tank set, a rejected category is not
                // counted as a success.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                // The message is expected to land in the holding tank exactly once.
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);

                // No document is stored while the message waits in the holding tank.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(patientId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);

            }
            finally
            {
                // Removes the patient by last name.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }
        #endregion
    }
}
