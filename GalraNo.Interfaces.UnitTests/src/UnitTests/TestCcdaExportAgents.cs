/*
 * Exports a test patient through a configured agent as a C-CDA document once in setup, then checks
 * the resulting XML section by section with XPath counts and values. Init sets the agent's
 * options, loads the patient and its parameters, adds plan-of-care and order data, queues an
 * export entry and runs the agent; the produced message is parsed into xml, which every test
 * reads. The parameters document is the source for many expected counts, often minus one for an
 * entry that the tests' own comments say is an immunization or immunity entry and is not exported.
 * Each section is found by its templateId root and then reached through "/..". If the validation
 * service check fails, setup stops with Assert.Ignore.
 */
using System;
using System.Collections;
using NUnit.Framework;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;

namespace GalraNo.Interfaces.UnitTests {
	/// <summary>
	/// Init and the tests share state through the fields below; tests read xml, parameters and
	/// encounterId, and they overwrite only idNodes and diagnosisExpectedCount.
	/// </summary>
	[TestFixture]
	public class TestCcdaExportAgents : TestCDAExportAgentsBase {
		/// <summary>
		/// Patient data document produced by LoadTestPatient; tests derive expected counts from its
		/// node counts.
		/// </summary>
		private EZDom parameters;
		/// <summary>
		/// Exported document, parsed from message after the agent run in Init.
		/// </summary>
		private EZDom xml;
		/// <summary>
		/// Id of the first node matched by //encounters/encounter/id in parameters; most tests pass
		/// it to VerifyEncounterId.
		/// </summary>
		private Guid encounterId;
		/// <summary>
		/// Scratch list that each test assigns before passing it to VerifyEncounterId, so its value
		/// carries nothing from one test to the next.
		/// </summary>
		private EZNodeList idNodes;
		/// <summary>
		/// Assigned only in TestDiagnoses; TestEncounters computes the same number itself rather
		/// than reading this field.
		/// </summary>
		private int diagnosisExpectedCount;

