/*
 * NUnit tests that set up a C-CDA export agent, give it a test patient, queue a vitals export, run
 * the agent and then parse the produced XML to check specific nodes. Every test first checks the
 * NIST validation service and is ignored when it is down. The tests share fields inherited from
 * the base fixture: agentInfo holds the agent configuration, purpose the queue purpose, and
 * message the document text, which is read only after RunAgentAndAssertSuccess. Each test must
 * follow the same order: init the agent, set options, create patient data, add the queue entry,
 * run, then parse message.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using Galrano.Interfaces.Controls;
using IDOptions = GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Fixture state such as agentInfo, message and purpose lives in TestCDAExportAgentsBase and is
    /// reassigned by each test, so tests do not depend on one another's values.
    /// </summary>
    [TestFixture]
    public class TestCcdaExportAgentsOther : TestCDAExportAgentsBase
    {
        /// <summary>
        /// Checks that a vitals observation carries a verifier participant (typeCode VRF) whose
        /// name parts are exported. It only runs for certain template KBM versions.
        /// </summary>
        [Test]
        public void Test_CCDA_With_KBM_83_And_Above()
        {
            // Defect 75875: CCDA_AGENT - Vital Sign tables required to be completed for results.
            List<string> kbmVersionsToTest = new List<string> {@"83"};
            // All this is assuming the NIST validation service is up & running

            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            // Assert.Ignore throws, so nothing below runs and NUnit reports the test as ignored
            // rather than failed.
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_CCDA_With_KBM_83_And_Above Test Ignored as NIST validation service is down");

            // Let's add here all the CCDAs that we wish to restrict this test to.
            // We add isolation (and subsequent need to merge) to avoid affecting other CCDAs and their tests,

            // GET KBM VERSION FROM THE LEVELING VALUE: The query below is part of the Test_CCDA_Advance_Directive agent UT set up
            string templateKbmVersion = DBHelpers.GetTemplateKbmVersion("advance_directives");
            // The raw value is kept because the next step strips every character that is not a
            // digit, and the MU2014 template must be matched on its full text.
            string retVal = templateKbmVersion;
            // \D matches any non-digit, so for example "KBM 83" becomes "83", which is in
            // kbmVersionsToTest, while "KBM MU2014" becomes "2014", which is not. That is why the
            // check below also compares the untouched retVal.
            Regex pattern = new Regex(@"\D");
            templateKbmVersion = pattern.Replace(templateKbmVersion, "");

            // Test execution will be skipped for CCDA templates whose version is not in the list above
            if (!kbmVersionsToTest.Contains(templateKbmVersion) && retVal != "KBM MU2014")
                return;

            // Build the Agent Config & save it to the DB
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            // Start building the agent configuration
            UnitTest.Helpers.SetCcdaOptions(agentInfo);
            // Options are keyed by string and each value is wrapped in NGValue. Later tests repeat
            // this same block of options before adding their own.
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] =
                new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-blue.xsl");
            // Location_To_Send takes a list, here with the single test location as its only
            // element.
            agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList
            {
                UnitTest.Helpers.TestLocation.ToString()
            });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new System.Collections.ArrayList {"Orchard"});
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // Test_CCDA_IDSettings sets IDSettings itself instead of calling this helper.
            SetIDSettingsDefaultOption();

            // Create Test Patient 
            Guid patientKeys;
            EZDom vitGenrslt;
            // LoadTestPatient returns the patient key and an XML document. Its InnerXml is passed
            // on as the queue payload.
            DBHelpers.LoadTestPatient(agentInfo, out patientKeys, out vitGenrslt, false);

            // Create entry in the file export service queue
            purpose = Purpose.Vitals;
            // Guid.Empty is passed for the encounter and for the other key argument, so the export
            // is driven by the patient key and the vitals XML.
            Guid queueKey = DBHelpers.AddQueueEntry(agentInfo, patientKeys, Guid.Empty, purpose, Guid.Empty,
                vitGenrslt.InnerXml);

            //Execute agent logic and asserting for no exceptions
            RunAgentAndAssertSuccess(queueKey);

            // The document is parsed only after the run, because message holds the text the agent
            // produced.
            EZDom docEzdom = new EZDom();
            docEzdom.LoadXml(message);
            // The XPath finds the vitals section by its templateId, steps up to the section and
            // down to an entry observation's participant with typeCode VRF. If no node matches,
            // the GetNodeValue calls below fail on a null reference.
            EZNode vitalsSect = docEzdom.GetNode(string.Format
                ("//templateId[@root='{0}']/../entry/observation/participant[@typeCode ='VRF']", "2.16.840.1.113883.10.20.22.2.21.1"));
            Assert.AreEqual(vitalsSect.GetNodeValue("participantRole/playingEntity/name/prefix"),"Mrs.");
            Assert.AreEqual(vitalsSect.GetNodeValue("participantRole/playingEntity/name/family"),"VerifierLastName");
            Assert.AreEqual(vitalsSect.GetNodeValue("participantRole/playingEntity/name/given"),"VerifierFirstName");
        }

        /// <summary>
        /// Checks that a Custom_XPATH option replaces the custodian organization id with a supplied
        /// XML fragment.
        /// </summary>
        [Test]
        public void Test_CCDA_With_Custom_XPath()
        {
            // All this is assuming the NIST validation service is up & running
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");

            // Build the Agent Config & save it to the DB
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            // Start building the agent configuration
            UnitTest.Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] =
                new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList
            {
                UnitTest.Helpers.TestLocation.ToString()
            });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new System.Collections.ArrayList {"Orchard"});
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // Custom xpath override for the ClinicalDocument/custodian/assignedCustodian/representedCustodianOrganization/id
            Hashtable hstable= new Hashtable();
            // The key is the target path in the document and the value is the literal element to
            // put there. Its root and extension are what the final XPath looks for.
            hstable.Add("ClinicalDocument/custodian/assignedCustodian/representedCustodianOrganization/id", "<id root='2.16.840.1.113883.19.4.1' extension='10001'/>");
            // The hashtable is wrapped in a KeyValueCollection so it can be stored in an NGValue
            // option.
            KeyValueCollection kvCustom = new KeyValueCollection(hstable);
            agentInfo.Options["Custom_XPATH"] = new NGValue(kvCustom);
            SetIDSettingsDefaultOption();

            // Create Test Patient 
            Guid patientKeys;
            EZDom vitGenrslt;
            DBHelpers.LoadTestPatient(agentInfo, out patientKeys, out vitGenrslt, false);

            // Create entry in the file export service queue
            purpose = Purpose.Vitals;
            Guid queueKey = DBHelpers.AddQueueEntry(agentInfo, patientKeys, Guid.Empty, purpose, Guid.Empty,
                vitGenrslt.InnerXml);

            //Execute agent logic and asserting for no exceptions
            RunAgentAndAssertSuccess(queueKey);

            EZDom docEzdom = new EZDom();
            docEzdom.LoadXml(message);
            // The [1] predicate limits the check to the first id under
            // representedCustodianOrganization. Both attributes must match, so an id that is left
            // unchanged yields null and fails the assertion.
            EZNode customXpathNodes = docEzdom.GetNode(string.Format
                ("ClinicalDocument/custodian/assignedCustodian/representedCustodianOrganization/id[1][@root =" +
                 "'2.16.840.1.113883.19.4.1' and @extension='10001']"));
            Assert.IsNotNull(customXpathNodes);
        }

        /// <summary>
        /// Checks that the ID settings control how many patientRole ids appear in the exported
        /// document.
        /// </summary>
        [Test]
        public void Test_CCDA_IDSettings()
        {
            // All this is assuming the NIST validation service is up & running
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");

            // Build the Agent Config & save it to the DB
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            // Start building the agent configuration
            UnitTest.Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] =
                new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList
            {
                UnitTest.Helpers.TestLocation.ToString()
            });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new System.Collections.ArrayList {"Orchard"});
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Test NPI and InternalId
            IDOptions.IDCollection idSetting = new IDOptions.IDCollection(agentInfo.Options);
            idSetting.Add(new IDOptions.IDItem(IDOptions.IDType.NPI));
            idSetting.Add(new IDOptions.IDItem(IDOptions.IDType.InternalId));

            // The collection is stored in serialized form under IDSettings, which takes the place
            // of the default ID options.
            agentInfo.Options["IDSettings"]= new NGValue(idSetting.SerializeThis());
            // Create Test Patient 
            Guid patientKeys;
            EZDom vitGenrslt;
            DBHelpers.LoadTestPatient(agentInfo, out patientKeys, out vitGenrslt, false);
            // Patient data is loaded first, so this NPI update runs after the patient already
            // exists.
            DBHelpers.UpdateNpi("00001", "0001", string.Empty, "Npi_123456");
            // Create entry in the file export service queue
            purpose = Purpose.Vitals;
            Guid queueKey = DBHelpers.AddQueueEntry(agentInfo, patientKeys, Guid.Empty, purpose, Guid.Empty,
                vitGenrslt.InnerXml);
            // The encounter id comes from the generated vitals XML, so the plan of care and order
            // below are tied to the same encounter as the queued export.
            Guid encounterKey = vitGenrslt.GetNodeGuid("//encounters/encounter/id");
            // These rows are inserted after the queue entry but before the run, so they exist when
            // the agent reads the patient's data.
            DBHelpers.InsertPlanOfCareGuideine(agentInfo, patientKeys, encounterKey);
            DBHelpers.InsertOrder(agentInfo, patientKeys, encounterKey);
            //Execute agent logic and asserting for no exceptions
            RunAgentAndAssertSuccess(queueKey);

            EZDom docEzdom = new EZDom();
            docEzdom.LoadXml(message);
            // Exactly three ids are required, so an id that is added or dropped fails the test.
            Assert.IsTrue(docEzdom.GetNodes("/ClinicalDocument/recordTarget/patientRole/id").Count == 3);
        }

        /// <summary>
        /// Exports a patient that has an encounter but no clinical records. It checks that the
        /// problems, immunizations and medications sections each carry a single negated placeholder
        /// entry.
        /// </summary>
        [Test]
        public void Test_CCDA_No_Clinical_Data()
        {
            // All this is assuming the NIST validation service is up & running
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");

            // Build the Agent Config & save it to the DB
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            // Start building the agent configuration
            UnitTest.Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] =
                new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList
            {
                UnitTest.Helpers.TestLocation.ToString()
            });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new System.Collections.ArrayList {"Orchard"});
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // Create Test Patient 
            Guid patientKey = DBHelpers.AddPatient(agentInfo, UnitTest.Helpers.LastName, "Test_CCDA_No_Clinical_Data",
                false);
            // The new patient gets one encounter and nothing else, which leaves the clinical
            // sections empty.
            Guid encounterKey = DBHelpers.AddEncounter(agentInfo, patientKey);
            // The database client is used only for the commit and is disposed when the using block
            // ends.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The NPI cross-reference is queued as a job and stored only when CommitJobs runs.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patientKey), "44357", CrossReferenceManager.CrossReferenceType.NPI);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            // Create entry in the file export service queue
            purpose = Purpose.Vitals;
            // Unlike the other tests, this one passes a real encounter key and a null payload. The
            // cast types the null as a string.
            Guid queueKey = DBHelpers.AddQueueEntry(agentInfo, patientKey, encounterKey, purpose, Guid.Empty, (string)null);

            //Execute agent logic and asserting for no exceptions
            RunAgentAndAssertSuccess(queueKey);

            //Check Problems
            EZDom docEzdom = new EZDom();
            docEzdom.LoadXml(message);

            // Each count must be exactly 1: no negated problem entry fails, and a duplicate entry
            // fails too.
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN' and @negationInd='true']").Count, 1);

            // The next three asserts check the value code, displayName and codeSystem of that
            // single problem observation.
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN']/value[@code='55607006']").Count, 1);

            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN']/value[@displayName='Problem']").Count, 1);
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN']/value[@codeSystem='2.16.840.1.113883.6.96']").Count, 1);

            //Check Immunizations
            Assert.AreEqual(docEzdom.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act" +
                                              "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                                              "[@classCode='OBS' and @moodCode='EVN' and @negationInd='true']").Count, 1);
            // For immunizations the assertion is carried on the observation's code element, not on
            // its value element. Its code, codeSystem and codeSystemName are checked one at a
            // time.
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN']/code[@code='ASSERTION']").Count, 1);
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN']/code[@codeSystem='2.16.840.1.113883.5.4']").Count, 1);
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act" +
                 "[@classCode='ACT' and @moodCode='EVN']/entryRelationship[@typeCode='SUBJ']/observation" +
                 "[@classCode='OBS' and @moodCode='EVN']/code[@codeSystemName='HL7ActCode']").Count, 1);

            //Check Medication
            Assert.AreEqual(docEzdom.GetNodes
                ("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/../entry/substanceAdministration[@negationInd='true']").Count, 1);
        }
    }
}
