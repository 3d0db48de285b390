/*
 * Two NUnit tests that check a document export agent end to end. Each test configures the options
 * of an existing agent, loads a test patient and adds a queue entry with an export purpose, then
 * calls RunAgent and parses the produced message as XML. It asserts on the queue entry state, the
 * agent's success count and XPath counts in the output. The tests share the class fields
 * agentInfo, purpose, queueEntry and message, so queueEntry must be set from the new queue entry
 * before RunAgent runs, and message is read only after it. The C32 test changes exclusion records
 * for the run and sets them back in a finally block.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core.Xml;
using GalraNo.Core;
using GalraNo.Hie.TestFramework;
using GalraNo.Hie.TestFramework.Utilities;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Controls;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.DataModel.DBUtilities;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using GalraNo.EMR.Data.Rosetta.DMPatient;
using GalraNo.EMR.Data.Rosetta.DMCodeTables;
using GalraNo.EMR.Data.Rosetta.Encounter;
using GalraNo.EMR.Data.Base.Security;
using GalraNo.EMR.Lab.Common.Interfaces;
using GalraNo.EMR.Lab.Common;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL;
using GalraNo.EMR.LabResultDocument;
using GalraNo.Hie.AgentMessageProcessingPipeline;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Framework;
using GalraNo.Hie.Framework.BAS;
using GalraNo.Hie.Framework.Model;
using GalraNo.Hie.Framework.USBasedCodeTableCacheMgr;
using GalraNo.Interfaces.Controls.LabResultsLibrary;
using GalraNo.Interfaces.Controls.GridLib;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase
	{
		/// <summary>
		/// Exports a C32 document with the enterprise chart flag on. Most expected counts come from
		/// the source patient XML in ezDom, and the output document must show each section's rows,
		/// coded entries, warnings and encounter links.
		/// </summary>
		[Test]
		public void Test_CCD_C32_V25_EnterpriseChart_On()
		{
			// The test depends on an outside NIST validation service, so it is reported as ignored
			// rather than failed when that service does not answer.
			nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
			if (!nistValidationServiceIsUp)
			{
				Assert.Ignore("Test_CCD_C32_V25 Test Ignored as NIST validation service is down");
				return;
			}
			// arrange
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
			// SetC32Options fills in the base C32 options, and the assignments after it replace
			// any value already stored under the same key.
			Helpers.SetC32Options(agentInfo);
			agentInfo.Options["Document_Format"] = NGValue_C32;
			agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl");
			// Location_To_Send and Systems_To_Send take lists, so each single value is wrapped in
			// an ArrayList inside the NGValue.
			agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList(new string[] { Helpers.TestLocation.ToString() }));
			agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList(new string[] { "Orchard" }));
			agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			// The ID settings are built from the current options, extended with an EhrUid item,
			// and stored back as a serialized string under IDSettings.
			IDCollection idSettings = new IDCollection(agentInfo.Options);
			idSettings.Add(new IDItem(IDType.EhrUid));
			agentInfo.Options["IDSettings"] = new NGValue(idSettings.SerializeThis());

			EZDom ezDom = new EZDom();
			// The out parameters replace the new EZDom created just above; ezDom ends up as the
			// loaded patient data that the assertions below use as the source of expected counts.
			Guid enterpriseSysPersonOid; DBHelpers.LoadTestPatient(agentInfo, out enterpriseSysPersonOid, out ezDom, false);
			purpose = Purpose.Enterprise_Document_Export;
			// The last argument is null here, while the QRDA test passes the patient XML.
			Guid guid = DBHelpers.AddQueueEntry(agentInfo, enterpriseSysPersonOid, Guid.Empty, purpose, Guid.Empty, null);
			QueueEntryCollection coll = new QueueEntryCollection(agentInfo, guid);
			// queueEntry is set only when the new entry can be found; otherwise the field keeps
			// the value it already had.
			if (1 <= coll.Count)
			{
				queueEntry = (QueueEntry)coll[0];
			}
			// Every database change made after this point, up to the act step, is in force while
			// the agent runs, and the finally block sets the four exclusion records back to
			// "0001".
			try
			{
				TestLookup.ResetEnterpriseFlag();
				DBHelpers.SetEnterpriseEnterpriseChart("00001", "Y");
				DBHelpers.SetPersonEnterpriseChart(enterpriseSysPersonOid, "Y");
				// Practice "0002" is assigned to the patient's encounters; the last three
				// assertions expect this value as the represented organization id extension.
				DBHelpers.SetPracticeInfoOfEncounter(enterpriseSysPersonOid, "0002");
				// Each exclusion record is switched to "0002" for one code value, matching the
				// practice set on the encounters above.
				DBHelpers.UpdateExclusionRecord("intrf_medication_filter", "52959049505", "0002");
				DBHelpers.UpdateExclusionRecord("intrf_diagnosis_filter", "493", "0002");
				DBHelpers.UpdateExclusionRecord("intrf_procedure_filter", "93650", "0002");
				DBHelpers.UpdateExclusionRecord("intrf_problems_filter", "786.4", "0002");
				// act
				RunAgent();

				// assert
				Assert.IsTrue(queueEntry.State == QueueEntryState.State.Sent.ToString());
				// A success count of exactly 1 means one document was produced for the single
				// queued entry.
				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

				EZDom xml = new EZDom();
				// message holds the output document that RunAgent produced for the queue entry.
				xml.LoadXml(this.message);
				//Demography Checks
				Assert.That(xml.GetNodes("//recordTarget/patientRole/id[@extension='44357']").Count, Is.EqualTo(1));
				// This is the first encounter id in the source data; VerifyEncounterId checks the
				// ids of the linked encounter acts against it in each section.
				Guid encounterId = ezDom.GetNodeGuid("//encounters/encounter/id");

				//Encounter Section Checks

				//Check for Encounter Information
				Assert.AreEqual(9, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.14']/../text/table/tbody/tr").Count);
				// The note on pending results is expected as the paragraph content of the
				// encounter-related section.
				Assert.That(xml.GetNodeValue("//templateId[@root='2.16.840.1.113883.10.20.1.14']/../text/paragraph/content"), Is.EqualTo("NOTE: This patient has pending results not included in this document"));
				Assert.AreEqual(5, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.14']/../entry/organizer/component/observation/entryRelationship/act/code[@code='48767-8']").Count);


				//Medication Section Checks

				//Check if all medications have been sent in 1 med statement section
				Assert.That(ezDom.GetNodes("//medication").Count, Is.EqualTo(7));
				// The source has 7 medication nodes, and the output is expected to hold one fewer,
				// so medicationCount_med is 6. From it, routeCode is expected 5 times and
				// doseQuantity 4 times.
				int medicationCount_med = ezDom.GetNodes("//medication").Count - 1;
				//Rx route information is not extracted since it is stored in mtd code table
				Assert.That(xml.GetNodes("//routeCode").Count, Is.EqualTo(medicationCount_med - 1));
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.112']/../text/table/tbody/tr").Count, Is.EqualTo(medicationCount_med));
				//Check for activity acts and order numbers are populated
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../consumable/manufacturedProduct/manufacturedMaterial/code").Count, Is.EqualTo(medicationCount_med));
				//Check for warnings in the text section
				Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.112']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
				//Drug vehicle's 2.16.840.1.113883.3.88.11.83.2 template Id check entries
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(medicationCount_med));
				// The ids of the encounter acts linked to each medication entry are gathered for
				// VerifyEncounterId.
				EZNodeList nodeList = xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../entryRelationship/act/id");
				VerifyEncounterId(nodeList, encounterId);

				// With medicationCount_med at 6, exactly 4 doseQuantity elements are expected.
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../doseQuantity").Count, Is.EqualTo(medicationCount_med - 2));

				//Check to see that the medication "Information Sources" section is populated
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/informant/assignedEntity/id[@extension='123456789']").Count, Is.EqualTo(medicationCount_med));
				// Each informant must carry both the 123456789 extension, checked above, and this
				// id root, once per exported medication.
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/informant/assignedEntity/id[@root='2.16.840.1.113883.4.6']").Count, Is.EqualTo(medicationCount_med));

				//Problem Section Checks

				//Check if both problems and diagnoses have been populated
				Assert.That(ezDom.GetNodes("//diagnosis").Count, Is.EqualTo(5));
				// Source counts are 5 diagnoses and 3 problems, so diagnosisCount_med is 4 and
				// problemCount_med is 2. The table then needs 6 rows, and 2 diagnoses are expected
				// to carry the 33999-4 status observation.
				int diagnosisCount_med = ezDom.GetNodes("//diagnosis").Count - 1;
				Assert.That(ezDom.GetNodes("//demographics/problems/problem").Count, Is.EqualTo(3));
				int problemCount_med = ezDom.GetNodes("//demographics/problems/problem").Count - 1;
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.103']/../text/table/tbody/tr").Count, Is.EqualTo(diagnosisCount_med + problemCount_med));
				//Check if all diagnosis statements have been translated correctly
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/code[@code='282291009']").Count, Is.EqualTo(diagnosisCount_med));
				//Check if all problem statements have been translated correctly
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/code[@code='55607006']").Count, Is.EqualTo(problemCount_med));
				//Check for 3 status is populated ie inactive, resolved and no comments
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/code[@code='282291009']/../entryRelationship/observation/code[@code='33999-4']").Count, Is.EqualTo(diagnosisCount_med - 2));
				//Check for warnings in the text section
				Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.103']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
				//Encounter Diagnosis's 2.16.840.1.113883.3.88.11.83.105 template Id check entries
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(diagnosisCount_med));
				// This list is captured before the nullFlavor assertion and is checked only after
				// it, by VerifyEncounterId further down.
				nodeList = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/entryRelationship/act/id");
				// Every diagnosis and problem observation, 4 + 2 = 6, is expected to carry a value
				// with nullFlavor OTH.
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/value[@nullFlavor='OTH']").Count, Is.EqualTo(diagnosisCount_med + problemCount_med));

				VerifyEncounterId(nodeList, encounterId);

				//Procedure Section Checks
				//Check if all procedures have been inserted into output xml
				Assert.That(ezDom.GetNodes("//procedure").Count, Is.EqualTo(8));
				// 8 source procedures less one gives 7 table rows and 7 coded procedure entries.
				int procedureCount_med = ezDom.GetNodes("//procedure").Count - 1;
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text/table/tbody/tr").Count, Is.EqualTo(procedureCount_med));
				//Check if all procedures have ids and CPT codes
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/code").Count, Is.EqualTo(procedureCount_med));
				//Check for warnings in the text section
				Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.Not.EqualTo(-1));
				// Each exported procedure must link to an encounter act, and the act ids are
				// checked against encounterId next.
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(procedureCount_med));
				nodeList = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/entryRelationship/act/id");
				VerifyEncounterId(nodeList, encounterId);

				// All entryRelationship elements of the procedure entries are passed to
				// VerifyProcedureERTypeCode, which checks their typeCode.
				EZNodeList entryRelnNodeList = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.12']/../entry/procedure/entryRelationship");
				VerifyProcedureERTypeCode(entryRelnNodeList);
				// This count is a fixed 8 and is not derived from the source data like the counts
				// above.
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.23']/../entry/substanceAdministration/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(8));
				nodeList = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.23']/../entry/substanceAdministration/entryRelationship/act/id");
				VerifyEncounterId(nodeList, encounterId);

				//Check for medication data used in Encounter Controlled Narrative
				Assert.AreEqual(8, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code").Count);
				// Of the 8 coded entries in this section, 2 must have moodCode INT, 6 must be
				// negated, 7 must carry a REFR status observation and 5 must have a nullFlavor OTH
				// material code.
				Assert.AreEqual(2, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration[@moodCode='INT']").Count);
				Assert.AreEqual(6, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration[@negationInd='true']").Count);
				Assert.AreEqual(7, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/templateId[@root='2.16.840.1.113883.10.20.1.47']").Count);
				Assert.AreEqual(7, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/code[@code='33999-4']").Count);
				Assert.AreEqual(5, xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.6']/../entry/substanceAdministration[@classCode='SBADM']/consumable/manufacturedProduct/manufacturedMaterial/code[@nullFlavor='OTH']").Count);

				//_Result_Observation_Status_Hist check
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2']/../entry/organizer/component/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));
				nodeList = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.5.3.2']/../entry/organizer/component/observation/entryRelationship/act/id");
				VerifyEncounterId(nodeList, encounterId);

				//Check if it is possible to create an observation with blank ObservationID field - Result Observation
				Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.35']/../entry/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));

				//Allergy fix check
				Assert.That(xml.GetNodes("//templateId[@root= '2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/code[@codeSystem= '2.16.840.1.113883.5.4'][@code= 'ASSERTION']").Count, Is.EqualTo(4));
				// Each of the 4 manifestation observations found above must also carry a text
				// reference and an effectiveTime.
				Assert.That(xml.GetNodes("//templateId[@root= '2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/text/reference").Count, Is.EqualTo(4));
				Assert.That(xml.GetNodes("//templateId[@root= '2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/effectiveTime").Count, Is.EqualTo(4));
				Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));
				// A substring match is used, so other text may appear before or after the message
				// in the paragraph.
				Assert.IsTrue(xml.GetNodeValue("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../text/paragraph/content").IndexOf("could not be collected because the type is not supported. Please contact the source practice for further details") != -1);


				// All three organization ids must equal the "0002" practice assigned to the
				// encounters inside the try block.
				Assert.That(xml.GetNodeValue("//templateId[@root='2.16.840.1.113883.3.88.11.83.8']/../informant/assignedEntity/representedOrganization/id/@extension"), Is.EqualTo("0002"));
				Assert.That(xml.GetNodeValue("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.5.3.3']/../entry/encounter/performer/assignedEntity/representedOrganization/id/@extension"), Is.EqualTo("0002"));
				Assert.That(xml.GetNodeValue("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.6']/../entry/act/entryRelationship/observation/informant/assignedEntity/representedOrganization/id/@extension"), Is.EqualTo("0002"));

			}
			finally
			{
				// These lines run even when an assertion above throws, so the four exclusion
				// records return to "0001" after every run.
				DBHelpers.UpdateExclusionRecord("intrf_medication_filter", "52959049505", "0001");
				DBHelpers.UpdateExclusionRecord("intrf_diagnosis_filter", "493", "0001");
				DBHelpers.UpdateExclusionRecord("intrf_procedure_filter", "93650", "0001");
				DBHelpers.UpdateExclusionRecord("intrf_problems_filter", "786.4", "0001");
			}
		}

		/// <summary>
		/// The Ignore attribute keeps NUnit from running this QRDA export test.
		/// </summary>
		[Test]
		[Ignore]
		public void Test_QRDA()
		{
			//arrange
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
			// The base options come from SetCcdaOptions rather than the C32 helper, and the format
			// is then set to QRDA.
			Helpers.SetCcdaOptions(agentInfo);
			agentInfo.Options["Document_Format"] = NGValue_QRDA;
			agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl");
			agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList(new string[] { Helpers.TestLocation.ToString() }));
			agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList(new string[] { "Orchard" }));
			agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			// The default ID settings come from a helper instead of the IDCollection built by hand
			// in the C32 test.
			SetIDSettingsDefaultOption();

			Guid enterpriseSysPersonOid;
			EZDom ezDom = new EZDom();
			// The last argument is true here and false in the C32 test.
			DBHelpers.LoadTestPatient(agentInfo, out enterpriseSysPersonOid, out ezDom, true);

			purpose = Purpose.QRDA_Export;
			// The loaded patient XML is passed with the queue entry for the QRDA purpose.
			Guid guid = DBHelpers.AddQueueEntry(agentInfo, enterpriseSysPersonOid, Guid.Empty, purpose, Guid.Empty, ezDom.InnerXml);
			// The provider id is set on the new entry before the entry is read back into
			// queueEntry.
			DBHelpers.SetQueueProviderId(guid);
			QueueEntryCollection coll = new QueueEntryCollection(agentInfo, guid);
			if (1 <= coll.Count)
			{
				queueEntry = (QueueEntry)coll[0];
			}

			// act
			RunAgent();

			// assert
			Console.WriteLine(queueEntry.Comments);
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Sent.ToString());
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			EZDom xml = new EZDom();
			xml.LoadXml(message);
			// The comparison is done before Assert.That, so a failure reports only false rather
			// than the actual number of sections; exactly three top-level sections are expected.
			Assert.That(xml.GetNodes("/ClinicalDocument/component/structuredBody/component/section").Count == 3);
		}
	}
}