		/// <summary>
		/// The order matters: all options and database data have to be in place before
		/// RunAgentAndAssertSuccess, because that run produces the message parsed at the end.
		/// </summary>
		protected override void Init() {
			base.Init();

			// Assert.Ignore throws, so when the service is down no agent is loaded or run and the
			// tests report as ignored instead of failing.
			nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
			if (!nistValidationServiceIsUp)
				Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");

			// SetCcdaOptions runs first, so the explicit assignments that follow win for any key
			// both of them set.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
			Helpers.SetCcdaOptions(agentInfo);
			agentInfo.Options["Document_Format"] = NGValue_CCDA;
			agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interop.vendor.example/Stylesheet/Demo/demo-blue.xsl");
			// List-valued options are passed as an ArrayList wrapped in NGValue.
			agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList {Helpers.TestLocation.ToString()});
			agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList {"Orchard"});
			agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			// An empty list, in contrast with the selection filter below, which names the content
			// to export.
			agentInfo.Options["Content_Generation_Filter"] = new NGValue(new ArrayList());
			// The list mixes section names with flags such as IncludeResolvedAllergies and
			// IncludeInactiveMedications; each test below reads one of the sections named here.
			agentInfo.Options["CDA_Content_Selection_Filter"] = new NGValue(new ArrayList {"Encounters",
																							"AdvanceDirectives", 
																							"Allergies",
																							"IncludeResolvedAllergies",
																							"CareTeamMembers", 
																							"ChiefComplaintAndReasonForVisit",
																							"Diagnoses", 
																							"FamilyHistory", 
																							"HistoryOfPresentIllness", 
																							"Immunizations",
																							"Instructions",
																							"LabResults",
																							"Medications", 
																							"IncludeInactiveMedications", 
																							"PayerInformation",
																							"PhysicalExam",
																							"PlanOfCare",
																							"Problems",
																							"Procedures",
																							"ReasonForVisit",
																							"SocialHistory",
																							"VitalSigns",
																							"IncludePatientDiagnosis"														
																						   });
			// Runs after the options above are set on agentInfo.
			SetIDSettingsDefaultOption();
			// LoadTestPatient replaces this instance through its out argument.
			parameters = new EZDom();
			Guid patientId;
			DBHelpers.LoadTestPatient(agentInfo, out patientId, out parameters, false);
			// The values "0001" and "Npi_123456" are exactly the id extensions TestNPI expects.
			DBHelpers.UpdateNpi("00001", "0001", string.Empty, "Npi_123456");
			// purpose is set before AddQueueEntry, which takes it as an argument.
			purpose = Purpose.CcdExport;
			// The entry carries the patient id and the parameters XML; the returned guid selects
			// the entry the agent runs below.
			Guid qGuid = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, purpose, Guid.Empty,
										 parameters.InnerXml);
			// This local shadows the field; it reads the encounter from parameters so that the
			// guideline and the order are stored against that encounter before the export runs.
			Guid encounterId = parameters.GetNodeGuid("//encounters/encounter/id");
			DBHelpers.InsertPlanOfCareGuideine(agentInfo, patientId, encounterId);
			DBHelpers.InsertOrder(agentInfo, patientId, encounterId);
			// Runs the agent for the queued entry; message holds its output afterwards.
			RunAgentAndAssertSuccess(qGuid);
			xml = new EZDom();
			xml.LoadXml(message);
			// Read with the same XPath as the local above, so the field holds the same encounter
			// id.
			this.encounterId = parameters.GetNodeGuid("//encounters/encounter/id");
		}

		[Test]
		public void TestFunctionalStatus() {
			// IndexOf returns -1 when the text is absent, so the title only has to contain the
			// phrase.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.14']/../title")[0].InnerText.IndexOf("Functional Status"),
					   Is.Not.EqualTo(-1));
			// The "//" after tbody counts item elements at any depth inside the table body, which
			// must total 16.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.14']/../text/table/tbody//item").Count, Is.EqualTo(16));
		}

		[Test]
		public void TestPlanOfCare_Section_Exists() {
			// Exactly one section with this root may appear in the document.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.10']").Count, Is.EqualTo(1));
		}
		[Test]
		public void TestPlanOfCare_PatientEducation() {
			// Two elements under this template must carry code 311401005.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.20']/../code[@code='311401005']").Count, Is.EqualTo(2));
		}
		[Test]
		public void TestPlanOfCare_OrderedProcedure() {
			// Counts code attributes, so an entry whose code has no code attribute is not counted.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.41']/../code/@code").Count, Is.EqualTo(1));
		}
		[Test]
		public void TestPlanOfCare_OrderedImmunization() {
			// The code is reached through the consumable's manufactured material, not through the
			// entry's own code.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.42']/../consumable/manufacturedProduct/manufacturedMaterial/code/@code").Count, Is.EqualTo(1));
		}
		[Test]
		public void TestPlanOfCare_FutureAppt() {
			// Three entries with this template are expected anywhere in the document.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.40']").Count, Is.EqualTo(3));
		}
		[Test]
		public void TestPlanOfCare_GuidelineCessationDietAndDiagnosesStudies() {
			// Five entries with this template are expected anywhere in the document.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.39']").Count, Is.EqualTo(5));
		}

		[Test]
		public void TestNPI() {
			// id[1] and id[2] are positional, so each organization must list the "0001" id first
			// and the "Npi_123456" id second.
			Assert.That(xml.GetNodeValue("//representedOrganization/id[1]/@extension"), Is.EqualTo("0001"));
			Assert.That(xml.GetNodeValue("//providerOrganization/id[1]/@extension"), Is.EqualTo("0001"));
			Assert.That(xml.GetNodeValue("//representedCustodianOrganization/id[1]/@extension"), Is.EqualTo("0001"));
			Assert.That(xml.GetNodeValue("//representedOrganization/id[2]/@extension"), Is.EqualTo("Npi_123456"));
			Assert.That(xml.GetNodeValue("//providerOrganization/id[2]/@extension"), Is.EqualTo("Npi_123456"));
			Assert.That(xml.GetNodeValue("//representedCustodianOrganization/id[2]/@extension"), Is.EqualTo("Npi_123456"));
		}

		[Test]
		public void TestHistoryOfPresentIllness() {
			// One section must exist, and "//tr" counts header and body rows alike, giving 5.
			Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.4']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.4']/../text/table//tr").Count, Is.EqualTo(5));
		}

		[Test]
		public void TestEncounters() {
			// string.Format only inserts the section root into {0}; the XPath is otherwise a
			// literal.
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(1)); //Encounters
			// Two encounter activities are expected: the next two checks split them into one with
			// a code attribute and one with nullFlavor, 1 + 1 = 2.
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(2)); //Encounter Activity							
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../code/@code", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(1)); //With Code
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../code/@nullFlavor", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(1)); //With No Code
			// The two encounter diagnosis observations sit under the encounter's
			// entryRelationship.
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../entryRelationship/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.19']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(2)); //Encounter Diagnosis							
			// Expected from parameters: TestDiagnoses asserts 5 diagnoses, so 5 - 1 = 4 acts;
			// computing it here keeps the test independent of whether TestDiagnoses ran first.
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../entryRelationship[@typeCode='SUBJ']/act[@classCode='ACT' and @moodCode='EVN']/templateId[@root='2.16.840.1.113883.10.20.22.4.80']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(parameters.GetNodes("//diagnosis").Count - 1)); //Encounter Diagnosis (With Related Entries)
		}

		[Test]
		public void TestFamilyHistory() {
			// Three DRIV entries, one for each relative code checked below: FTH, MTH and SIS.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']").Count, Is.EqualTo(3));
			// "../../.." climbs from relatedSubject's code to the organizer, so component is
			// counted per relative.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/entryRelationship[@typeCode='CAUS']/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.47']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/value[@code='197763012' and @codeSystem='2.16.840.1.113883.6.96']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/entryRelationship[@typeCode='SUBJ' and @inversionInd='true']/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.31']").Count, Is.EqualTo(1));			
			// Only the father's observation has CAUS and inverted SUBJ relationships; the value
			// attribute must be exactly "35".
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/entryRelationship[@typeCode='SUBJ' and @inversionInd='true']/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.31']/../value[@value='35']").Count, Is.EqualTo(1)); //9 - FTH + 35 Mins + End Disease = 35
			// ParseExact demands exactly the yyyyMMdd form in the invariant culture, and the date
			// must equal the local date of the test run.
			Assert.That(DateTime.ParseExact(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/effectiveTime").GetAttributeValue("value"), "yyyyMMdd", CultureInfo.InvariantCulture).Date, Is.EqualTo(DateTime.Now.Date));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component/observation/value[@code='301485011' and @codeSystem='2.16.840.1.113883.6.96']").Count, Is.EqualTo(1));
			// Mother and sister observations must carry no entryRelationship at all, unlike the
			// father's.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component/observation/entryRelationship").Count, Is.EqualTo(0));
			Assert.That(DateTime.ParseExact(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component/observation/effectiveTime").GetAttributeValue("value"), "yyyyMMdd", CultureInfo.InvariantCulture).Date, Is.EqualTo(DateTime.Now.Date));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='SIS']/../../../component").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='SIS']/../../../component/observation/entryRelationship").Count, Is.EqualTo(0));
			Assert.That(DateTime.ParseExact(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='SIS']/../../../component/observation/effectiveTime").GetAttributeValue("value"), "yyyyMMdd", CultureInfo.InvariantCulture).Date, Is.EqualTo(DateTime.Now.Date));
		}

		[Test]
		public void TestSocialHistory() {
			// Cast<EZNode>().ToList() turns the node list into a typed list so the LINQ predicate
			// counts below can be used.
			List<EZNode> nodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../text/table/tbody/tr").Cast<EZNode>().ToList();
			Assert.That(nodes.Count, Is.EqualTo(12));
			// Contains is case-sensitive; each phrase must appear in exactly two of the 12 rows.
			Assert.That(nodes.Count(n => n.InnerText.Contains("Current every day smoker")), Is.EqualTo(2));
			Assert.That(nodes.Count(n => n.InnerText.Contains("Former smoker")), Is.EqualTo(2));
			var entryNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../entry").Cast<EZNode>().ToList();
			// Eight entry elements in the section, independent of the 12 table rows.
			Assert.That(entryNodes.Count, Is.EqualTo(8));
			// The coded entry counts must match the two rows per phrase counted above.
			var stillSmokerNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../entry/observation/value[@code='449868002']").Cast<EZNode>().ToList();
			Assert.That(stillSmokerNodes.Count, Is.EqualTo(2));
			var formerSmokerhNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../entry/observation/value[@code='8517006']").Cast<EZNode>().ToList();
			Assert.That(formerSmokerhNodes.Count, Is.EqualTo(2));
		}

		[Test]
		public void TestAllergy() {
			// Four MFST observations, and the code, reference and effectiveTime counts each equal
			// 4, so each observation has one of each.
			Assert.That(xml.GetNodes("//templateId[@root= '2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/code[@codeSystem='2.16.840.1.113883.5.4' and @code='ASSERTION']").Count, Is.EqualTo(4));
			Assert.That(xml.GetNodes("//templateId[@root= '2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/text/reference").Count, Is.EqualTo(4));
			Assert.That(xml.GetNodes("//templateId[@root= '2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/effectiveTime").Count, Is.EqualTo(4));
			// At least one comment act is required; the exact number is not checked.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));
			// The ids of those comment acts are checked against the encounter from parameters.
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship/act/id");
			VerifyEncounterId(idNodes, encounterId);

			//Deleted Allergy Not Refuted
			Assert.IsTrue(xml.GetNodeValue("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../text/paragraph/content").IndexOf("could not be collected because the type is not supported. Please contact the source practice for further details") != -1);
		}

		[Test]
		public void TestReferral() {
			// Indexing [0] reads only the first title match, which must contain the phrase.
			Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.1']/../title")[0].InnerText.IndexOf("Reason For Referral"), Is.Not.EqualTo(-1));
			// Only the first table cell is checked for the referral text.
			Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.1']/../text/table/tbody/tr/td")[0].InnerText.IndexOf("Chest pain. Palpitations."), Is.Not.EqualTo(-1));
		}

		[Test]
		public void TestAdvanceDirectives() {
			//Status Require Today Date So As Of Date & Time Will Be Current Date & Time On Fly
			Assert.That(xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']", "2.16.840.1.113883.10.20.22.2.21.1")).Count, Is.EqualTo(4));
			// Unlike most tests, the expected encounter here comes from
			// GetLatestEncounterIdForAdvanceDirective over all encounters in parameters, not from
			// the encounterId field.
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.21.1']/../entry/observation/entryRelationship/act/id");
			Guid ecounterId = GetLatestEncounterIdForAdvanceDirective(parameters.GetNodes("//encounters/encounter"));
			VerifyEncounterId(idNodes, ecounterId);
			// Four table rows, matching the four comment acts counted above.
			Assert.AreEqual(4, xml.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.22.2.21.1")).Count);
		}

		[Test]
		public void TestVitalSigns() {
			// The 16 components equal the sum of the per-code counts below: eight codes once and
			// four codes twice, 8 + 8 = 16.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component").Count, Is.EqualTo(16));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8302-2']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8306-3']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='3141-9']").Count, Is.EqualTo(2));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8480-6']").Count, Is.EqualTo(2));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8462-4']").Count, Is.EqualTo(2));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8867-4']").Count, Is.EqualTo(2));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8310-5']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='9279-1']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8287-5']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='39156-5']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='3140-1']").Count, Is.EqualTo(1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='59576-9']").Count, Is.EqualTo(1));
			// At least one comment act is required; the exact number is not checked.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1)); //Comments
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/entryRelationship/act/id");
			VerifyEncounterId(idNodes, encounterId);
		}

		[Test]
		public void TestImmunization() {
			// Eight administrations, each with a comment act whose ids are verified next.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(8)); //Have Comment
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship/act/id");
			VerifyEncounterId(idNodes, encounterId);
			// All eight entries need a material code and the lot number text "Lot79".
			Assert.AreEqual(8, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code").Count); //Material Code
			Assert.AreEqual(8, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/lotNumberText[text() = 'Lot79']").Count); //Lot Number For All
			// negationInd splits the eight entries: 2 with "false" plus 6 with "true" = 8.
			Assert.AreEqual(2, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@negationInd='false']").Count); //Reaction
			// A performer is expected only on the two entries with negationInd "false".
			Assert.AreEqual(2, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@negationInd='false']/performer").Count); //Performer - Only for Reaction
			// Two entries use moodCode INT.
			Assert.AreEqual(2, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@moodCode='INT']").Count); //Instruction
			Assert.AreEqual(6, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@negationInd='true']").Count); //Immunizations			
			Assert.AreEqual(7, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/templateId[@root='2.16.840.1.113883.10.20.1.47']").Count); //Source Of Information - 7 (6 Admin + 1 Reaction)
			Assert.AreEqual(7, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/code[@code='33999-4']").Count); //Source Of Information ID - 7 (6 Admin + 1 Reaction)
		}

		[Test]
		public void TestProcedures() {
			//1 Entry Is Immunization So Not Included In Below Calcuations
			Assert.That(parameters.GetNodes("//procedure").Count, Is.EqualTo(8));
			// 8 - 1 = 7; the table rows, coded entries and encounter relationships must all equal
			// 7.
			int expectedCount = parameters.GetNodes("//procedure").Count - 1;
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../text/table/tbody/tr").Count, Is.EqualTo(expectedCount));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/code").Count, Is.EqualTo(expectedCount));
			// OuterXml includes markup, so "WARNING: " is found anywhere inside the section text.
			Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/entryRelationship/encounter[@classCode='ENC' and @moodCode='EVN']").Count, Is.EqualTo(expectedCount));
			// Ids of the encounters related to each procedure are verified against encounterId.
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/entryRelationship/encounter/id");
			VerifyEncounterId(idNodes, encounterId);

			//ProcedureRelated
			EZNodeList entryRelationshipNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/entryRelationship");
			// VerifyProcedureERTypeCode receives every entryRelationship under the procedures,
			// including the encounter ones just counted.
			VerifyProcedureERTypeCode(entryRelationshipNodes);
		}

		[Test]
		public void TestMedications() {
			//1 Entry Is Immunization So Not Included In Below Calcuations
			Assert.That(parameters.GetNodes("//medication").Count, Is.EqualTo(7));
			// 7 - 1 = 6 medications are expected in the export.
			int expectedCount = parameters.GetNodes("//medication").Count - 1;
			// "//routeCode" searches the whole document, so a routeCode anywhere else would also
			// count toward the 6.
			Assert.That(xml.GetNodes("//routeCode").Count, Is.EqualTo(expectedCount));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/../text/table/tbody/tr").Count, Is.EqualTo(expectedCount));
			// "/..//templateId" searches any depth below the section for medication entries with
			// this template.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/..//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../consumable/manufacturedProduct/manufacturedMaterial/code").Count, Is.EqualTo(expectedCount));
			// OuterXml includes markup, so the text only has to contain "WARNING: " somewhere.
			Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/..//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(expectedCount));
			// Ids of each medication's comment act are verified against encounterId.
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/..//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../entryRelationship/act/id");
			VerifyEncounterId(idNodes, encounterId);
			// 6 - 2 = 4 entries must carry a doseQuantity with a value attribute.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/..//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../doseQuantity[@value]").Count, Is.EqualTo(expectedCount - 2)); //One Entry Is PRN And Other IsCustom I.E. (Caplet,long, coated, Ora) with a Quantity
		}

		[Test]
		public void TestDiagnoses() {
			//1 Entry Is Immunity Diagnosis So Not Included In Below Calcuations
			Assert.That(parameters.GetNodes("//diagnosis").Count, Is.EqualTo(5)); //4 + 1 Immunity
			// Three problems are loaded for the patient.
			Assert.That(parameters.GetNodes("//demographics/problems/problem").Count, Is.EqualTo(3));
			// 3 - 1 = 2 problems are expected in the export.
			int problemExpectedCount = parameters.GetNodes("//demographics/problems/problem").Count - 1;
			// Five diagnoses are loaded and one is an immunity diagnosis, which is not exported,
			// so 5 - 1 = 4. The Encounters test derives the same count itself.
			diagnosisExpectedCount = parameters.GetNodes("//diagnosis").Count - 1;
			// Diagnoses and problems share one table: 4 + 2 = 6 rows.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../text/table/tbody/tr").Count, Is.EqualTo(diagnosisExpectedCount + problemExpectedCount));
			// Code 282291009 marks the 4 diagnosis observations and code 55607006 the 2 problem
			// observations.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='282291009']").Count, Is.EqualTo(diagnosisExpectedCount));
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='55607006']").Count, Is.EqualTo(problemExpectedCount));
			// Each of the 2 problem observations needs a REFR source observation with this
			// template, code and value code system.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='55607006']/../entryRelationship[@typeCode='REFR' and @inversionInd='false']/observation[@classCode='OBS' and @moodCode='EVN']/templateId[@root='2.16.840.1.113883.10.20.22.4.6']/../code[@code='33999-4' and @codeSystem='2.16.840.1.113883.6.1']/../value[@codeSystem='2.16.840.1.113883.6.96']").Count, Is.EqualTo(problemExpectedCount)); //Source
			// 4 - 2 = 2 diagnosis observations have a source code.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='282291009']/../entryRelationship/observation/code[@code='33999-4']").Count, Is.EqualTo(diagnosisExpectedCount - 2)); //Source (Two Diagnosis Does Not Have Source)
			// OuterXml includes markup, so "WARNING: " may appear anywhere in the section text.
			Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
			// One comment act per diagnosis, so 4, whose ids are then verified.
			Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(diagnosisExpectedCount));
			idNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/entryRelationship/act/id");
			VerifyEncounterId(idNodes, encounterId);
		}

		[Test]
		public void TestLabs() {
			// Nine table rows in the section.
			Assert.AreEqual(9, xml.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.22.2.3.1")).Count);
			// Unlike the warning checks, this note must match the content text exactly.
			Assert.That(xml.GetNodeValue(string.Format("//templateId[@root='{0}']/../text/paragraph/content", "2.16.840.1.113883.10.20.22.2.3.1")), Is.EqualTo("NOTE: This patient has pending results not included in this document."));
			// Two organizers must have a code whose code system identifier and name both come from
			// CodingSystem.Loinc.
			Assert.AreEqual(2, xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/code[@codeSystem='{1}' and @codeSystemName='{2}']", "2.16.840.1.113883.10.20.22.2.3.1", CodingSystem.Loinc.Identifier, CodingSystem.Loinc.Name)).Count);
			// Five comment acts under the organizers' observations carry code 48767-8.
			Assert.AreEqual(5, xml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/code[@code='48767-8']", "2.16.840.1.113883.10.20.22.2.3.1")).Count);
		}

		[Test]
		public void TestHeader() {
			// Absolute paths from /ClinicalDocument count only direct children of the root, unlike
			// the "//" searches elsewhere.
			Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/templateId[@root='2.16.840.1.113883.10.20.22.1.1']").Count);
			Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/templateId[@root='2.16.840.1.113883.10.20.22.1.2']").Count); //USP Referral			
			// Participants of type IND split by class code: 3 PRS, 1 NOK and 1 ECON.
			Assert.AreEqual(3, xml.GetNodes("/ClinicalDocument/participant[@typeCode='IND']/associatedEntity[@classCode='PRS']").Count);
			Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/participant[@typeCode='IND']/associatedEntity[@classCode='NOK']").Count);
			Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/participant[@typeCode='IND']/associatedEntity[@classCode='ECON']").Count);
		}
	}
}
