/*
 * Drives CDA import agents end to end, with the fixture acting as the agent's own transport. It
 * implements ITransportProvider, so the agent built in RunAgent takes this object as its provider,
 * and SendMessage delivers the XML in the shared message field by raising the connect, receive and
 * disconnect events. Each test loads a configured agent into agentInfo, builds a document carrying
 * the test patient's names and birth date, sets agent options, runs the agent and asserts on its
 * metric counters. SetUp clears patients with the shared last name before every test, and TearDown
 * disposes agentInfo afterwards, so each test starts and ends without that state.
 */
using System;
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Xml;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using System.Reflection;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestCDAImportAgents :ITransportProvider
    {
        /// <summary>
        /// Assigned first thing in each test and released in TearDown; the assertions read its
        /// AgentMetrics after the run.
        /// </summary>
        AgentInfo agentInfo;
        /// <summary>
        /// XML text handed to the agent through OnReceive; each test must set it before calling
        /// RunAgent.
        /// </summary>
        string message;
        /// <summary>
        /// Per-test first name; LoadTestFile has a parameter of the same name that hides this field
        /// inside that method.
        /// </summary>
        string firstName;
        #region ITransportProvider methods
        
        /// <summary>
        /// Always reports true. The other transport members do nothing because messages are pushed
        /// to the agent through the events instead of being pulled with Receive.
        /// </summary>
        public bool SupportsAck
        {
            get { return true; }
        }
        
        public void Start()
        {
        }

        public void Stop()
        {
        }

        public void Send(string message)
        {
        }

        public string Receive()
        {
            return null;
        }

        public void Commit()
        {
        }

        /// <summary>
        /// Raised by SendMessage with the message text; with no subscriber nothing is delivered.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        public event EventHandler<ConnectEventArgs> OnConnect;

        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #endregion
        /// <summary>
        /// ExceptionHandler.ShowGUI is turned off only when logging is off; otherwise its current
        /// value is kept.
        /// </summary>
        public TestCDAImportAgents()
        {
            if (Logger.Logging == false)
                ExceptionHandler.ShowGUI = false;
        }

        //Do no duplicate this code in another unit test file
        private void RunAgent()
        {
            Type t = typeof(AgentFactory);
            t.GetMethod("CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null, new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // Passing this as the transport ties the agent to this fixture's events, which is how
            // SendMessage reaches it.
            IBusinessLogicLayer agent = AgentFactory.CreateAgent(agentInfo, this);

            // The agent is started before any event is raised and stopped right after SendMessage
            // returns; the tests read the metrics only after Stop.
            agent.Start();

            SendMessage();
            agent.Stop();
        }

        //Do no duplicate this code in another unit test file
        private void SendMessage()
        {
            // Each event is checked for null because raising a C# event that has no subscribers
            // throws NullReferenceException. The connect and disconnect events carry null
            // arguments.
            if (OnConnect != null)
                OnConnect(this, null);
            // The receive event carries the message text and an empty second argument.
            if (OnReceive != null)
                OnReceive(this, new ProviderEventArgs(message, ""));
            if (OnDisconnect != null)
                OnDisconnect(this, null);
        }

        /// <summary>
        /// Loads ccr.xml and reads the patient ID from the Patient node. It sets the family and
        /// given names on the Actor whose ActorObjectID equals that ID; the ../ step climbs back
        /// from ActorObjectID to its Actor. It then stores in message the XML text with every
        /// occurrence of the ID replaced by personID, while the returned document still holds the
        /// original ID.
        /// </summary>
        private EZDom LoadTestFile(string firstName,Guid personID)
        {
            EZDom xmlDoc = new EZDom();
            xmlDoc.Load("ccr.xml");

            string patientID = xmlDoc.GetNodeValue("/ContinuityOfCareRecord/Patient");
            xmlDoc.SetNodeValue(string.Format("/ContinuityOfCareRecord/Actors/Actor/ActorObjectID[text()='{0}']/../Person/Name/CurrentName/Family", patientID), Helpers.LastName);
            xmlDoc.SetNodeValue(string.Format("/ContinuityOfCareRecord/Actors/Actor/ActorObjectID[text()='{0}']/../Person/Name/CurrentName/Given", patientID), firstName);
            message = xmlDoc.InnerXml.ToString().Replace(patientID, personID.ToString());

            return xmlDoc;
        }

        /// <summary>
        /// Loads the sample CCD from the working directory and overwrites the patient's given name,
        /// family name and birth time. It sets the author and performer id roots to one fixed value
        /// and both effective times to one fixed timestamp, so every test sends the same document
        /// apart from the patient fields.
        /// </summary>
        private EZDom LoadSampleCCD(string lastName, string firstName, string dob)
        {
            EZDom xmlDoc = new EZDom();
            xmlDoc.Load("SampleCCDDocument-QSG-level-3.xml");

            xmlDoc.GetNode("//patientRole/patient/name/given").InnerText = firstName;
            xmlDoc.GetNode("//patientRole/patient/name/family").InnerText = lastName;
            // The tests pass an HL7 date string in yyyyMMdd form, for example 19500101.
            xmlDoc.GetNode("//patientRole/patient/birthTime/@value").InnerText = dob;
            xmlDoc.GetNode("//author/assignedAuthor/id/@root").InnerText = "Intrf_UnitTests_1234";
            xmlDoc.GetNode("//performer/assignedEntity/id/@root").InnerText = "Intrf_UnitTests_1234";

            xmlDoc.GetNode("ClinicalDocument/effectiveTime/@value").InnerText = "200701011000";
            xmlDoc.GetNode("//serviceEvent/effectiveTime/high/@value").InnerText = "200701011000";

            return xmlDoc;
        }
		
		
        [SetUp]
        public void Init()
        {
            // Runs before every test so that patients left by earlier runs under the shared last
            // name do not change the match results.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            // The null check covers a test that failed before assigning agentInfo. Clearing the
            // field afterwards stops a later TearDown from disposing the same object twice.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }
        
        [Test]
        public void Run_CDA_IMH()
        {

            // Loads the configured template-import agent by name; the test fails here if that
            // configuration is not present.
            agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_TemplateImport");
            //Arrange
            firstName = "CDA_IMH";
            // Inline CDA whose placeholder name and birth-time values are overwritten below before
            // the document is sent.
            string content = @"
<ClinicalDocument xmlns:mif='urn:hl7-org:v3/mif' xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xsi:schemaLocation='urn:hl7-org:v3 H:\Docs\CDAspec\CDA_R2_NormativeWebEdition\infrastructure\cda\CDA.xsd'>
	<realmCode code='US'/>
	<typeId extension='POCD_HD000040' root='2.16.840.1.113883.1.3'/>
	<!-- HL7 Registered RMIMs -->
	<templateId extension='XDS-MS-2005' root='1.3.6.1.4.1.19376.1.5.3.1'/>
	<!--Code System = IHE PCC Template Identifiers -->
	<id extension='0ABD8869-3F16-4412-950D-35AE27CB1AAB' root='2.16.840.1.113883.3.109' assigningAuthorityName='GalraNo'/>
	<code code='34133-9' codeSystem='2.16.840.1.113883.6.1' codeSystemName='LOINC' displayName='SUMMARIZATION OF EPISODE NOTE'/>
	<title>GalraNo Interview</title>
	<effectiveTime value='20070209090400'/>
	<confidentialityCode code='N' codeSystem='2.16.840.1.113883.5.25' codeSystemName='HL7'/>
	<languageCode code='en-US'/>
	<recordTarget>
		<patientRole>
			<id extension='ABC_123' root='2.16.840.1.113883.3.109' assigningAuthorityName='GalraNo'/>
			<addr>
				<streetAddressLine>100 Sample St</streetAddressLine>
				<city>Sampletown</city>
				<state>ST</state>
				<postalCode>00000</postalCode>
				<country>USA</country>
			</addr>
			<patient>
				<name>
					<given>FirstNameWillBeInsertedHere</given>
					<family>LastNameWillBeInsertedHere</family>
				</name>
				<administrativeGenderCode code='M' codeSystem='2.16.840.1.113883.5.1' codeSystemName='HL7'/>
				<birthTime value='DOBWillBeInsertedHere'/>
			</patient>
			<providerOrganization>
				<id extension='0001' root='2.16.840.1.113883.3.109' assigningAuthorityName='Good Health Clinic'/>
			</providerOrganization>
		</patientRole>
	</recordTarget>
	<author>
		<time value='20070209090400'/>
		<assignedAuthor>
			<id extension='39840' root='2.16.840.1.113883.3.109' assigningAuthorityName='GalraNo'/>
			<addr nullFlavor='UNK'/>
			<telecom nullFlavor='UNK'/>
			<assignedPerson>
				<name>
					<given>Alex</given>
					<family>Sample</family>
				</name>
			</assignedPerson>
		</assignedAuthor>
	</author>
	<author>
		<time value='20070209090400'/>
		<assignedAuthor>
			<id extension='0001' root='2.16.840.1.113883.3.2232' assigningAuthorityName='Family History Form Vendor'/>
			<assignedAuthoringDevice>
				<softwareName>Vendor's form application</softwareName>
			</assignedAuthoringDevice>
		</assignedAuthor>
	</author>
	<dataEnterer>
		<time value='20070209090400'/>
		<assignedEntity>
			<id extension='39840' root='2.16.840.1.113883.3.109' assigningAuthorityName='GalraNo'/>
			<assignedPerson>
				<name>
					<given>Alex</given>
					<family>Sample</family>
				</name>
			</assignedPerson>
		</assignedEntity>
	</dataEnterer>
	<custodian>
		<assignedCustodian>
			<representedCustodianOrganization>
				<id extension='2311' root='2.16.840.1.113883.3.109' assigningAuthorityName='GalraNo'/>
				<name>Doe, Jordan MD.</name>
				<telecom nullFlavor='UNK'/>
				<addr nullFlavor='UNK'/>
			</representedCustodianOrganization>
		</assignedCustodian>
	</custodian>
	<component>
		<structuredBody>
			<component>
				<section>
					<code code='X-RFVCC' codeSystem='2.16.840.1.113883.6.1'/>
					<title>Reason for Visit/Chief Complaint</title>
					<text>Family History</text>
				</section>
			</component>
			<component>
				<section>
					<code code='1.1.4' codeSystem='2.16.840.1.113883.3.109' codeSystemName='GalraNo' displayName='Family History'/>
					<title>Family History</title>
					<text>
						<content styleCode='Bold'>History of: Arthritis (father). </content>
						<content styleCode='Italics'>He denied: Asthma (mother). </content>
					</text>
					<entry>
						<observation classCode='OBS' moodCode='EVN' negationInd='false'>
							<code code='NGCode' codeSystem='2.16.840.1.113883.3.109' codeSystemName='GalraNo' displayName='Finding'>
								<qualifier>
									<name code='2.5' codeSystem='2.16.840.1.113883.3.109' displayName='Finding'/>
									<value code='1.1.4' codeSystem='2.16.840.1.113883.3.109' displayName='family history'/>
								</qualifier>
								<qualifier>
									<name code='2.6' codeSystem='2.16.840.1.113883.3.109' displayName='Family Group'/>
									<value code='2.6.1' codeSystem='2.16.840.1.113883.3.109' displayName='father'/>
								</qualifier>
								<qualifier>
									<name code='2.7' codeSystem='2.16.840.1.113883.3.109' displayName='Disease or Syndrome'/>
									<value code='2.7.45' codeSystem='2.16.840.1.113883.3.109' displayName='arthritis'/>
								</qualifier>
							</code>
						</observation>
					</entry>
					<entry>
						<observation classCode='OBS' moodCode='EVN' negationInd='true'>
							<code code='NGCode' codeSystem='2.16.840.1.113883.3.109' codeSystemName='GalraNo' displayName='Finding'>
								<qualifier>
									<name code='2.5' codeSystem='2.16.840.1.113883.3.109' displayName='Finding'/>
									<value code='1.1.4' codeSystem='2.16.840.1.113883.3.109' displayName='family history'/>
								</qualifier>
								<qualifier>
									<name code='2.6' codeSystem='2.16.840.1.113883.3.109' displayName='Family Group'/>
									<value code='2.6.2' codeSystem='2.16.840.1.113883.3.109' displayName='mother'/>
								</qualifier>
								<qualifier>
									<name code='2.7' codeSystem='2.16.840.1.113883.3.109' displayName='Disease or Syndrome'/>
									<value code='2.7.23' codeSystem='2.16.840.1.113883.3.109' displayName='asthma'/>
								</qualifier>
							</code>
						</observation>
					</entry>
				</section>
			</component>
		</structuredBody>
	</component>
</ClinicalDocument>
";
            // The placeholders are replaced through the DOM, and the test's own values become part
            // of the XML text sent as message.
            EZDom xmlDoc = new EZDom();
            xmlDoc.LoadXml(content);

            xmlDoc.GetNode("//patientRole/patient/name/given").InnerText = firstName;
            xmlDoc.GetNode("//patientRole/patient/name/family").InnerText = Helpers.LastName;
            xmlDoc.GetNode("//patientRole/patient/birthTime/@value").InnerText = "19500101";

            message = xmlDoc.InnerXml;

            
            // Adds a patient with the same last and first name as the document, giving the import
            // one existing record to match.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, firstName, false);

            // The same Use_Other_Match_Criteria_For_Patient option is set in every test before the
            // run.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");

            RunAgent();

            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Together with the line above, this requires that the single message succeeded and
            // that nothing went to the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        [Test]
        public void Run_CDA_Document()
        {

            agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");
            //Arrange
            firstName = "CDA_Document";

            // The CCD carries the shared last name, the CDA_Document first name and birth date
            // 19500101, matching the patient added on the next line.
            message = LoadSampleCCD(Helpers.LastName, firstName, "19500101").InnerXml;

            DBHelpers.AddPatient(agentInfo, Helpers.LastName, firstName, false);

            // SaveDocumentAsBlob is called with "1" before the run, and the value it returns is
            // passed back to it after the run.
            string oldBlob = DBHelpers.SaveDocumentAsBlob("1");

            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            // Workflow_Subject is set in addition to the match option for the document-import
            // agent.
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");


            RunAgent();

            DBHelpers.SaveDocumentAsBlob(oldBlob);

            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

        }

        [Test]
        public void Run_CDA_Document_HoldingTank_NoMatch()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");
            //Arrange
            Random rndLastName = new Random();
            firstName = "CDA_Document";

            message = LoadSampleCCD(rndLastName.Next().ToString(), firstName, "19500101").InnerXml;

            string oldBlob = DBHelpers.SaveDocumentAsBlob("1");

            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");

            RunAgent();

            DBHelpers.SaveDocumentAsBlob(oldBlob);

            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        [Test]
        public void Run_CDA_Document_HoldingTank_MultipleMatches()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");
            //Arrange
            firstName = "CDA_Document";

            message = LoadSampleCCD(Helpers.LastName, firstName, "19500101").InnerXml;

            // Two contact persons with identical names make the match ambiguous, so the document
            // is expected to go to the holding tank instead of being filed.
            DBHelpers.AddContactPerson(agentInfo, Helpers.LastName, firstName);
            DBHelpers.AddContactPerson(agentInfo, Helpers.LastName, firstName);

            string oldBlob = DBHelpers.SaveDocumentAsBlob("1");

            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");
            
            RunAgent();

            DBHelpers.SaveDocumentAsBlob(oldBlob);

            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        [Test]
        public void Run_CDA_InvalidFormat()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");
            //Arrange
            firstName = "CDA_Document";

            message = LoadSampleCCD(Helpers.LastName, firstName, "19500101").InnerXml;

            //Remove the first 150 characters
            message = message.Remove(0, 150);

            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");

            RunAgent();
           
            //Assert
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }
    }
}
