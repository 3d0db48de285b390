/*
 * Tests UtilBll.SaveCCD, which stores a CCD document from an iREM against a queue entry. Init
 * builds a fresh AgentInfo before each test, with Store_Internal_Document_Locally set to All. Each
 * test inserts a patient, an encounter and a Reimburse queue entry, then builds an iREM whose
 * document content is a Base64-encoded sample file under a fixed provider id. It marks the entry
 * Complete, calls SaveCCD, and inspects the stored hie document and view-history rows through
 * DBHelpers. The tests differ in the storage option or the document content.
 */
using System;
using System.IO;
using System.Collections;


using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;

using GalraNo.Core.Xml;
using GalraNo.Interfaces.UnitTests;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	[TestFixture]
	public class TestUtilBLL
	{
		/// <summary>
		/// Rebuilt by Init before every test, so the option changes made in the MetaData and None
		/// tests do not carry over.
		/// </summary>
		private AgentInfo agentInfo = null;
		/// <summary>
		/// Replaced by each call to CreateDocumentExportiREM and passed to SaveCCD.
		/// </summary>
		private EZiREM iREM=null;
        [SetUp]
		public void Init()
        {
            //Create AgentInfo
            agentInfo = new AgentInfo(Helpers.agentName,Helpers.agentName,new SubClassAgentOptions(),DBInfo.Instance.DSN,DBInfo.Instance.Login,DBInfo.Instance.Password,null,AgentBehaviorInfo.DirectionEnum.Bidirectional,AgentBehaviorInfo.DTLFormatEnum.EZDTL, AgentBehaviorInfo.ProcessingTypeEnum.SaveToDatabase);
            agentInfo.Options["Practice_Id"] = "0001";
            agentInfo.Options["Interface_User_Id"] = 0;
            agentInfo.Options["External_System_Name"] = "Orchard";
            agentInfo.Options["Practice_Id"] = "0001";
            agentInfo.Options["Interface_User_Id"] = 0;
            agentInfo.Options["External_System_Name"] = "Orchard";
            agentInfo.Options["External_System_Name_To_Xref_Patient_Id"] = "";
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = "";
            agentInfo.Options["Use_Ext_Id_From_System"] = "";
            agentInfo.Options["Send_Person_Practice"] = "No";
            agentInfo.Options["Export_Changed_By_Interface"] = "Yes";
            agentInfo.Options["Export_Patient_New"] = "Yes";
            agentInfo.Options["Export_Patient_Updated"] = "Yes";
            agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = "No";
            agentInfo.Options["Export_Patient_Insurance"] = "No";
            agentInfo.Options["Use_Mstr_List_Xref"] = "No";
            agentInfo.Options["Use_Code_Xref"] = "No";
            agentInfo.Options["Database_Query_Timeout"] = "60";
            agentInfo.Options["Enable_Advanced_Audit"] = "Yes";
            // This is the default for every test; TestSaveCCDMetaData and TestSaveCCDNone override
            // it after Init.
            agentInfo.Options["Store_Internal_Document_Locally"] = "All";                        
            agentInfo.Options["Interface_User_Id"] = 0;
            ArrayList list = new ArrayList() { "HIE Documents (Sent)" };
            // List-valued options are wrapped in NGValue; both categories share the same ArrayList
            // instance.
            agentInfo.Options["Sent_HIE_Document_Category"] = new NGValue(list);
            agentInfo.Options["Document_Export_Category"] = new NGValue(list);
            // TestSaveCCDNone counts documents under this provider id instead of the provider
            // written into the iREM.
            agentInfo.Options["Default_Provider_Id"] = "7B4702F9-63CD-49EE-8806-17CC45AF9690";

            ArrayList ccdClassCodes = new ArrayList() { "CDAR2/IHE 1.0" };
            agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodes);

            // GetFullPath resolves the relative path against the current working directory, so
            // TestFiles must sit under the directory the tests run from.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));
            agentInfo.Options["Skip_Hash_Validation"] = "Yes";

            ArrayList exportFC = new ArrayList() { "Ignore" };
            agentInfo.Options["Ignore_FormatCodes"] = new NGValue(exportFC);
            ArrayList docCol = new ArrayList() { "CCD" };
            agentInfo.Options["Document_Export_Type"] = new NGValue(docCol);
        }

		/// <summary>
		/// Loads the file as XML, takes the re-serialized InnerXml rather than the raw file bytes,
		/// and Base64-encodes it. For example, InnerXml "&lt;a/&gt;" gives the bytes 3C 61 2F 3E,
		/// which encode to "PGEvPg==".
		/// </summary>
		private static string ToBase64String(string path) 
		{
            // Read in to byteArray
            byte[] content = GetContents(path);

            // Convert byte[] to Base64 String
            string base64ReportAttachment = Convert.ToBase64String(content);

            return base64ReportAttachment;
        }

		/// <summary>
		/// Load throws if the file is missing or is not well-formed XML, so a bad test file fails
		/// the test before SaveCCD is reached.
		/// </summary>
		private static byte[] GetContents(string path)
        {
            EZDom xmlFile = new EZDom();
            xmlFile.Load(path);
            
            // Encoding.Default depends on the runtime and the machine, so non-ASCII characters in
            // the sample can produce different bytes on different hosts.
            return System.Text.Encoding.Default.GetBytes(xmlFile.InnerXml);
        }

        /// <summary>
        /// Builds a new iREM on each call, with a new document id and the current time, so repeated
        /// calls do not share document ids.
        /// </summary>
        private void CreateDocumentExportiREM (string personID,Purpose purpose)
        {
            iREM = new EZiREM(agentInfo);
            // Stores the enum name, for example "Reimburse".
            iREM.SetNodeValue("header/purpose", purpose.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personID);
            iREM.SetNodeValue("/iREM/encounters/encounter/encTimestamp", "1/1/2007 10:00:00 AM");
            // The assertions in the save tests query hie documents by this provider id.
            iREM.SetNodeValue("/iREM/encounters/encounter/provider/id", "19DC405C-EC14-4366-84B2-5891E8F7CCA0");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/date", DateTime.Now.ToString());

            // The path is relative to the working directory, like the stylesheet path in Init.
            string base64ReportAttachment = ToBase64String("TestFiles\\57_Sample_C32version25.xml");

            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", base64ReportAttachment);

            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "UT Continuity of Care Document");

            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "CCD");
        }

        [Test]
		public void TestSaveCCDAll()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo,Helpers.LastName,"TestSaveCCDAll");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo,personID);
            // A Reimburse queue entry linked to the new encounter, with "Encounter" as its
            // payload.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo,personID,encounterID,Purpose.Reimburse,Guid.Empty,"Encounter");
            CreateDocumentExportiREM(personID.ToString(),Purpose.Reimburse);
            QueueEntryCollection queColl = new QueueEntryCollection (agentInfo,queueID);
            QueueEntry que = queColl[0];
            que.State = QueueEntryState.State.Complete.ToString();
            UtilBll.SaveCCD(que,iREM,agentInfo);
            // With the All option, a document row is expected under the iREM provider with
            // non-empty content and the description copied from the iREM.
            Assert.That (DBHelpers.GethieDocumentCount(personID.ToString(),"19DC405C-EC14-4366-84B2-5891E8F7CCA0"),Is.EqualTo(1));
            Assert.That (DBHelpers.GethieDocumentColumn(personID.ToString(),"19DC405C-EC14-4366-84B2-5891E8F7CCA0","content"),Is.Not.EqualTo(string.Empty));
            Assert.That (DBHelpers.GethieDocumentColumn(personID.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0", "description"), Is.EqualTo("UT Continuity of Care Document"));
            // The view-history row is looked up with a different fixed id; its object_desc is
            // expected to hold the document description.
            Assert.That(DBHelpers.GetViewHistoryColumn(personID.ToString(), "582E0B32-9049-4B40-93B8-EFCCFDB1E963", "object_desc"), Is.EqualTo("UT Continuity of Care Document"));
            
        }

        /// <summary>
        /// Ignored, so NUnit does not run it.
        /// </summary>
        [Ignore("Not Applicable, secondary desc will never exceed 1000 chars.")]
        public void TestSaveCCDAllWithLongDocDesc()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestSaveCCDAll");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID, Purpose.Reimburse, Guid.Empty, "Encounter");
            CreateDocumentExportiREM(personID.ToString(), Purpose.Reimburse);
            // Longer than the default description, to show that the view-history description is
            // cut while the document row keeps the full text.
            var description = "Continuity of Care Document (Enc Date:  01/23/2013 12:58 AM)";
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", description);
            
            QueueEntryCollection queColl = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry que = queColl[0];
            que.State = QueueEntryState.State.Complete.ToString();
            UtilBll.SaveCCD(que, iREM, agentInfo);
            Assert.That(DBHelpers.GethieDocumentCount(personID.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0"), Is.EqualTo(1));
            Assert.That(DBHelpers.GethieDocumentColumn(personID.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0", "content"), Is.Not.EqualTo(string.Empty));
            Assert.That(DBHelpers.GethieDocumentColumn(personID.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0", "description"), Is.EqualTo("Continuity of Care Document (Enc Date:  01/23/2013 12:58 AM)"));
            // Expects the first 32 characters: "Continuity of Care Document (Enc" is
            // 10+1+2+1+4+1+8+1+4 = 32 characters.
            Assert.That(DBHelpers.GetViewHistoryColumn(personID.ToString(), "582E0B32-9049-4B40-93B8-EFCCFDB1E963", "object_desc"), Is.EqualTo("Continuity of Care Document (Enc"));
        }

        [Test]
		public void TestSaveCCDMetaData()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo,Helpers.LastName,"TestSaveCCDAll");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo,personID);
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo,personID,encounterID,Purpose.Reimburse,Guid.Empty,"Encounter");
            CreateDocumentExportiREM(personID.ToString(),Purpose.Reimburse);
            QueueEntryCollection queColl = new QueueEntryCollection (agentInfo,queueID);
            QueueEntry que = queColl[0];
            que.State = QueueEntryState.State.Complete.ToString();
            // Changed after Init, so the MetaData mode applies only to this test.
            agentInfo.Options["Store_Internal_Document_Locally"] = "MetaData";
            UtilBll.SaveCCD(que,iREM,agentInfo);
            Assert.That (DBHelpers.GethieDocumentCount(personID.ToString(),"19DC405C-EC14-4366-84B2-5891E8F7CCA0"),Is.EqualTo(1));
            Assert.That (DBHelpers.GethieDocumentColumn(personID.ToString(),"19DC405C-EC14-4366-84B2-5891E8F7CCA0","description"),Is.EqualTo("UT Continuity of Care Document"));
            // In MetaData mode, the row and its description are still expected, but the content
            // column is expected to be empty.
            Assert.That (DBHelpers.GethieDocumentColumn(personID.ToString(),"19DC405C-EC14-4366-84B2-5891E8F7CCA0","content"),Is.EqualTo(string.Empty));
            Assert.That (DBHelpers.GetViewHistoryColumn(personID.ToString(), "582E0B32-9049-4B40-93B8-EFCCFDB1E963", "object_desc"), Is.EqualTo("UT Continuity of Care Document"));
        }

        [Test]
        public void TestSaveCCDNone()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo,Helpers.LastName,"TestSaveCCDNone");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo,personID);
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo,personID,encounterID,Purpose.Reimburse,Guid.Empty,"Encounter");
            CreateDocumentExportiREM(personID.ToString(),Purpose.Reimburse);
            QueueEntryCollection queColl = new QueueEntryCollection (agentInfo,queueID);
            QueueEntry que = queColl[0];
            que.State = QueueEntryState.State.Complete.ToString();
            // With None, no document is expected under the default provider id set in Init.
            agentInfo.Options["Store_Internal_Document_Locally"] = "None";
            UtilBll.SaveCCD(que,iREM,agentInfo);
            Assert.That (DBHelpers.GethieDocumentCount(personID.ToString(),"7B4702F9-63CD-49EE-8806-17CC45AF9690"),Is.EqualTo(0));
        }

        [Test]
        public void TestSaveCCDError()
        {
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestSaveCCDError");
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID, Purpose.Reimburse, Guid.Empty, "Encounter");

            CreateDocumentExportiREM(personID.ToString(), Purpose.Reimburse);

            QueueEntryCollection queColl = new QueueEntryCollection(agentInfo, queueID);
            QueueEntry que = queColl[0];
            que.State = QueueEntryState.State.Complete.ToString();

            //simulate an exception
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "TGIF");

            UtilBll.SaveCCD(que, iREM, agentInfo);
            // SaveCCD is expected not to throw; instead, it writes a fixed prefix plus the
            // exception message into the queue entry's Comments.
            Assert.That(que.Comments, Is.EqualTo("Error occured while saving CCD document locally: Data at the root level is invalid. Line 1, position 1."));
        }
	}
}
