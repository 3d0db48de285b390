/*
 * Runs the export agent end to end to produce a consolidated CDA document for one seeded test
 * patient, then checks the output section by section with XPath counts and values. The test first
 * needs the NIST validation service to be up. It then configures the agent's options and loads the
 * test patient from XML. Next it seeds NPI, queue, plan-of-care and order rows, and only after
 * that runs the agent. Expected counts are mostly derived from the source patient XML (xmlToRead)
 * so they track the fixture. Encounter links in each section go through VerifyEncounterId, with
 * the expected id taken from the source XML.
 */
#region Usings

using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.ServiceProcess;
using System.Web.Services;
using System.Xml;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.CustodyManager;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Container;
using GalraNo.Hie.Core;
using GalraNo.Hie.UnitTest.Utility;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using GalraNo.RosettaEngine;
using GalraNo.RosettaManager;
using GalraNo.ServiceContainer;
using GalraNo.SymphoniaEngine;
using Rhino.Mocks;
using RosettaManagementConsole.domain.service.wrapper;
using ROSetta.Core.Model;
using ROSetta.Core.Model.Runtime;
using ROSetta.Core.Model.Runtime.Impl;
using HL7 = GalraNo.Interfaces.BusinessLogicLayer.HL7;
using OBJ = GalraNo.Core.Xml.EZDom;
using GalraNo.Hie.TestFramework;
using System.Management;
using GalraNo.EMR.Lab.BLL;
using GalraNo.EMR.Lab.BLL.Mapping;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.Mapping;
using GalraNo.EMR.Lab.DataLayer.PdfViewer;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    ///   Tests the actual Export Transformation Agents.
    /// </summary>
    public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase, ITransportWithAttachment, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        ///   Tests the CDA result out agent.
        /// </summary>
        [Test]
        public void Test_CCDA()
        {
            // The availability check comes first so that no agent setup or database seeding
            // happens when validation cannot run.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                // NUnit's Assert.Ignore throws, which ends the test here and reports it as ignored
                // rather than failed.
                Assert.Ignore("Test_CCDA Test Ignored as NIST validation service is down");
                return;
            }

            // Create agent instance to test
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            // The CCDA option set is applied before the individual assignments below, so those
            // assignments win for any key that both touch.
            UnitTest.Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl");

            // Add the test location in option, so that only the Location specified patients are sent
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList {UnitTest.Helpers.TestLocation.ToString()});
            // Like Location_To_Send, this option takes an ArrayList wrapped in an NGValue, here
            // holding the single system name "Orchard".
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList {"Orchard"});
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            //// Rosetta Options
            SetIDSettingsDefaultOption();

            // This is filled by the out parameter of LoadTestPatient and is then used as the
            // patient key for every seeding call below.
            Guid patientId;
            //// populate the test patient HL7
            var xmlToRead = new OBJ();
            // The loaded patient XML (xmlToRead) is the source from which most expected counts
            // below are computed, for example medication count minus one.
            DBHelpers.LoadTestPatient(agentInfo, out patientId, out xmlToRead, false);
            // The "0001" and "Npi_123456" values seeded here are the ones asserted at the end as
            // the id[1] and id[2] extensions of the organization elements.
            DBHelpers.UpdateNpi("00001", "0001", string.Empty, "Npi_123456");
            // The queue entry is created with this purpose, so it must be set before
            // AddQueueEntry.
            purpose = Purpose.CCDA;
            // Add queue entry.
            var queId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, purpose, Guid.Empty, xmlToRead.InnerXml);

            // The encounter id from the source XML ties the seeded order to the same encounter the
            // exported entries are later checked against.
            var encounterID = xmlToRead.GetNodeGuid("//encounters/encounter/id");
            // Plan-of-care and order rows must exist before the agent runs, since the run in
            // RunAgentAndAssertSuccess is what reads them into the document.
            DBHelpers.InsertPlanOfCareGuideine(agentInfo, patientId, Guid.NewGuid());
            DBHelpers.InsertOrder(agentInfo, patientId, encounterID);
            RunAgentAndAssertSuccess(queId);

            // The exported document is parsed from message only after the run, and every assertion
            // below queries this parsed copy.
            var messageXml = new OBJ();
            messageXml.LoadXml(message);
            // Uses the same XPath as encounterID, so this is the same encounter id, kept as the
            // expected value for most VerifyEncounterId calls.
            var idToVerify = xmlToRead.GetNodeGuid("//encounters/encounter/id");

            #region Discharge Summary CCDA

            //// ClinicalDocument conformance
            Assert.AreEqual(1, messageXml.GetNodes("/ClinicalDocument/templateId[@root='2.16.840.1.113883.10.20.22.1.1']").Count);
            // Both document-level template ids must each appear exactly once, not merely be
            // present.
            Assert.AreEqual(1, messageXml.GetNodes("/ClinicalDocument/templateId[@root='2.16.840.1.113883.10.20.22.1.2']").Count);

            //// Participants 
            Assert.AreEqual(3, messageXml.GetNodes("/ClinicalDocument/participant[@typeCode='IND']/associatedEntity[@classCode='PRS']").Count);

            // Alongside the three PRS participants, exactly one NOK and one ECON participant are
            // expected.
            Assert.AreEqual(1, messageXml.GetNodes("/ClinicalDocument/participant[@typeCode='IND']/associatedEntity[@classCode='NOK']").Count);
            Assert.AreEqual(1, messageXml.GetNodes("/ClinicalDocument/participant[@typeCode='IND']/associatedEntity[@classCode='ECON']").Count);

            //// RESULTS - Observations to include  results in encounters done by any provider
            Assert.AreEqual(9, messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.22.2.3.1")).Count);
            // The Results section must carry this exact note text in its narrative paragraph.
            Assert.That(messageXml.GetNodeValue(string.Format("//templateId[@root='{0}']/../text/paragraph/content", "2.16.840.1.113883.10.20.22.2.3.1")), Is.EqualTo("NOTE: This patient has pending results not included in this document"));

            // The code system OID and name come from CodingSystem.Loinc, so both attributes must
            // match that definition on the two organizers.
            Assert.AreEqual(2, messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/code[@codeSystem='{1}' and @codeSystemName='{2}']", "2.16.840.1.113883.10.20.22.2.3.1", CodingSystem.Loinc.Identifier, CodingSystem.Loinc.Name)).Count);
            // Five acts with code 48767-8 are expected under the observations of this section.
            Assert.AreEqual(5, messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/organizer/component/observation/entryRelationship/act/code[@code='48767-8']", "2.16.840.1.113883.10.20.22.2.3.1")).Count);

            //// Medications - List of medications must list count of medications
            Assert.That(xmlToRead.GetNodes("//medication").Count, Is.EqualTo(7));
            // With 7 medication nodes in the source, medCount is 6, and the medication checks
            // below are expressed relative to that value.
            int medCount = xmlToRead.GetNodes("//medication").Count - 1;

            //// length-1 is the consumable type 1 section; there is another consumable type 2 section
            Assert.That(messageXml.GetNodes("//routeCode").Count, Is.EqualTo(medCount - 1)); // One med does not have a route
            // The medication narrative table must have medCount rows, i.e. 6 with the current
            // fixture.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/../text/table/tbody/tr").Count, Is.EqualTo(medCount));

            ////entry\substanceAdministration\consumable\manufacturedProduct\
            ////manufacturedMaterial\code
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../consumable/manufacturedProduct/manufacturedMaterial/code").Count, Is.EqualTo(medCount + 1));

            // IndexOf returning anything other than -1 means the medication narrative's raw XML
            // contains the "WARNING: " marker somewhere.
            Assert.That((messageXml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.1.1']/../text").InnerNode.OuterXml.IndexOf("WARNING: ")), Is.Not.EqualTo(-1));

            // Each of the 6 counted medications needs one linked encounter act, identified by its
            // template id.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(medCount));
            var idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../entryRelationship/act/id");
            // The encounter act ids collected from medication entries are checked against the
            // encounter id read from the source XML.
            VerifyEncounterId(idNodes, idToVerify);

            //// Num of Doses
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.16']/../doseQuantity[@value]").Count,
                Is.EqualTo(medCount - 2));

            //// Problems - Observations to include the problems for the problem list
            Assert.That(xmlToRead.GetNodes("//diagnosis").Count, Is.EqualTo(5));
            //// length-1 is the problem type 1 section; there is another problem type 2 section
            Assert.That(xmlToRead.GetNodes("//demographics/problems/problem").Count, Is.EqualTo(3));
            // With 3 problem nodes and 5 diagnosis nodes in the source, problemListCount is 2 and
            // problemLength is 4.
            int problemListCount = xmlToRead.GetNodes("//demographics/problems/problem").Count - 1;
            int problemLength = xmlToRead.GetNodes("//diagnosis").Count - 1;
            // The problem narrative holds one row per counted diagnosis plus one per counted
            // problem: 4 + 2 = 6 rows.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../text/table/tbody/tr").Count, Is.EqualTo(problemLength + problemListCount));

            // Diagnosis-derived observations carry code 282291009, while problem-list observations
            // carry 55607006, so the two counts separate the two sources (4 and 2).
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='282291009']").Count, Is.EqualTo(problemLength));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='55607006']").Count, Is.EqualTo(problemListCount));
            // Each problem-list observation must have a REFR entry relationship holding an event
            // observation with the given template, code 33999-4 and a value in code system
            // 2.16.840.1.113883.6.96.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='55607006']/../entryRelationship[@typeCode='REFR' and @inversionInd='false']/observation[@classCode='OBS' and @moodCode='EVN']/templateId[@root='2.16.840.1.113883.10.20.22.4.6']/../code[@code='33999-4' and @codeSystem='2.16.840.1.113883.6.1']/../value[@codeSystem='2.16.840.1.113883.6.96']").Count, Is.EqualTo(problemListCount));
            // Only problemLength - 2, i.e. 2, of the diagnosis observations are expected to carry
            // a nested 33999-4 observation.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/code[@code='282291009']/../entryRelationship/observation/code[@code='33999-4']").Count, Is.EqualTo(problemLength - 2));

            // The same "WARNING: " marker check is applied to the problems narrative.
            Assert.That((messageXml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../text").InnerNode.OuterXml.IndexOf("WARNING: ")), Is.Not.EqualTo(-1));
            // Each of the 4 counted diagnosis observations links one encounter act.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.EqualTo(problemLength));
            idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.5.1']/../entry/act/entryRelationship/observation/entryRelationship/act/id");
            VerifyEncounterId(idNodes, idToVerify);

            ////<templateId root="2.16.840.1.113883.10.20.22.2.7.1" />
            //// Procedures
            Assert.That(xmlToRead.GetNodes("//procedure").Count, Is.EqualTo(8));
            int procedureLength = xmlToRead.GetNodes("//procedure").Count - 1;
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../text/table/tbody/tr").Count, Is.EqualTo(procedureLength));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/code").Count, Is.EqualTo(procedureLength));
            // The procedures narrative must also contain the "WARNING: " marker.
            Assert.That((messageXml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../text").InnerNode.OuterXml.IndexOf("WARNING: ")), Is.Not.EqualTo(-1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/entryRelationship/encounter[@classCode='ENC' and @moodCode='EVN']").Count, Is.EqualTo(procedureLength));

            idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/entryRelationship/encounter/id");
            VerifyEncounterId(idNodes, idToVerify);
            // The entryRelationship elements of the procedure entries are handed to
            // VerifyProcedureERTypeCode as a whole set.
            var typecodeNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.7.1']/../entry/procedure/entryRelationship");
            VerifyProcedureERTypeCode(typecodeNodes);

            ////IMMUNIZATIONS
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count,
                Is.EqualTo(8));
            idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship/act/id");
            VerifyEncounterId(idNodes, idToVerify);
            Assert.AreEqual(8, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/code").Count);
            // All 8 immunization materials must have a lot number text of exactly "Lot79".
            Assert.AreEqual(8, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/consumable/manufacturedProduct/manufacturedMaterial/lotNumberText[text() = 'Lot79']").Count);
            // The negation counts split the 8 entries into 2 with negationInd false (each with a
            // performer) and 6 with negationInd true.
            Assert.AreEqual(2, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@negationInd='false']").Count);
            Assert.AreEqual(2, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@negationInd='false']/performer").Count);
            Assert.AreEqual(2, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@moodCode='INT']").Count);
            Assert.AreEqual(6, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration[@negationInd='true']").Count);
            // Seven of the eight immunization entries need a REFR observation with this template,
            // and the same seven need code 33999-4.
            Assert.AreEqual(7, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/templateId[@root='2.16.840.1.113883.10.20.1.47']").Count);
            Assert.AreEqual(7, messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.2.1']/../entry/substanceAdministration/entryRelationship[@typeCode='REFR']/observation/code[@code='33999-4']").Count);

            ////Results
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component").Count,
                Is.EqualTo(15));
            // The per-code counts checked from here through 3140-1 add up to 15, which matches the
            // component total asserted just above.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8302-2']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8306-3']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='3141-9']").Count, Is.EqualTo(2));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8480-6']").Count, Is.EqualTo(2));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8462-4']").Count, Is.EqualTo(2));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8867-4']").Count, Is.EqualTo(2)); //Only for Vital, Height & Weight

            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8310-5']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='9279-1']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='8287-5']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='39156-5']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/code[@code='3140-1']").Count, Is.EqualTo(1));

            // At least one encounter act is required here, unlike the exact counts used in other
            // sections.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));
            idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.4.1']/../entry/organizer/component/observation/entryRelationship/act/id");
            VerifyEncounterId(idNodes, idToVerify);

            ////Advance Directives
            ////For this CCD operation should be created from the latest encounter 
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']", "2.16.840.1.113883.10.20.22.2.21.1")).Count, Is.EqualTo(4));
            // Advance directive act ids are compared against a different expected id than the
            // other sections use.
            idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.21.1']/../entry/observation/entryRelationship/act/id");

            // The expected id comes from GetLatestEncounterIdForAdvanceDirective, which receives
            // all encounter nodes of the source XML.
            var latestEncounterId = GetLatestEncounterIdForAdvanceDirective(xmlToRead.GetNodes("//encounters/encounter"));

            VerifyEncounterId(idNodes, latestEncounterId);
            // Four table rows are expected, matching the four encounter acts counted above.
            Assert.AreEqual(4, messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../text/table/tbody/tr", "2.16.840.1.113883.10.20.22.2.21.1")).Count);

            ////Reason for Referral
            Assert.That(messageXml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.1']/../title")[0].InnerText.IndexOf("Reason For Referral"), Is.Not.EqualTo(-1));
            // Only the first table cell is checked, for containing the referral text.
            Assert.That(messageXml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.1']/../text/table/tbody/tr/td")[0].InnerText.IndexOf("Chest pain. Palpitations."), Is.Not.EqualTo(-1));

            ////Payers            
            Assert.That(
                messageXml.GetNodes("//templateId[@root= '2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/code[@codeSystem='2.16.840.1.113883.5.4' and @code='ASSERTION']").Count, Is.EqualTo(4));
            // Each of those four observations also needs a text reference, and the next check
            // requires an effectiveTime on each.
            Assert.That(
                messageXml.GetNodes("//templateId[@root= '2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/text/reference").Count, Is.EqualTo(4));
            Assert.That(
                messageXml.GetNodes("//templateId[@root= '2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship[@typeCode= 'MFST']/observation/effectiveTime").Count, Is.EqualTo(4));

            // At least one encounter act is required under the payer observations.
            Assert.That(
                messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship/act/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.4.1']").Count, Is.GreaterThanOrEqualTo(1));
            idNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../entry/act/entryRelationship/observation/entryRelationship/act/id");
            VerifyEncounterId(idNodes, idToVerify);

            // The payer narrative must contain this sentence, which covers the case of payer data
            // whose type cannot be collected.
            Assert.IsTrue(messageXml.GetNodeValue("//templateId[@root='2.16.840.1.113883.10.20.22.2.6.1']/../text/paragraph/content").IndexOf("could not be collected because the type is not supported. Please contact the source practice for further details") != -1);

            #region SHX/THX CCDA t

            // The social history narrative rows are cast to EZNode so the LINQ counts below can
            // filter them by inner text.
            List<EZNode> results = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../text/table/tbody/tr").Cast<EZNode>().ToList();
            // Of the 12 rows, 2 must mention "Current every day smoker" and 2 must mention "Former
            // smoker".
            Assert.That(results.Count, Is.EqualTo(12));
            Assert.That(results.Count(n => n.InnerText.Contains("Current every day smoker")), Is.EqualTo(2));
            Assert.That(results.Count(n => n.InnerText.Contains("Former smoker")), Is.EqualTo(2));

            List<EZNode> entryNodes = messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../entry").Cast<EZNode>().ToList();
            // Eight entries are expected, two of which carry value code 449868002 and two value
            // code 8517006.
            Assert.That(entryNodes.Count, Is.EqualTo(8));
            List<EZNode> everSmokerNodes =
                messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../entry/observation/value[@code='449868002']")
                          .Cast<EZNode>()
                          .ToList();
            Assert.That(everSmokerNodes.Count, Is.EqualTo(2));
            List<EZNode> neverSmokerNodes =
                messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.17']/../entry/observation/value[@code='8517006']")
                          .Cast<EZNode>()
                          .ToList();
            Assert.That(neverSmokerNodes.Count, Is.EqualTo(2));

            #endregion SHX/THX CCDA t
            #region Family History

            // Three derived family-history organizers are expected, one for each relative code
            // checked below: FTH, MTH and SIS.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']").Count, Is.EqualTo(3));

            //father, report is not available as patient is not able to provide the information - H, Y, Y
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component").Count, Is.EqualTo(1));
            // Only the father's observation carries a CAUS entry relationship with this template.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/entryRelationship[@typeCode='CAUS']/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.47']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/value[@code='197763012' and @codeSystem='2.16.840.1.113883.6.96']").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/entryRelationship[@typeCode='SUBJ' and @inversionInd='true']/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.31']").Count, Is.EqualTo(1));
            // The father's age observation (SUBJ, inversionInd true) must have value 35.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/entryRelationship[@typeCode='SUBJ' and @inversionInd='true']/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.31']/../value[@value='35']").Count, Is.EqualTo(1));
            // ParseExact requires effectiveTime to be exactly yyyyMMdd, and throws FormatException
            // otherwise; the date must equal the day the test runs.
            var fathersDateTime = DateTime.ParseExact(messageXml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='FTH']/../../../component/observation/effectiveTime").GetAttributeValue("value"), "yyyyMMdd", CultureInfo.InvariantCulture);
            Assert.That(fathersDateTime.Date, Is.EqualTo(DateTime.Now.Date));

            //mother's information - H, Y, N
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component/observation/value[@code='301485011' and @codeSystem='2.16.840.1.113883.6.96']").Count, Is.EqualTo(1));
            // The mother's observation must have no entry relationships at all, so no cause or age
            // is exported for her.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component/observation/entryRelationship").Count, Is.EqualTo(0));
            var mothersDateTime = DateTime.ParseExact(messageXml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='MTH']/../../../component/observation/effectiveTime").GetAttributeValue("value"), "yyyyMMdd", CultureInfo.InvariantCulture);
            Assert.That(mothersDateTime.Date, Is.EqualTo(DateTime.Now.Date));

            //sibliing's information - H, Y, N, Y- Pregnancy, age(2) and obs with comment
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='SIS']/../../../component").Count, Is.EqualTo(1));
            // The sibling's observation likewise has no entry relationships.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='SIS']/../../../component/observation/entryRelationship").Count, Is.EqualTo(0));
            var siblingDateTime = DateTime.ParseExact(messageXml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.22.2.15']/../entry[@typeCode='DRIV']/organizer/subject/relatedSubject/code[@code='SIS']/../../../component/observation/effectiveTime").GetAttributeValue("value"), "yyyyMMdd", CultureInfo.InvariantCulture);
            Assert.That(siblingDateTime.Date, Is.EqualTo(DateTime.Now.Date));

            #endregion Family History

            // The encounters section must appear once and contain 2 encounter entries with the
            // given template.
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(2));

            #region Performer

            ////Encounter Performer
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../code/@code", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../code/@nullFlavor", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(1));
            // Two nested observations with template 2.16.840.1.113883.10.20.22.4.19 are expected
            // across the encounter entries.
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../entryRelationship/observation/templateId[@root='2.16.840.1.113883.10.20.22.4.19']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(2));
            // The number of SUBJ acts equals problemLength, i.e. 4, so it tracks the source
            // diagnosis count.
            Assert.That(messageXml.GetNodes(string.Format("//templateId[@root='{0}']/../entry/encounter/templateId[@root='2.16.840.1.113883.10.20.22.4.49']/../entryRelationship[@typeCode='SUBJ']/act[@classCode='ACT' and @moodCode='EVN']/templateId[@root='2.16.840.1.113883.10.20.22.4.80']", "2.16.840.1.113883.10.20.22.2.22")).Count, Is.EqualTo(problemLength));

            //Provider
            Assert.That(messageXml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.4']").Count, Is.EqualTo(1));
            // The // step counts tr elements at any depth in the provider table, giving 5 rows.
            Assert.That(messageXml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.4']/../text/table//tr").Count, Is.EqualTo(5));

            #region NPI Extensions

            // id[1] holds the "0001" extension and id[2] holds "Npi_123456", both seeded through
            // UpdateNpi, on each of the three organization elements.
            Assert.That(messageXml.GetNodeValue("//representedOrganization/id[1]/@extension"), Is.EqualTo("0001"));
            Assert.That(messageXml.GetNodeValue("//providerOrganization/id[1]/@extension"), Is.EqualTo("0001"));
            Assert.That(messageXml.GetNodeValue("//representedCustodianOrganization/id[1]/@extension"), Is.EqualTo("0001"));
            Assert.That(messageXml.GetNodeValue("//representedOrganization/id[2]/@extension"), Is.EqualTo("Npi_123456"));
            Assert.That(messageXml.GetNodeValue("//providerOrganization/id[2]/@extension"), Is.EqualTo("Npi_123456"));
            Assert.That(messageXml.GetNodeValue("//representedCustodianOrganization/id[2]/@extension"), Is.EqualTo("Npi_123456"));

            #endregion NPI Extensions

            ////Health Concerns
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.10']").Count, Is.EqualTo(1));
            // Two observations with template 2.16.840.1.113883.10.20.22.4.20 must carry code
            // 311401005.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.20']/../code[@code='311401005']").Count, Is.EqualTo(2));
            /////Insurance Provider: - Package and Plan 
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.41']/../code/@code").Count, Is.EqualTo(1));
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.42']/../consumable/manufacturedProduct/manufacturedMaterial/code/@code").Count, Is.EqualTo(1));

            #endregion Performer

            ////Mental status
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.40']").Count, Is.EqualTo(3));

            ////PHYSICAL EXAMS
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.4.39']").Count, Is.EqualTo(5));

            ////FUNCTIONAL STATUS
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.14']/../title")[0].InnerText.IndexOf("Functional Status"), Is.Not.EqualTo(-1));
            // The //item step counts items at any depth under the table body, including nested
            // lists, giving 16 in total.
            Assert.That(messageXml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.22.2.14']/../text/table/tbody//item").Count, Is.EqualTo(16));

            #endregion Discharge Summary CCDA
        }
    }
}
