/*
 * Runs the CCD/C32 export agent end to end against a live database. Each NUnit test first asks
 * NistValidator whether the NIST validation service answers, and ignores itself if it does not. It
 * then loads the stored UNITTESTS_XDSMS_EXPORT agent configuration into the inherited agentInfo,
 * overrides selected options and seeds data through DBHelpers: either a demo patient loaded from
 * XML, or a bare patient with an MRN cross-reference. It queues one entry for that patient with
 * the inherited purpose and runs the agent through helpers from TestCDAExportAgentsBase. Most
 * tests then load the inherited message string into an EZDom and count or read nodes by XPath,
 * keyed on templateId roots. Order matters: options are set before the queue entry is added and
 * the agent is run, and message is only read after the run.
 */
using System;
using System.Configuration;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using NUnit.Framework;
using Rhino.Mocks;

using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Core.AgentInfoMgr;
using GalraNo.Data;
using GalraNo.Hie.BusinessLogic.Mapper;
using GalraNo.Hie.BusinessLogic.Mapper.Ccd25;
using GalraNo.Hie.BusinessLogic.Mapper.Hl7;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.ExternalServices.Proxy;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Exceptions;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DataModel.XDSb;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using GalraNo.Interfaces.Contracts.XDS;

using NGConfig = GalraNo.Core.AgentInfoMgr.NGConfig;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Holds twelve tests that share the fields agentInfo, purpose, message, queueEntry and
    /// nistValidationServiceIsUp with the base class. Each test assigns agentInfo and purpose
    /// itself rather than relying on values left by an earlier test.
    /// </summary>
    [TestFixture]
    public class TestCcdC32ExportAgents : TestCDAExportAgentsBase
    {
        /// <summary>
        /// NUnit calls this before every test in the fixture, and Init is its only step. Rows a
        /// test writes to the database are not removed here, so a test that moves shared rows puts
        /// them back itself, as the enterprise chart test does for its exclusion records in a
        /// finally block.
        /// </summary>
        [SetUp]
        public void BeforeEachTest()
        {
            Init();
        }
        
        #region Tests Validation via NIST Shema
        
        /// <summary>
        /// Builds a CDSC-format C32 for a freshly created patient that has one encounter and an MRN
        /// cross-reference but no demo clinical data. The only check is that the run succeeds. It
        /// is the only test here that sets Validate_Files to Yes.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_CDSC_No_Clinical_Data()
        {
            // The result is stored in the inherited flag before it is tested. Assert.Ignore throws
            // NUnit's ignore exception, so when the service is down nothing below runs and the
            // test is reported as ignored rather than failed.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_CDSC_No_Clinical_Data Test Ignored as NIST validation service is down");
            }
            
            // purpose is read when DBHelpers.AddQueueEntry is called with it further down, so it
            // has to be assigned before the queue entry is created; this test uses Connect.
            purpose = Purpose.Connect;
            
            // The stored agent configuration is loaded first and SetC32Options applies its C32
            // settings next. The indexer assignments that follow run after both, so they overwrite
            // any value those calls put under the same option keys.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            
            // Options go through the string-keyed indexer as NGValue instances. The format and Yes
            // constants come from the base class, while Provider_ID_Option is built from a plain
            // string.
            agentInfo.Options["Document_Format"]  = NGValue_C32_CDSC;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            // Validate_Files is switched on here, unlike in the other tests of the fixture, which
            // leave it at whatever the stored configuration or SetC32Options gave it.
            agentInfo.Options["Validate_Files"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();
            
            // ---------------------------------------------------------
            // Patient does not have Clinical Data
            // ---------------------------------------------------------
            
            Guid patId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            
            // The new encounter id is passed to AddQueueEntry below, so this queue entry carries
            // an encounter. The demo-patient tests pass Guid.Empty in that position instead.
            Guid encId = DBHelpers.AddEncounter(agentInfo, patId);
            
            // AddJob queues an MRN cross-reference of 44357 for the patient id. CommitJobs is then
            // handed the open DatabaseClient, which is why both calls sit inside the using block,
            // before the client is disposed at its closing brace.
            using (DatabaseClient con = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patId), "44357", CrossReferenceManager.CrossReferenceType.MRN);
                agentInfo.CrossReferenceManager.CommitJobs(con);
            }

            // This five-argument overload attaches no XML payload, unlike the demo-patient tests
            // that pass demoDom.InnerXml as a sixth argument. The returned id is what
            // RunAgentAndAssertSuccess receives.
            Guid    queueEntryId      = DBHelpers.AddQueueEntry(agentInfo, patId, encId, purpose, Guid.Empty);
            
            // Nothing is read from message afterwards, so a successful run is the whole check for
            // this test.
            RunAgentAndAssertSuccess(queueEntryId);
        }
        
        /// <summary>
        /// Builds a CDSC-format C32 for the demo patient loaded from XML. It checks the patient
        /// header, the entries under the sections coded 48768-6 and 42348-3, and how medication
        /// material codes are written. Unlike the CDSC no-clinical-data test, it also sets
        /// Location_To_Send, Systems_To_Send and Link_Document_To_Order.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_CDSC()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_CDSC Test Ignored as NIST validation service is down");
            }
            
            // read in existing configuration for UNITTESTS_XDSMS_EXPORT agent, helps setup what DB to connect to
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            
            Helpers.SetC32Options(agentInfo);   // configure certain ids

            agentInfo.Options["Document_Format"]  = NGValue_C32_CDSC;
            // Path.GetFullPath resolves the relative TestFiles path against the process's current
            // directory. The test therefore needs TestFiles\CCD.xsl under the folder it runs from.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            // Both list options are ArrayLists wrapped in NGValue. The location list holds the
            // string form of Helpers.TestLocation and the systems list holds a single system name.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"]  = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            
            // add test patient to database 
            Guid patId;
            EZDom demoDom = new EZDom();
            // LoadTestPatient hands back both the new patient id and the demo XML through out
            // parameters. The out assignment replaces the EZDom created just above, and it is the
            // loaded document's InnerXml that gets attached to the queue entry.
            DBHelpers.LoadTestPatient(agentInfo, out patId, out demoDom);
            purpose = Purpose.Connect;
            
            // The encounter argument is Guid.Empty, and the serialized demo XML is passed as the
            // sixth argument, so the queue entry carries the demo data rather than pointing at a
            // single encounter.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, demoDom.InnerXml);
            
            // The assertions below treat the inherited message field as the generated document, so
            // they only mean something once this run has succeeded.
            RunAgentAndAssertSuccess(queueEntryId);
            
            // XML validation
            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);

            // extenal patient id
            Guid extPatId = new Guid(messageDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/id/@extension"));
            // The header patient id extension is parsed with the Guid constructor, which throws if
            // the string is not in a Guid format, so a bad value fails the test before this line.
            // The assertion then also rules out Guid.Empty. The parsed value is reused below for
            // the plan entries' informant ids.
            Assert.That(extPatId, Is.Not.EqualTo(Guid.Empty));
            
            // For the demo patient the header address, telecom and name are each expected to carry
            // nullFlavor UNK in place of values.
            Assert.That(messageDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/addr/@nullFlavor"), Is.EqualTo("UNK"));
            Assert.That(messageDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/telecom/@nullFlavor"), Is.EqualTo("UNK"));
            Assert.That(messageDom.GetNodeValue("/ClinicalDocument/recordTarget/patientRole/patient/name/@nullFlavor"), Is.EqualTo("UNK"));
            // GetNode is expected to return null for these three paths, so marital status,
            // religious affiliation and race codes must be absent from the patient element, not
            // just empty.
            Assert.That(messageDom.GetNode("/ClinicalDocument/recordTarget/patientRole/patient/maritalStatusCode"),Is.Null);
            Assert.That(messageDom.GetNode("/ClinicalDocument/recordTarget/patientRole/patient/religiousAffiliationCode"), Is.Null);
            Assert.That(messageDom.GetNode("/ClinicalDocument/recordTarget/patientRole/patient/raceCode"), Is.Null);
            
            //UNK information nodes checks
            
            EZNodeList patlevelratings = messageDom.GetNodes("/ClinicalDocument/component/structuredBody/component/section/code[@code='48768-6']/../entry");
            // The XPath finds the section code element and climbs with .. to its section before
            // selecting entry. Exactly one entry is expected under the section coded 48768-6, and
            // both its act id and act code carry nullFlavor UNK.
            Assert.That(patlevelratings.Count, Is.EqualTo(1));
            Assert.That(patlevelratings[0].GetNodeValue("act/id/@nullFlavor"), Is.EqualTo("UNK"));
            Assert.That(patlevelratings[0].GetNodeValue("act/code/@nullFlavor"), Is.EqualTo("UNK"));
            
            //Information source need valiadtion
            EZNodeList planInfo = messageDom.GetNodes("/ClinicalDocument/component/structuredBody/component/section/code[@code='42348-3']/../entry");
            // At least one entry is required under the section coded 42348-3. Without this check
            // an empty section would let the loop below pass without testing anything.
            Assert.That(planInfo.Count, Is.GreaterThan(0));
            for(int numPlanInfo = 0;numPlanInfo<planInfo.Count;numPlanInfo++)
            {
                // Each informant id extension is compared as a string with extPatId.ToString(),
                // which uses the default lowercase hyphenated Guid format. A document writing the
                // same Guid in upper case or with braces would not match. Address, telecom and
                // name of the same informant must each be nullFlavor UNK.
                Assert.That(planInfo[numPlanInfo].GetNodeValue("observation/informant/assignedEntity/id/@extension"), Is.EqualTo(extPatId.ToString()));
                Assert.That(planInfo[numPlanInfo].GetNodeValue("observation/informant/assignedEntity/addr/@nullFlavor"), Is.EqualTo("UNK"));
                Assert.That(planInfo[numPlanInfo].GetNodeValue("observation/informant/assignedEntity/telecom/@nullFlavor"), Is.EqualTo("UNK"));
                Assert.That(planInfo[numPlanInfo].GetNodeValue("observation/informant/assignedEntity/assignedPerson/name/@nullFlavor"), Is.EqualTo("UNK"));
            }
            
            // Medicatiosn RXCUI checks for CDSC document
            
            var numberOfRxCuis = messageDom.GetNodes(
                "//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code[@codeSystem='2.16.840.1.113883.6.88']");
            
            // The first query counts the material codes in that medication section that carry code
            // system 2.16.840.1.113883.6.88; six are expected for the demo patient.
            Assert.That(numberOfRxCuis.Count, Is.EqualTo(6));
            
            
            var numberOfNames = messageDom.GetNodes(
                  "//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code[@codeSystemName='RxNorm']");
            
            // The second query counts the same elements by codeSystemName RxNorm and also expects
            // six, so both attributes must be present on the coded entries.
            Assert.That(numberOfNames.Count, Is.EqualTo(6));
            
            
            var numberOfOtherCodes = messageDom.GetNodes(
                  "//templateId[@root='2.16.840.1.113883.10.20.1.8']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code[@nullFlavor='OTH']");
            
            // No material code in this section may fall back to nullFlavor OTH in the CDSC format.
            // The plain C32 test expects OTH codes in another section.
            Assert.That(numberOfOtherCodes.Count, Is.EqualTo(0));
            
        }

        /// <summary>
        /// Configures two ID settings, EnterprisePID and MRN, and sets the person's enterprise
        /// chart flag to N. It expects the agent run to fail: the queue entry ends in the Failed
        /// state and the agent's failed count is exactly one.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_MultipleIDs()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_MultipleIDs Test Ignored as NIST validation service is down");
                return;
            }            
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"]  = new NGValue(new ArrayList() { "Orchard" });
            
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            // Send multiple ids for testing duplicate ids
            IDCollection idCollection = new IDCollection(agentInfo.Options);
            // The IDCollection is created from the current options, both items are added, and only
            // then is it serialized into the IDSettings option. Items added after SerializeThis
            // would not reach the stored string.
            idCollection.Add(new IDItem(IDType.EnterprisePID));
            idCollection.Add(new IDItem(IDType.MRN));
            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());
                        
            EZDom demoDom = new EZDom();
            Guid patId;
            
            // load also the ids from the xml 
            DBHelpers.LoadTestPatient(agentInfo, out patId, out demoDom);
            
            purpose = Purpose.Connect;
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, demoDom.InnerXml);
            
            //Ugly hack.  We need to prefetch the queuentry since the agent will have a different
            // instance of it, and it has no way of persisting the error message
            var qCollection = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, queueEntryId);
            // The entry is loaded by its id. When the lookup returns no rows, the inherited
            // queueEntry field is left as it was, and the State assertion at the end reads
            // whatever that field holds.
            if (qCollection.Count > 0)
                queueEntry = qCollection[0];
            
            // The person's enterprise chart flag is written after the queue entry exists but
            // before the run, so it is already in place when the agent starts.
            DBHelpers.SetPersonEnterpriseChart(patId, "N");
                        
            // RunAgent is called instead of RunAgentAndAssertSuccess because a failed entry is the
            // expected outcome here.
            RunAgent();
            
            // State is compared as text with the name of the Failed enum member, so the stored
            // state has to be that name string, not a number.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Failed.ToString());
            // The second check reads the metrics kept on agentInfo, so the failure must be counted
            // there exactly once as well as being recorded on the entry.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }
        
        /// <summary>
        /// Plain C32 for the demo patient with an empty Content_Generation_Filter and a
        /// CDA_Content_Selection_Filter listing a long set of section names. It checks counts in
        /// the results, medication, problem, procedure, immunization, vital sign, advance directive
        /// and allergy sections against the demo XML, and then the service event interval.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25()
        {
            
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25 Test Ignored as NIST validation service is down");
            }            
            
            // read in existing configuration for UNITTESTS_XDSMS_EXPORT agent, helps setup what DB to connect to
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            Helpers.SetC32Options(agentInfo);   // configure certain ids
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"]  = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            
            //Set Id Setting to default to LBD only
            IDCollection idCollection = new IDCollection(agentInfo.Options);
            idCollection.Add(new IDItem(IDType.EnterprisePID));
            // Only EnterprisePID is added here. The MultipleIDs test adds MRN as well and expects
            // the run to fail.
            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());
            
            // Turn off Content_Generation_Filter
            agentInfo.Options["Content_Generation_Filter"]  = new NGValue(new ArrayList());
            
            // Turn on  Section_Generation_Filter
            agentInfo.Options["CDA_Content_Selection_Filter"]  = new NGValue(new ArrayList(){
                                                              "Encounters",
                                                              "AdvanceDirectives", "Allergies",
                                                              "IncludeResolvedAllergies", "CareTeamMembers", "ChiefComplaintAndReasonForVisit",
                              "Diagnoses", "FamilyHistory",
                              "HistoryOfPresentIllness", "Immunizations",
                              "Instructions", "LabResults",
                              "Medications", "IncludeInactiveMedications", "PayerInformation",
                              "PhysicalExam", "PlanOfCare",
                                                                    "Problems", "Procedures",
                              "SocialHistory", "VitalSigns", "IncludePatientDiagnosis"
                });
        
            EZDom demoDom = new EZDom();
            Guid patId;
            
            // load also the ids from the xml 
            DBHelpers.LoadTestPatient(agentInfo, out patId, out demoDom);
            purpose = Purpose.Connect;
            
            // As in the CDSC test, the encounter argument is Guid.Empty and the demo XML is
            // attached as the payload.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, demoDom.InnerXml);
            
            //Ugly hack.  We need to prefetch the queuentry since the agent will have a different
            // instance of it, and it has no way of persisting the error message
            var qCollection = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, queueEntryId);
            if (qCollection.Count > 0)
                queueEntry = qCollection[0];
            
            // The flag is forced to N here, the opposite of Test_CCD_C32_V25_EnterpriseChart_On.
            // That test otherwise uses the same options and filter lists.
            DBHelpers.SetPersonEnterpriseChart(patId, "N");
                        
            // The run and the success assertion are separate calls here, with the queue entry
            // prefetched and the flag written before the run.
            RunAgent();
            
            // AssertAgentSuccess is checked before message is parsed, so an unsuccessful run is
            // reported as such rather than as an XML or XPath failure below.
            AssertAgentSuccess();
           
            // xml validation
            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);
            // Exactly one patientRole id with extension 44357 must be present, so the identifier
            // may be neither missing nor repeated in the header.
            Assert.That(messageDom.GetNodes("//recordTarget/patientRole/id[@extension='44357']").Count, Is.EqualTo(1));
            
            // encounter id
            Guid encounterId = demoDom.GetNodeGuid("//encounters/encounter/id");
            
            // section works
            Assert.AreEqual(9,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr",
                                               "2.16.840.1.113883.10.20.1.14")).Count);

            // Under the section with templateId root 2.16.840.1.113883.10.20.1.14, the narrative
            // table must have nine rows. Its paragraph content must equal the pending-results note
            // exactly, not just contain it.
            Assert.That(messageDom.GetNodeValue(string.Format("//templateId[@root='{0}']/../text/paragraph/content",
                                                                    "2.16.840.1.113883.10.20.1.14")),
                        Is.EqualTo("NOTE: This patient has pending results not included in this document."));

            // Exactly two organizer codes in that section must carry both the code system
            // identifier and the name taken from CodingSystem.Loinc. A code with only one of the
            // two attributes right is not counted.
            Assert.AreEqual(2,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/code[@codeSystem='{1}' and @codeSystemName='{2}']",
                                                                "2.16.840.1.113883.10.20.1.14",
                                                                CodingSystem.Loinc.Identifier,
                                                                CodingSystem.Loinc.Name)).Count);

            // Five comment acts coded 48767-8 are expected inside the observations of that
            // section's organizers.
            Assert.AreEqual(5, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/code[@code='48767-8']",
                                                                "2.16.840.1.113883.10.20.1.14")).Count);
            
            //Medication checks
            Assert.That(demoDom.GetNodes("//medication").Count, Is.EqualTo(7));

            // new medications exists per start date plus the history of medication or -1 due to one of them has no start date and is excluded
            int numberOfMeds = demoDom.GetNodes("//medication").Count - 1;

            // numberOfMeds - 1 since one of the medication has a route unknown and we need to skipped it.
            Assert.That(messageDom.GetNodes("//routeCode").Count, Is.EqualTo(numberOfMeds - 1));
            
            //Number of entries to listed in the narrative Medication Section
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.3.88.11.83.112")).Count, Is.EqualTo(numberOfMeds));
            //Number of entries to listed in the Medication Act Section
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../consumable/manufacturedProduct/manufacturedMaterial/code", "2.16.840.1.113883.3.88.11.83.8")).Count, Is.EqualTo(numberOfMeds));

            // Worked numbers for the medication block: the demo XML has 7 medication nodes, so
            // numberOfMeds is 6. The document must then have 5 routeCode elements, 6 narrative
            // rows, 6 material codes, 6 comment templates, 6 informant ids of each kind, and 6 - 2
            // = 4 doseQuantity elements. The WARNING marker is found by substring search in the
            // serialized narrative text element.
            Assert.That(messageDom.GetNode(string.Format("//templateId[@root='{0}']/../text", "2.16.840.1.113883.3.88.11.83.112")).InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
            
            // The //routeCode query above is not limited to the medication section, so a route
            // code written anywhere in the document is part of that count.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entryRelationship/act/templateId[@root='{1}']", "2.16.840.1.113883.3.88.11.83.8", "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.EqualTo(numberOfMeds));

            // comment concerning new medication has the encounter guid of the last encounter
            EZNodeList commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entryRelationship/act/id",
                                                          "2.16.840.1.113883.3.88.11.83.8"));
            // VerifyEncounterId from the base class receives every comment act id found in the
            // medication section, together with the encounter id read from the demo XML's
            // encounter path.
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
            
            //MedicationsSIG
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../doseQuantity", "2.16.840.1.113883.3.88.11.83.8")).Count,
                        Is.EqualTo(numberOfMeds - 2));
            
            // The number of medication informants whose assignedEntity id has extension 123456789
            // must equal numberOfMeds, 6 with the demo data.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/informant/assignedEntity/id[@extension='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.19", "123456789")).Count,
                        Is.EqualTo(numberOfMeds));
            
            // This is a separate query for the id root 2.16.840.1.113883.4.6, which must also
            // number 6. The two attributes are counted independently, so each has to appear on
            // every informant id for both totals to match.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/informant/assignedEntity/id[@root='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.4.6")).Count, Is.EqualTo(numberOfMeds));

            //ProblemSection
            //Diagnoses + ProbBlem
            Assert.That(demoDom.GetNodes("//diagnosis").Count, Is.EqualTo(5));
            // Worked numbers: 5 diagnosis nodes give numberOfDiags 4 and 3 problem nodes give
            // numberOfProbs 2. The narrative table therefore needs 4 + 2 = 6 rows, and diagnosis
            // comments coded 33999-4 must number 4 - 2 = 2.
            int numberOfDiags = demoDom.GetNodes("//diagnosis").Count - 1;
            
            Assert.That(demoDom.GetNodes("//demographics/problems/problem").Count, Is.EqualTo(3));
            int numberOfProbs = demoDom.GetNodes("//demographics/problems/problem").Count - 1;

            //Entries in the narrative Problems section
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.3.88.11.83.103")).Count, Is.EqualTo((numberOfDiags) + (numberOfProbs)));
            
            //Entries in Problem Observation Section
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/code[@code='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.6","282291009")).Count, Is.EqualTo(numberOfDiags));
            // The two observation codes split the section's entries: 282291009 is counted against
            // the diagnosis total of 4, and 55607006 against the problem total of 2. A diagnosis
            // written with the other code moves one count up and the other down.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/code[@code='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.6", "55607006")).Count, Is.EqualTo(numberOfProbs));
            //comments
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/code[@code='{1}']/../entryRelationship/observation/code[@code='{2}']", 
                                                          "1.3.6.1.4.1.19376.1.5.3.1.3.6","282291009","33999-4")).Count, Is.EqualTo(numberOfDiags - 2));
            
            // After the WARNING marker check, the comment templates under problem observations
            // must number numberOfDiags, which is 4. The nullFlavor OTH status values must number
            // diagnoses plus problems, which is 6.
            Assert.That(messageDom.GetNode(string.Format("//templateId[@root='{0}']/../text", "2.16.840.1.113883.3.88.11.83.103")).InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
            
            // verify all problem have comments
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='{1}']", 
                                                          "1.3.6.1.4.1.19376.1.5.3.1.3.6",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.EqualTo(numberOfDiags));
            
            // comment concerning new problems has the encounter guid of the last encounter
            commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/id",
                                             "1.3.6.1.4.1.19376.1.5.3.1.3.6"));
            
            //Problems
            
            // all problems should have and undetermined status in the new document
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/value[@nullFlavor='OTH']", 
                                                          "1.3.6.1.4.1.19376.1.5.3.1.3.6")).Count,
                        Is.EqualTo(numberOfDiags + numberOfProbs));
            
            // commentIdList was reassigned to the problem comment ids before the status assertion,
            // so this call checks problem comments, not medication ones.
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
            
            //ProcedureSection
            //Procedures
            Assert.That(demoDom.GetNodes("//procedure").Count, Is.EqualTo(8));
            
            // numberOfExistingProcedures - 1 since procedure.archived = Y is not exported
            int numberOfExistingProcedures = demoDom.GetNodes("//procedure").Count - 1;

            // Worked numbers: 8 procedure nodes give 7 expected procedures. The narrative rows are
            // found under template 2.16.840.1.113883.10.20.1.12, while the procedure codes and
            // comment templates are found under 1.3.6.1.4.1.19376.1.5.3.1.3.12; all three counts
            // must be 7.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.1.12")).Count, Is.EqualTo(numberOfExistingProcedures));
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/code", "1.3.6.1.4.1.19376.1.5.3.1.3.12")).Count, Is.EqualTo(numberOfExistingProcedures));
            
            // The same substring search as in the medication and problem sections requires the
            // WARNING marker in the procedure narrative.
            Assert.That(messageDom.GetNode(string.Format("//templateId[@root='{0}']/../text", "2.16.840.1.113883.10.20.1.12")).InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/entryRelationship/act/templateId[@root='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.12", "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.EqualTo(numberOfExistingProcedures));

            //comments
            commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/entryRelationship/act/id",
                                               "1.3.6.1.4.1.19376.1.5.3.1.3.12"));
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
            
            var procedureEntryRelationships = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/entryRelationship", "1.3.6.1.4.1.19376.1.5.3.1.3.12"));
            // VerifyProcedureERTypeCode from the base class receives every entryRelationship of
            // the procedure entries, including the comment relationships counted above.
            VerifyProcedureERTypeCode(procedureEntryRelationships);
            
            //ImmunizationsSection
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship/act/templateId[@root='{1}']",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.3.23",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count,
                                                          Is.EqualTo(8));
            commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship/act/id",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.3.23"));
            // Eight comment templates are expected under immunization substance administrations.
            // Their ids go through the same encounter id check as the medication, problem and
            // procedure comments.
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
            
            // Eight immunization material codes are expected under template
            // 2.16.840.1.113883.10.20.1.6.
            Assert.AreEqual(8, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code",
                                                                 "2.16.840.1.113883.10.20.1.6")).Count);
            
            // Two of those administrations must have moodCode INT.
            Assert.AreEqual(2, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration[@moodCode='{1}']",
                                                                 "2.16.840.1.113883.10.20.1.6",
                                                                 "INT")).Count);

            // Six must have negationInd true. The moodCode and negationInd counts come from
            // independent XPath queries, so an entry carrying both attributes would count in each.
            Assert.AreEqual(6, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration[@negationInd='true']",
                                                                "2.16.840.1.113883.10.20.1.6",
                                                                "INT")).Count);
            // Seven REFR entry relationships are expected when found by the observation template
            // 2.16.840.1.113883.10.20.1.47, and again seven when found by observation code
            // 33999-4.
            Assert.AreEqual(7,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship[@typeCode='{1}']/observation/templateId[@root='{2}']",
                                              "2.16.840.1.113883.10.20.1.6",
                                             "REFR",
                                             "2.16.840.1.113883.10.20.1.47"
                                             )).Count);
            Assert.AreEqual(7,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship[@typeCode='{1}']/observation/code[@code='33999-4']",
                                                                "2.16.840.1.113883.10.20.1.6",
                                                                "REFR"
                                                                )).Count);

            // Five SBADM immunization material codes must be written as nullFlavor OTH, unlike the
            // CDSC test, where no medication material code may use OTH.
            Assert.AreEqual(5,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration[@classCode='SBADM']/consumable/manufacturedProduct/manufacturedMaterial/code[@nullFlavor='OTH']",
                                                                "2.16.840.1.113883.10.20.1.6")).Count);
            
            ////VitalSigns
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/templateId[@root='{1}']",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count,
                                                          Is.GreaterThanOrEqualTo(1));
            
            commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/id",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2"));
            
            // At least one vital sign comment template is required. Every comment act id found in
            // the vital sign organizers is then passed to the encounter id check.
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
            /////AdvanceDirectives
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/templateId[@root='{1}']",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.3.35",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count,
                        Is.EqualTo(3));
            
            commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/id",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.35"));
            // the comment associated with adv directives should have the encounter id of the last encounter
            Guid lastEncounterId = GetLatestEncounterIdForAdvanceDirective(demoDom.GetNodes("//encounters/encounter"));
            // Advance directive comments are checked against a different encounter id.
            // GetLatestEncounterIdForAdvanceDirective is given every encounter node of the demo
            // XML, instead of the single id used for the other sections.
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, lastEncounterId);

            // Three narrative rows are expected under the advance directive template, the same
            // number as the comment templates counted above.
            Assert.AreEqual(3, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "1.3.6.1.4.1.19376.1.5.3.1.3.35")).Count);

            // [0] takes the first node of each list. The section title must contain the referral
            // heading and the first table cell the complaint text, both found by substring search.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../title", "1.3.6.1.4.1.19376.1.5.3.1.3.1"))[0].InnerText.IndexOf("Reason For Referral"),Is.Not.EqualTo(-1));
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr/td", "1.3.6.1.4.1.19376.1.5.3.1.3.1"))[0].InnerText.IndexOf("Chest pain. Palpitations."),Is.Not.EqualTo(-1));
            
            //AllergiesSection
            Assert.That(messageDom.GetNodes("//templateId[@root= " + "'" + "2.16.840.1.113883.3.88.11.83.102" + "']" +
                              "/../entry/act" +
                              "/entryRelationship" +
                              "/observation" +
                              "/entryRelationship[@typeCode= 'MFST']" +
                              "/observation" +
                              "/code[@codeSystem= '2.16.840.1.113883.5.4']" +
                              "[@code= 'ASSERTION']").Count, Is.EqualTo(4));
            
            // Allergy reaction observations under MFST relationships are counted three ways: by
            // ASSERTION code, by text reference and by effectiveTime. Each query must return 4.
            Assert.That(messageDom.GetNodes("//templateId[@root= " + "'" + "2.16.840.1.113883.3.88.11.83.102" +"']" + 
                                        "/../entry/act" +
                                        "/entryRelationship" +
                                        "/observation" +
                                        "/entryRelationship[@typeCode= 'MFST']" +
                                        "/observation" +
                                        "/text/reference").Count, Is.EqualTo(4));
            
            Assert.That(messageDom.GetNodes("//templateId[@root= " + "'" + "2.16.840.1.113883.3.88.11.83.102" +"']" + 
                                        "/../entry/act" +
                                        "/entryRelationship" +
                                        "/observation" +
                                        "/entryRelationship[@typeCode= 'MFST']" +
                                        "/observation" +
                                        "/effectiveTime").Count, Is.EqualTo(4));
            
            // At least one comment template is required under the allergy observations, and their
            // ids are then checked against the same encounter id.
            Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='{1}']",
                                                          "2.16.840.1.113883.3.88.11.83.102",
                                                          "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, 
                                                          Is.GreaterThanOrEqualTo(1));
            
            commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/id",
                                                              "2.16.840.1.113883.3.88.11.83.102"));
            TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
            
            // The allergy narrative paragraph must contain the unsupported-type sentence. IndexOf
            // returns -1 when the text is absent, which makes the IsTrue condition false.
            Assert.IsTrue(messageDom.GetNodeValue((string.Format("//templateId[@root='{0}']/../text/paragraph/content",
                                                          "2.16.840.1.113883.3.88.11.83.102")))
                      .IndexOf("could not be collected because the type is not supported. Please contact the source practice for further details") != -1);

            // ------------------------------------------------------------------------------------
            // Review back to Bug 932: PIR - SOR - Time zone difference in C32.  Please see SOW 8.6.3.2.1 and bug for description
            // test that collection interval element matches expected date values exactly
            // ------------------------------------------------------------------------------------
            Assert.AreEqual("20070101", messageDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/low/@value").Substring(0,8));
            // Substring(0, 8) keeps only the yyyyMMdd part of both interval values, so time of day
            // and any offset are ignored. A value shorter than eight characters makes Substring
            // throw. Low and high are expected on consecutive days.
            Assert.AreEqual("20070102", messageDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/high/@value").Substring(0,8));

            // The first content element inside a results table cell must read exactly the panel
            // description text.
            Assert.AreEqual("Panel Description: Blood Test",
                    messageDom.GetNodeValue("//templateId[@root='2.16.840.1.113883.10.20.1.14']/../text/table/tbody/tr/td/content"));
        }
        
        /// <summary>
        /// Uses the same options and filters as Test_CCD_C32_V25, but turns the enterprise chart
        /// flag on for enterprise record 00001 and for the person. It also moves the encounter
        /// practice and four exclusion filter rows to location 0002. It then checks that the
        /// section counts still hold and that medication, encounter and problem entries report
        /// organization 0002.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_EnterpriseChart_On()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25 Test Ignored as NIST validation service is down");
                return;
            }
            
            // read in existing configuration for UNITTESTS_XDSMS_EXPORT agent, helps setup what DB to connect to
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);

            Helpers.SetC32Options(agentInfo);   // configure certain ids
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"]  = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            
            //Set Id Setting to default to LBD only
            IDCollection idCollection = new IDCollection(agentInfo.Options);
            idCollection.Add(new IDItem(IDType.EnterprisePID));
            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());
            
            // Turn off Content_Generation_Filter
            agentInfo.Options["Content_Generation_Filter"]  = new NGValue(new ArrayList());
            
            // Turn on  Section_Generation_Filter
            agentInfo.Options["CDA_Content_Selection_Filter"]  = new NGValue(new ArrayList(){
                                                              "Encounters",
                                                              "AdvanceDirectives", "Allergies",
                                                              "IncludeResolvedAllergies", "CareTeamMembers", "ChiefComplaintAndReasonForVisit",
                              "Diagnoses", "FamilyHistory",
                              "HistoryOfPresentIllness", "Immunizations",
                              "Instructions", "LabResults",
                              "Medications", "IncludeInactiveMedications", "PayerInformation",
                              "PhysicalExam", "PlanOfCare",
                                                                    "Problems", "Procedures",
                              "SocialHistory", "VitalSigns", "IncludePatientDiagnosis"
                });
        
            EZDom demoDom = new EZDom();
            Guid patId;
            
            // load also the ids from the xml 
            DBHelpers.LoadTestPatient(agentInfo, out patId, out demoDom);
            purpose = Purpose.Connect;
            
            // No demo XML is attached to this queue entry, unlike in Test_CCD_C32_V25.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty);
            
            //Ugly hack.  We need to prefetch the queuentry since the agent will have a different
            // instance of it, and it has no way of persisting the error message
            var qCollection = new GalraNo.Interfaces.DataModel.QueueEntryCollection(agentInfo, queueEntryId);
            if (qCollection.Count > 0)
                queueEntry = qCollection[0];
            // The try block covers the exclusion filter changes, the run and every assertion. An
            // assertion failure throws, so the finally block still puts the four exclusion records
            // back.
            try
            {
                //Activate Enterprise Chart
                TestLookup.ResetEnterpriseFlag();
                // TestLookup.ResetEnterpriseFlag is called before both enterprise chart flags are
                // written as Y.
                DBHelpers.SetEnterpriseEnterpriseChart("00001", "Y");
                
                DBHelpers.SetPersonEnterpriseChart(patId, "Y");
                
                //Set the location to be different from the default location
                DBHelpers.SetPracticeInfoOfEncounter(patId, "0002");
                
                //Set the location to be of the filters that prevents the creation of results section
                DBHelpers.UpdateExclusionRecord("intrf_medication_filter", "52959049505", "0002");
                // Each exclusion record is identified by filter table name and code, and is moved
                // to location 0002, the location just given to the encounter practice.
                DBHelpers.UpdateExclusionRecord("intrf_diagnosis_filter", "493", "0002");
                DBHelpers.UpdateExclusionRecord("intrf_procedure_filter", "93650", "0002");
                DBHelpers.UpdateExclusionRecord("intrf_problems_filter", "786.4", "0002");
            
                // The run happens only after all flag, practice and exclusion changes are written,
                // so the agent starts with them in place.
                RunAgent();
                
                AssertAgentSuccess();
               
                // xml validation
                EZDom messageDom = new EZDom();
                messageDom.LoadXml(message);
                // The header id check and the results section checks that follow repeat those of
                // Test_CCD_C32_V25 and expect the same numbers, 9 narrative rows and 5 comment
                // acts.
                Assert.That(messageDom.GetNodes("//recordTarget/patientRole/id[@extension='44357']").Count, Is.EqualTo(1));
                
                // encounter id
                Guid encounterId = demoDom.GetNodeGuid("//encounters/encounter/id");
                
                // section works
                Assert.AreEqual(9,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr",
                                                   "2.16.840.1.113883.10.20.1.14")).Count);
    
                Assert.That(messageDom.GetNodeValue(string.Format("//templateId[@root='{0}']/../text/paragraph/content","2.16.840.1.113883.10.20.1.14")),
                            Is.EqualTo("NOTE: This patient has pending results not included in this document."));
    
                // The LOINC organizer code count from Test_CCD_C32_V25 is not repeated in this
                // test.
                Assert.AreEqual(5, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/code[@code='48767-8']",
                                                                    "2.16.840.1.113883.10.20.1.14")).Count);
                
                //Medication checks
                Assert.That(demoDom.GetNodes("//medication").Count, Is.EqualTo(7));
    
                // new medications exists per start date plus the history of medication or -1 due to one of them has no start date and is excluded
                int numberOfMeds = demoDom.GetNodes("//medication").Count - 1;
    
                // numberOfMeds - 1 since one of the medication has a route unknown and we need to skipped it.
                Assert.That(messageDom.GetNodes("//routeCode").Count, Is.EqualTo(numberOfMeds - 1));
                
                //Number of entries to listed in the narrative Medication Section
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.3.88.11.83.112")).Count, Is.EqualTo(numberOfMeds));
                //Number of entries to listed in the Medication Act Section
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../consumable/manufacturedProduct/manufacturedMaterial/code", "2.16.840.1.113883.3.88.11.83.8")).Count, Is.EqualTo(numberOfMeds));
    
                // The medication, problem and procedure assertions use the same worked numbers as
                // Test_CCD_C32_V25: 6 medications, 4 diagnoses plus 2 problems, and 7 procedures.
                // With the exclusion rows moved to 0002, these counts must not change.
                Assert.That(messageDom.GetNode(string.Format("//templateId[@root='{0}']/../text", "2.16.840.1.113883.3.88.11.83.112")).InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
                
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entryRelationship/act/templateId[@root='{1}']", "2.16.840.1.113883.3.88.11.83.8", "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.EqualTo(numberOfMeds));
    
                // comment concerning new medication has the encounter guid of the last encounter
                EZNodeList commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entryRelationship/act/id","2.16.840.1.113883.3.88.11.83.8"));
                TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
                
                //MedicationsSIG
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../doseQuantity", "2.16.840.1.113883.3.88.11.83.8")).Count,
                            Is.EqualTo(numberOfMeds - 2));
                
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/informant/assignedEntity/id[@extension='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.19", "123456789")).Count,
                            Is.EqualTo(numberOfMeds));
                
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/informant/assignedEntity/id[@root='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.19", "2.16.840.1.113883.4.6")).Count, Is.EqualTo(numberOfMeds));
    
                //ProblemSection
                //Diagnoses + ProbBlem
                Assert.That(demoDom.GetNodes("//diagnosis").Count, Is.EqualTo(5));
                int numberOfDiags = demoDom.GetNodes("//diagnosis").Count - 1;
                
                Assert.That(demoDom.GetNodes("//demographics/problems/problem").Count, Is.EqualTo(3));
                int numberOfProbs = demoDom.GetNodes("//demographics/problems/problem").Count - 1;
    
                //Entries in the narrative Problems section
    
    
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.3.88.11.83.103")).Count, Is.EqualTo((numberOfDiags) + (numberOfProbs)));
                //Entries in Problem Observation Section
    
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/code[@code='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.6","282291009")).Count, Is.EqualTo(numberOfDiags));
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/code[@code='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.6","55607006")).Count, Is.EqualTo(numberOfProbs));
                //comments
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/code[@code='{1}']/../entryRelationship/observation/code[@code='{2}']", 
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.6","282291009","33999-4")).Count, Is.EqualTo(numberOfDiags - 2));
                
                Assert.That(messageDom.GetNode(string.Format("//templateId[@root='{0}']/../text", "2.16.840.1.113883.3.88.11.83.103")).InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
    
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='{1}']", 
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.6",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.EqualTo(numberOfDiags));
    
                // comment concerning new problems has the encounter guid of the last encounter
                commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/id","1.3.6.1.4.1.19376.1.5.3.1.3.6"));
    
                //Problems
                
                // all problems should have and undetermined status in the new document
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/value[@nullFlavor='OTH']", 
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.6")).Count,
                            Is.EqualTo(numberOfDiags + numberOfProbs));
                
                // As in Test_CCD_C32_V25, commentIdList holds the problem comment ids at this
                // point, reassigned before the status count.
                TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
                
                //ProcedureSection
                //Procedures
                Assert.That(demoDom.GetNodes("//procedure").Count, Is.EqualTo(8));
                
                // numberOfExistingProcedures - 1 since procedure.archived = Y is not exported
                int numberOfExistingProcedures = demoDom.GetNodes("//procedure").Count - 1;
    
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.1.12")).Count, Is.EqualTo(numberOfExistingProcedures));
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/code", "1.3.6.1.4.1.19376.1.5.3.1.3.12")).Count, Is.EqualTo(numberOfExistingProcedures));
                
                Assert.That(messageDom.GetNode(string.Format("//templateId[@root='{0}']/../text", "2.16.840.1.113883.10.20.1.12")).InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/entryRelationship/act/templateId[@root='{1}']", "1.3.6.1.4.1.19376.1.5.3.1.3.12", "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.EqualTo(numberOfExistingProcedures));
    
                //comments
                commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/entryRelationship/act/id",
                                                   "1.3.6.1.4.1.19376.1.5.3.1.3.12"));
                TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
                
                var procedureEntryRelationships = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/procedure/entryRelationship", "1.3.6.1.4.1.19376.1.5.3.1.3.12"));
                VerifyProcedureERTypeCode(procedureEntryRelationships);
                
                //ImmunizationsSection
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship/act/templateId[@root='{1}']",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.23",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count,
                                                              Is.EqualTo(8));
                commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship/act/id",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.23"));
                TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
                
                Assert.AreEqual(8, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code",
                                                                     "2.16.840.1.113883.10.20.1.6")).Count);
                
                Assert.AreEqual(2, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration[@moodCode='{1}']",
                                                                     "2.16.840.1.113883.10.20.1.6",
                                                                     "INT")).Count);
    
                Assert.AreEqual(6, messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration[@negationInd='true']",
                                                                    "2.16.840.1.113883.10.20.1.6",
                                                                    "INT")).Count);
                Assert.AreEqual(7,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship[@typeCode='{1}']/observation/templateId[@root='{2}']",
                                                  "2.16.840.1.113883.10.20.1.6",
                                                 "REFR",
                                                 "2.16.840.1.113883.10.20.1.47"
                                                 )).Count);
                Assert.AreEqual(7,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/entryRelationship[@typeCode='{1}']/observation/code[@code='33999-4']",
                                                                    "2.16.840.1.113883.10.20.1.6",
                                                                    "REFR"
                                                                    )).Count);
    
                Assert.AreEqual(5,messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration[@classCode='SBADM']/consumable/manufacturedProduct/manufacturedMaterial/code[@nullFlavor='OTH']",
                                                                    "2.16.840.1.113883.10.20.1.6")).Count);
                
                ////VitalSigns
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/templateId[@root='{1}']",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count,
                                                              Is.GreaterThanOrEqualTo(1));
                
                commentIdList = messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/id","1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2"));
                
                // Advance directives are only required to have at least one comment template here.
                // Their ids, count of three and narrative rows are not compared as in
                // Test_CCD_C32_V25.
                TestCDAExportAgentsBase.VerifyEncounterId(commentIdList, encounterId);
                /////AdvanceDirectives
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/templateId[@root='{1}']",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.3.35",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count,
                            Is.GreaterThanOrEqualTo(1));
    
                //AllergiesSection
                Assert.That(messageDom.GetNodes("//templateId[@root= " + "'" + "2.16.840.1.113883.3.88.11.83.102" + "']" +
                                  "/../entry/act" +
                                  "/entryRelationship" +
                                  "/observation" +
                                  "/entryRelationship[@typeCode= 'MFST']" +
                                  "/observation" +
                                  "/code[@codeSystem= '2.16.840.1.113883.5.4']" +
                                  "[@code= 'ASSERTION']").Count, Is.EqualTo(4));
                
                Assert.That(messageDom.GetNodes("//templateId[@root= " + "'" + "2.16.840.1.113883.3.88.11.83.102" +"']" + 
                                            "/../entry/act" +
                                            "/entryRelationship" +
                                            "/observation" +
                                            "/entryRelationship[@typeCode= 'MFST']" +
                                            "/observation" +
                                            "/text/reference").Count, Is.EqualTo(4));
                
                Assert.That(messageDom.GetNodes("//templateId[@root= " + "'" + "2.16.840.1.113883.3.88.11.83.102" +"']" + 
                                            "/../entry/act" +
                                            "/entryRelationship" +
                                            "/observation" +
                                            "/entryRelationship[@typeCode= 'MFST']" +
                                            "/observation" +
                                            "/effectiveTime").Count, Is.EqualTo(4));
                
                // Only the presence of at least one allergy comment template is checked; the
                // encounter id check on allergy comments is not repeated here.
                Assert.That(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='{1}']",
                                                              "2.16.840.1.113883.3.88.11.83.102",
                                                              "1.3.6.1.4.1.19376.1.5.3.1.4.4.1")).Count, Is.GreaterThanOrEqualTo(1));
                
                // After the allergy narrative check, three single-value reads follow. They require
                // organization extension 0002 on the medication informant, on the encounter
                // performer and on the problem observation informant, matching the practice
                // location written before the run.
                Assert.IsTrue(messageDom.GetNodeValue((string.Format("//templateId[@root='{0}']/../text/paragraph/content","2.16.840.1.113883.3.88.11.83.102")))
                          .IndexOf("could not be collected because the type is not supported. Please contact the source practice for further details") != -1);
                
                //Verify Medication Activity informant location is set to 0002
                Assert.That(messageDom.GetNodeValue(string.Format("//templateId[@root='{0}']/../informant/assignedEntity/representedOrganization/id/@extension", 
                                                                   "2.16.840.1.113883.3.88.11.83.8")), 
                                                        Is.EqualTo("0002"));
                
                    //Verify encounter location is set to 0002
                Assert.That(messageDom.GetNodeValue(string.Format("//templateId[@root='{0}']/../entry/encounter/performer/assignedEntity/representedOrganization/id/@extension",
                                                                  "1.3.6.1.4.1.19376.1.5.3.1.1.5.3.3"
                                            )),Is.EqualTo("0002"));
                        
                    //Verify Problem entry location is set to 0002
                Assert.That(messageDom.GetNodeValue(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/informant/assignedEntity/representedOrganization/id/@extension",
                                                      "1.3.6.1.4.1.19376.1.5.3.1.3.6")),Is.EqualTo("0002"));
            }
            finally
            {
                // update back for other test
                DBHelpers.UpdateExclusionRecord("intrf_medication_filter", "52959049505", "0001");
                // The four exclusion records go back to location 0001 in the same table and code
                // pairs used before the run.
                DBHelpers.UpdateExclusionRecord("intrf_diagnosis_filter", "493", "0001");
                DBHelpers.UpdateExclusionRecord("intrf_procedure_filter", "93650", "0001");
                DBHelpers.UpdateExclusionRecord("intrf_problems_filter", "786.4", "0001");
            }   
        }
        
        /// <summary>
        /// CDSC-format run for the demo patient with Include_Warning_In_CCD set to No.
        /// VerifyWarnings from the base class then inspects the parsed document.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_CDSC_Check_Warnings()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_CDSC_Check_Warnings Test Ignored as NIST validation service is down");
                return;
            }            

            // read in existing configuration for UNITTESTS_XDSMS_EXPORT agent, helps setup what DB to connect to
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids

            agentInfo.Options["Document_Format"]  = NGValue_C32_CDSC;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"]  = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            // Include_Warning_In_CCD is set only in the two warning tests. Test_CCD_C32_V25 leaves
            // it unset and expects the WARNING marker in several narratives.
            agentInfo.Options["Include_Warning_In_CCD"] = NGValue_No;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();

            // add test patient to database
            Guid patId;
            EZDom demoDom = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out patId, out demoDom);
            purpose = Purpose.Connect;
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, demoDom.InnerXml);
            
            RunAgentAndAssertSuccess(queueEntryId);
            
            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);
            
            // The check is shared with the plain C32 warning test, so both formats go through the
            // same VerifyWarnings assertions.
            VerifyWarnings(messageDom);
        }

        /// <summary>
        /// Same as the CDSC warning test except for the plain C32 format and the remote stylesheet
        /// URI.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_Check_Warnings()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_Check_Warnings Test Ignored as NIST validation service is down");
                return;
            }            
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"]  = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            // Warnings are turned off here as well, before the queue entry is created and the run
            // starts.
            agentInfo.Options["Include_Warning_In_CCD"] = NGValue_No;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();

            // add test patient to database
            Guid patId;
            EZDom demoDom = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out patId, out demoDom);
            purpose = Purpose.Connect;
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, demoDom.InnerXml);
            
           RunAgentAndAssertSuccess(queueEntryId);
            
            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);
            
            // The same helper is applied to the plain C32 document.
            VerifyWarnings(messageDom);
        }
        
        /// <summary>
        /// Plain C32 for a patient with one encounter and an MRN cross-reference but no clinical
        /// rows. The document must hold exactly one placeholder entry for each of three section
        /// templates, identified by their codes and display names, and a service event interval
        /// whose ends fall on the same day.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_No_Clinical_Data()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_No_Clinical_Data Test Ignored as NIST validation service is down");
                return;
            }            
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();

            // ---------------------------------------------------------
            // Patient does not have Clinical Data
            // ---------------------------------------------------------
            
            Guid patId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            
            // The encounter gives the queue entry a non-empty encounter id.
            // Test_CCD_C32_V25_No_Encounter leaves it out to see how the interval changes.
            Guid encId = DBHelpers.AddEncounter(agentInfo, patId);
            
            using (DatabaseClient con = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patId), "44357", CrossReferenceManager.CrossReferenceType.MRN);
                agentInfo.CrossReferenceManager.CommitJobs(con);
            }
            
            purpose = Purpose.Connect;

            // null is passed explicitly as the XML argument, so no payload is attached to the
            // entry.
            Guid    queueEntryId      = DBHelpers.AddQueueEntry(agentInfo, patId, encId, purpose, Guid.Empty, null);
            
            RunAgentAndAssertSuccess(queueEntryId);

            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);

            // ------------------------------------------------------------------------------------
            // Review back to Bug 469':return internal allergies if no external allergies were returned on the cross reference call (no data)
            // ------------------------------------------------------------------------------------            
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/value[@code='{1}']",
                                "2.16.840.1.113883.10.20.1.11", "55607006")).Count,1);
            // Under root 2.16.840.1.113883.10.20.1.11, one observation has value code 55607006,
            // one has display name Problem and one has negationInd true.
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/value[@displayName='{1}']",
                                "2.16.840.1.113883.10.20.1.11", "Problem")).Count,1);
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation[@negationInd='{1}']", 
                                "2.16.840.1.113883.10.20.1.11", "true")).Count,1);
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/value[@code='{1}']", 
                                "2.16.840.1.113883.10.20.1.2", "64970000")).Count,1);
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry//act/entryRelationship/observation/value[@displayName='{1}']",
                                "2.16.840.1.113883.10.20.1.2", "Substance Type Unknown")).Count,1);
            // The allergy queries use entry//act, so the act may sit at any depth below entry,
            // while the value code query above uses a direct entry/act path.
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry//act/entryRelationship[@inversionInd='{1}']",
                                "2.16.840.1.113883.10.20.1.2", "false")).Count,1);
            // Under root 2.16.840.1.113883.10.20.1.8, one substanceAdministration carries code
            // 182904002 and one carries display name Drug Treatment Unknown.
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/code[@code='{1}']",
                                "2.16.840.1.113883.10.20.1.8", "182904002")).Count,1);
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/code[@displayName='{1}']",
                                "2.16.840.1.113883.10.20.1.8", "Drug Treatment Unknown")).Count,1);

            //-------------------------------------------
            // Bug 982: Allergies section is not properyl populated with date range criteria
            //-------------------------------------------
            Assert.AreEqual("20070101", messageDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/low/@value").Substring(0,8));
            // Both interval ends must share the same yyyyMMdd prefix, so the interval covers a
            // single day for this patient.
            Assert.AreEqual("20070101", messageDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/high/@value").Substring(0,8));
        }

        /// <summary>
        /// Same bare patient and encounter as the previous test, but with the no-active-medication
        /// and no-unresolved-allergy indicators set to Y. The placeholders then carry the codes
        /// 160244002 and 182849000, with display names No Known allergies and No Drug Therapy
        /// Prescribed.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_No_Clinical_Data_With_No_UnResolved_Allergies_And_No_Active_Medication()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_No_Clinical_Data Test Ignored as NIST validation service is down");
                return;
            }            
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();

            // ---------------------------------------------------------
            // Patient does not have Clinical Data
            // ---------------------------------------------------------
            
            Guid patId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            
            Guid encId = DBHelpers.AddEncounter(agentInfo, patId);
            
            using (DatabaseClient con = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patId), "44357", CrossReferenceManager.CrossReferenceType.MRN);
                agentInfo.CrossReferenceManager.CommitJobs(con);
            }

            // Both indicators are written as char 'Y' after the cross-reference commit and before
            // the queue entry is created.
            DBHelpers.SetPatientNoActiveMedicationIndicator(patId, 'Y');
            DBHelpers.SetPatientNoUnResolvedAllergyIndicator(patId, 'Y');
            purpose = Purpose.Connect;

            Guid    queueEntryId      = DBHelpers.AddQueueEntry(agentInfo, patId, encId, purpose, Guid.Empty, null);
            
            RunAgentAndAssertSuccess(queueEntryId);

            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);

            // ------------------------------------------------------------------------------------
            // Review back to Bug 469':return internal allergies if no external allergies were returned on the cross reference call (no data)
            // ------------------------------------------------------------------------------------
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/act/entryRelationship/observation/value[@code='{1}']",
                                                        "2.16.840.1.113883.10.20.1.2",
                                                        "160244002")).Count,1);

            // The allergy relationship must still have inversionInd false, the same as in the
            // unknown-substance case.
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry//act/entryRelationship/observation/value[@displayName='{1}']",
                                                              "2.16.840.1.113883.10.20.1.2", "No Known allergies")).Count,1);
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry//act/entryRelationship[@inversionInd='{1}']",
                                                              "2.16.840.1.113883.10.20.1.2", "false")).Count,1);
            // The medication placeholder changes code and display name together, and each is
            // counted once.
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/code[@code='{1}']",
                                                              "2.16.840.1.113883.10.20.1.8", "182849000")).Count,1);
            Assert.AreEqual(messageDom.GetNodes(string.Format("//templateId[@root='{0}']/../entry/substanceAdministration/code[@displayName='{1}']",
                                                              "2.16.840.1.113883.10.20.1.8", "No Drug Therapy Prescribed")).Count,1);
        }

        /// <summary>
        /// Bare patient with an MRN cross-reference and no encounter at all, queued with Guid.Empty
        /// as encounter and no payload. Both ends of the service event interval are expected to
        /// fall on the day the test runs.
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_No_Encounter()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_V25_No_Encounter Test Ignored as NIST validation service is down");
            }
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids
            // Document_Format is built from a literal string here, rather than from the
            // NGValue_C32 constant used in the other plain C32 tests.
            agentInfo.Options["Document_Format"]  = new NGValue("C32");
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/demo-ahead-blue.xsl");
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();
            // ---------------------------------------------------------
            // Patient does not have Clinical Data
            // ---------------------------------------------------------
            
            Guid patId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            
            using (DatabaseClient con = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patId), "44357", CrossReferenceManager.CrossReferenceType.MRN);
                agentInfo.CrossReferenceManager.CommitJobs(con);
            }
            
            purpose = Purpose.Connect;

            // Both the encounter and the related-entry arguments are Guid.Empty, and the payload
            // is null.
            Guid    queueEntryId      = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, null);
            
            RunAgentAndAssertSuccess(queueEntryId);

            EZDom messageDom = new EZDom();
            messageDom.LoadXml(message);

            // ------------------------------------------------------------------------------------
            // Review back to Bug 932: PIR - SOR - Time zone difference in C32.  Please see SOW 8.6.3.2.1 and bug for description
            // test that collection interval element matches expected date values exactly
            // ------------------------------------------------------------------------------------
            {
                // test that collection interval element matches expected date values exactly
                DateTime nm = DateTime.Now;
                // The low value is parsed with the pattern yyyyMMddHHmmsszzzz and the invariant
                // culture. Parsing a value with an offset gives a local DateTime, whose yyyyMMdd
                // form is then compared with today's local date from DateTime.Now.
                Assert.AreEqual(nm.ToString("yyyyMMdd"), DateTime.ParseExact(messageDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/low/@value"),
                                                                             "yyyyMMddHHmmsszzzz",
                                                                             System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd"));
                DateTime ne = DateTime.Now;
                // The high end is checked the same way against a second DateTime.Now reading.
                Assert.AreEqual(ne.ToString("yyyyMMdd"), DateTime.ParseExact(messageDom.GetNodeValue("/ClinicalDocument/documentationOf/serviceEvent/effectiveTime/high/@value"),
                                                                             "yyyyMMddHHmmsszzzz",
                                                                             System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd"));
            }
        }

        //Test for C32 Document Generation
        
        [Test]
        public void Test_CCD_C32()
        {
            // Plain C32 for the demo patient with purpose Disconnect instead of Connect and the
            // local CCD.xsl stylesheet. The only check is that the run succeeds.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32 Test Ignored as NIST validation service is down");
            }
            
            // Disconnect is assigned before the agent is configured. AddQueueEntry reads purpose,
            // so only its value at that call matters.
            purpose = Purpose.Disconnect;
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            // The local stylesheet again depends on TestFiles\CCD.xsl being reachable from the
            // current directory.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();
            
            EZDom demoDom = new EZDom();
            Guid patId;
            
            DBHelpers.LoadTestPatient(agentInfo, out patId,  out demoDom);
            // Encounter argument Guid.Empty with the demo XML attached, the same shape as the
            // Connect demo tests.
            Guid    queueEntryId      = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, purpose, Guid.Empty, demoDom.InnerXml);
            
            RunAgentAndAssertSuccess(queueEntryId);
        }

        [Test]
        public void Test_CCD_C32_No_Clinical_Data()
        {
            // Plain C32 for a bare patient with one encounter and an MRN cross-reference, using
            // the local stylesheet and purpose Disconnect. It passes if the run succeeds.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if(!nistValidationServiceIsUp){
                Assert.Ignore("Test_CCD_C32_No_Clinical_Data Test Ignored as NIST validation service is down");
            }
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);   // configure certain ids
            
            agentInfo.Options["Document_Format"]  = NGValue_C32;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //Set Id Setting to default to LBD only
            SetIDSettingsDefaultOption();
            
            // ---------------------------------------------------------
            // Patient does not have Clinical Data
            // ---------------------------------------------------------
            
            Guid patId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_No_Clinical_Data", false);
            
            Guid encId = DBHelpers.AddEncounter(agentInfo, patId);
            
            using (DatabaseClient con = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(patId), "44357", CrossReferenceManager.CrossReferenceType.MRN);
                agentInfo.CrossReferenceManager.CommitJobs(con);
            }
            
            // purpose is set after the data is seeded but before AddQueueEntry, which is the call
            // that reads it.
            purpose = Purpose.Disconnect;

            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patId, encId, purpose, Guid.Empty, null);
            
            // As in the other success-only tests, message is not parsed afterwards.
            RunAgentAndAssertSuccess(queueEntryId);
        }
        #endregion Tests Validation via NIST Shema
    }
}
