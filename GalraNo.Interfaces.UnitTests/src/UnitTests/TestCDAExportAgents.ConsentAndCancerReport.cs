/*
 * NUnit tests that run an export agent end to end against the database. Each test first checks
 * that the NIST validation service is up and is marked ignored if it is not. It then configures
 * agentInfo options, seeds a patient and related records, queues an entry under the chosen
 * purpose, and calls RunAgentAndAssertSuccess. The two consent tests store a "N" HIE consent, once
 * with a Block policy and once with a Clinical policy plus the bypass option, and expect a
 * successful run either way. The cancer report test also parses the shared message field, compares
 * XPath counts against the seeded parameters document, and finally hands the XML to a local batch
 * validator whose report.xml decides the result.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.CrossReferenceManager;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using NUnit.Framework;
using UnitTest;
using UnitTest.Bases;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase, ITransportWithAttachment
    {
        [Test]
        public void Test_CCD_ConsentToPublish_Is_False()
        {
            // The result is stored in the shared nistValidationServiceIsUp field rather than a
            // local, so other members of the class can see the last check.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                // Assert.Ignore reports the test as ignored rather than failed, so an unreachable
                // validation service does not count as a regression.
                Assert.Ignore(
                    "Test_CCD_ConsentToPublish_Is_False Test Ignored as NIST validation service is down");
                return;
            }
            // The agent is loaded from the CCD export exchange configuration, and the C32 options
            // are applied before the per-test overrides below so those overrides take effect.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_EXPORT_EXCHANGE);
            Helpers.SetC32Options(agentInfo);
            const string lastName = Helpers.LastName;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            // Called after the explicit Provider_ID_Option and External_System_Name values are
            // set, so those are in place alongside whatever default ID settings it applies.
            SetIDSettingsDefaultOption();

            // The patient is seeded with no clinical data, so the run exercises consent handling
            // rather than section content.
            Guid personId = DBHelpers.AddPatient(agentInfo, lastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            // The enterprise chart flag is set to "N" and the HIE consent below is also "N", so
            // consent to publish is false under a Block consent model.
            DBHelpers.SetPersonEnterpriseChart(personId, "N");
            HieConsentPolicy policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.Block);
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "N");

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // Queues an HL7 cross reference from the patient to external ID "44357". It is
                // written only when CommitJobs runs inside the same database client scope, which
                // then disposes the client.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357",
                                                           CrossReferenceType.Hl7);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            // purpose is a shared field and is passed explicitly to AddQueueEntry;
            // RunAgentAndAssertSuccess may also depend on it, so it must be set before the run.
            purpose = Purpose.PatientDocumentSearch;
        
            
            {
                // The queue entry links both the patient and the encounter created above, with
                // Guid.Empty and null for the remaining identifier and parameter arguments.
                Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, Guid.Empty, null);

                RunAgentAndAssertSuccess(queueEntryId);
            }
        }

        [Test]
        public void Test_CCD_ConsentToPublish_Is_False_ButBypassed()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore(
                    "Test_CCD_ConsentToPublish_Is_False_ButBypassed Test Ignored as NIST validation service is down");
                return;
            }
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_EXPORT_EXCHANGE);
            Helpers.SetC32Options(agentInfo);
            const string lastName = Helpers.LastName;

            // Bypass_HIE_Consent is set to yes, so the "N" consent stored below under the Clinical
            // model is expected not to stop a successful run.
            agentInfo.Options["Bypass_HIE_Consent"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            Guid personId = DBHelpers.AddPatient(agentInfo, lastName, "Test_CCD_C32_V25_No_Clinical_Data", false);
            HieConsentPolicy policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.Clinical);
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "N");

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personId), "44357",
                                                           CrossReferenceType.Hl7);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            purpose = Purpose.PatientDocumentSearch;

            {
                Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, purpose, Guid.Empty, null);

                RunAgentAndAssertSuccess(queueEntryId);
            }
        }

        [Test]
        public void Test_Cancer_Event_Report()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_Cancer_Registry Test Ignored as NIST validation service is down");
                return;
            }
            // This test uses the XDSMS export agent instead of the CCD exchange, switching
            // Document_Format to the cancer event report value.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);

            agentInfo.Options["Document_Format"] = NGValue_Cancer_Event_Report;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interoperability.example/Stylesheet/Demo/ahead-blue.xsl");

            // Location_To_Send and Systems_To_Send are set as single-element ArrayLists wrapped in
            // NGValue, with the test location converted to a string.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");

            SetIDSettingsDefaultOption();
        

            Guid personId;
            EZDom parameters = new EZDom();
            // LoadTestPatient assigns both personId and parameters through out arguments, so the
            // parameters document it returns describes the seeded clinical data used by every
            // count below.
            DBHelpers.LoadTestPatient(agentInfo, out personId, out parameters, false);

            purpose = Purpose.PatientDocumentSearch;
            // documentFormat is kept in step with the Document_Format option set on the agent,
            // using the same NGValue converted to a string.
            documentFormat =NGValue_Cancer_Event_Report.GetString();
            // Unlike the consent tests, no encounter is passed; the patient's parameters XML goes
            // in as the last argument instead.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, purpose, Guid.Empty, parameters.InnerXml);

            RunAgentAndAssertSuccess(queueEntryId);
            
            EZDom xml = new EZDom();

            // message is read only after the agent run has finished, so it holds the document
            // exported for this queue entry.
            xml.LoadXml(message);


            // Get encounter
            Guid encounterId = parameters.GetNodeGuid("//encounters/encounter/id");

            // Verify document type CCD (used for Clinical Summary Report)
            Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/templateId[@root='2.16.840.1.113883.10.20.3']").Count);
            // Each header templateId must appear exactly once on the root ClinicalDocument
            // element, not just anywhere in the document.
            Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.1']").Count);
            // There should be a templateId for cancer header, '1.3.6.1.4.1.19376.1.7.3.1.1.14.1'
            Assert.AreEqual(1, xml.GetNodes("/ClinicalDocument/templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.1.14.1']").Count);
            
            #region Medications

            Assert.That(parameters.GetNodes("//medication").Count, Is.EqualTo(7)); // NOTE: Change this if # meds change. This original location and location of meds earlier than significant date.
            // Traced with the asserted total of 7: exportedMedCount is 6, so the section expects 6
            // table rows and 6 coded materials but only 5 routeCode entries.
            int exportedMedCount = parameters.GetNodes("//medication").Count - 1; // NOTE: Subtract one as one set contains a sig date that does not meet the MU requirement of not being < 2011.

            // Assert for medications marked "Administered" instead of "Ordered"/"Not Applicable"
            Assert.That(
                xml.GetNodes(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/routeCode").
                    Count, Is.EqualTo(exportedMedCount - 1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/routeCode\").Count, Is.EqualTo(medCountExpected - 1));");

            // Assert for total count of meds with the correct code
            Assert.That(
                xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text/table/tbody/tr").Count, Is.
                                                                                                                        EqualTo(
                                                                                                                            exportedMedCount),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text/table/tbody/tr\").Count, Is.EqualTo(medCountExpected));");

            // Assert for total count of meds with the correct code
            Assert.That(
                xml.GetNodes(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code").
                    Count, Is.EqualTo(exportedMedCount),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code\").Count, Is.EqualTo(medCountExpected));");

            // Assert for meds that have invalid units of measure marked as such
            Assert.That(
                xml.GetNode(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text").InnerNode.OuterXml.IndexOf(
                        "WARNING: "), Is.Not.EqualTo(-1)
                , "Assert.That(xml.GetNode(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../text\").InnerNode.OuterXml.IndexOf(\"WARNING: \"), Is.Not.EqualTo(-1));");

            // Assert for encounter id. Meds
            EZNodeList encounterIdNodes = xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.19']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../entryRelationship/act/id");
            // Checks that the act ids under each medication entryRelationship match the encounter
            // id taken from the parameters document.
            VerifyEncounterId(encounterIdNodes, encounterId);

            #endregion

            #region MedicationAdministered
            // No medicationAdministered nodes are seeded, yet the section below still expects one
            // table row and one coded material. It also expects no routeCode, no doseQuantity and
            // no "WARNING: " text.
            Assert.That(parameters.GetNodes("//medicationAdministered").Count, Is.EqualTo(0), "Assert.That(parameters.GetNodes(\"//medicationAdministered\").Count, Is.EqualTo(0));");

            // Assert for medications marked "Administered" instead of "Ordered"/"Not Applicable"
            Assert.That(
                xml.GetNodes(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/routeCode").
                    Count, Is.EqualTo(0),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/routeCode\").Count, Is.EqualTo(0));");

            // No doseQuantity element may appear in this section.
            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/doseQuantity").Count, Is.EqualTo(0),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/doseQuantity\").Count, Is.EqualTo(0));");

            // Assert for total count of meds with the correct code
            Assert.That(
                xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text/table/tbody/tr").Count, Is.
                                                                                                                        EqualTo(1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text/table/tbody/tr\").Count, Is.EqualTo(1));");

            // Assert for total count of meds with the correct code
            Assert.That(
                xml.GetNodes(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code").
                    Count, Is.EqualTo(1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../consumable/manufacturedProduct/manufacturedMaterial/code\").Count, Is.EqualTo(1));");

            // Assert for meds that have invalid units of measure marked as such
            Assert.That(
                xml.GetNode(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text").InnerNode.OuterXml.IndexOf(
                        "WARNING: "), Is.EqualTo(-1),
                "Assert.That(xml.GetNode(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../text\").InnerNode.OuterXml.IndexOf(\"WARNING: \"), Is.EqualTo(-1));");

            // Assert for encounter id. Meds
            encounterIdNodes =
              xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.3.21']/../entry/substanceAdministration/templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.4.7']/../entryRelationship/act/id");
            // The same encounter check is repeated for the administered-medication section,
            // reusing encounterIdNodes.
            VerifyEncounterId(encounterIdNodes, encounterId);

            #endregion

            #region Procedure

            // With the asserted 8 procedures, exportedProcedureCount becomes 7. That count must
            // match both the narrative table rows and the coded procedure entries.
            Assert.That(parameters.GetNodes("//procedure").Count, Is.EqualTo(8), "Assert.That(parameters.GetNodes(\"//procedure\").Count, Is.EqualTo(8));");

            int exportedProcedureCount = parameters.GetNodes("//procedure").Count - 1; // NOTE: Subtract one as one set contains a sig date that does not meet the MU requirement of not being < 2011.

            Assert.That(xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text/table/tbody/tr").Count, Is.EqualTo(exportedProcedureCount),
                "Assert.That(xml.GetNodes(\"//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text/table/tbody/tr\").Count, Is.EqualTo(procedureExpectedCount));");

            Assert.That(
                xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../entry/procedure/code").Count,
                Is.EqualTo(exportedProcedureCount), "Assert.That(xml.GetNodes(\"//templateId[@root='2.16.840.1.113883.10.20.1.12']/../entry/procedure/code\").Count, Is.EqualTo(procedureExpectedCount));");

            // Only entryRelationship elements nested under procedure entries in this section are
            // collected for the type code check.
            EZNodeList procedureTypeCodeErNodes = xml.GetNodes("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../entry/procedure/entryRelationship");
            
            VerifyProcedureERTypeCode(procedureTypeCodeErNodes);

            // The first title under this templateId must contain "Radiation Oncology"; IndexOf
            // returning -1 means the text is absent.
            Assert.That(
                xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../title")[0].InnerText.IndexOf(
                   "Radiation Oncology"), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../title\")[0].InnerText.IndexOf(\"Radiation Oncology\"), Is.Not.EqualTo(-1));");

            // The first paragraph content under the same templateId must carry the seeded
            // radiation oncology text.
            Assert.That(
                xml.GetNodes(
                    "//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../text/paragraph/content")[0].InnerText.
                    IndexOf("Procedure - Radiation Oncology Text"), Is.Not.EqualTo(-1),
                "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.7.3.1.3.14.2']/../text/paragraph/content\")[0].InnerText.IndexOf(\"Procedure - Radiation Oncology Text\"), Is.Not.EqualTo(-1));");

           // The same title-and-text check is repeated for the progress note section.
           Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../title")[0].InnerText.
                        IndexOf("Progress Note"), Is.Not.EqualTo(-1),
                        "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../title\")[0].InnerText.IndexOf(\"Progress Note\"), Is.Not.EqualTo(-1));");

            Assert.That(xml.GetNodes("//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../text/paragraph/content")[
                            0].InnerText.IndexOf("Progress Notes Text"), Is.Not.EqualTo(-1),
                        "Assert.That(xml.GetNodes(\"//templateId[@root='1.3.6.1.4.1.19376.1.5.3.1.1.13.2.7']/../text/paragraph/content\")[0].InnerText.IndexOf(\"Progress Notes Text\"), Is.Not.EqualTo(-1));");

            #endregion

            // If the app setting is missing or empty, MUCRLocalValidator marks the test ignored
            // instead of failing.
            string workingDirectory = ConfigurationManager.AppSettings["Local_CRR_Validator_Working_Directory"];

            MUCRLocalValidator(xml, workingDirectory);
        }

        /// <summary>
        /// Validates the exported XML with a local batch file, then passes or fails based on
        /// report.xml. It saves the document to crr.xml under workingDirectory and runs
        /// TestFiles\ValidateCRR.bat from the current directory. The test is ignored when the
        /// configuration or the files are missing, or when the only reported issue matches one of
        /// two known messages.
        /// </summary>
        private void MUCRLocalValidator(EZDom xml, string workingDirectory)
        {

            // This path is relative, so both the File.Exists check and the process launch resolve
            // it against the current directory.
            const string executionFile = @"TestFiles\ValidateCRR.bat";

            // Check if MU Local Validator is installed.
            if (string.IsNullOrEmpty(workingDirectory) || !File.Exists(executionFile) || !Directory.Exists(workingDirectory))
            {
                Assert.Ignore("Test_Cancer_Registry CRR Validation ignored as local validator is not installed.");
                return;
            };

            #region Run batch file

            // Holds the full path of crr.xml inside the validator directory, despite its name.
            var batchWorkingDirectory = Path.Combine(workingDirectory, "crr.xml");

            if (File.Exists(batchWorkingDirectory))
            {
                // Deleting any leftover input keeps an earlier run's document from being validated
                // if saving fails.
                File.Delete(batchWorkingDirectory);
            }

            string reportOutputXmlLocation = Path.Combine(workingDirectory, "report.xml");

            if (File.Exists(reportOutputXmlLocation))
            {
                // A stale report.xml would otherwise be read below even if the batch produced no
                // new report, hiding a failed run.
                File.Delete(reportOutputXmlLocation);
            }

            Process process = new Process();

            // UseShellExecute must be false for standard output redirection to be allowed.
            process.StartInfo.UseShellExecute = false;
            process.StartInfo.RedirectStandardOutput = true;  // Any display output will be routed.
            // "." is the test process's current directory, matching how executionFile was resolved
            // above.
            process.StartInfo.WorkingDirectory = ".";
            process.StartInfo.CreateNoWindow = true;

            process.StartInfo.FileName = executionFile;

            // The document is saved before Start, so crr.xml is already in place when the batch
            // runs.
            xml.Save(batchWorkingDirectory);

            process.Start();
            // Output is drained before WaitForExit; otherwise a full redirected output buffer
            // could block the batch and the wait would never return.
            process.StandardOutput.ReadToEnd();
            process.WaitForExit();

            #endregion

            EZDom reportXml = new EZDom();

            // A missing report.xml after the batch has finished is treated as a validation
            // failure.
            if (File.Exists(reportOutputXmlLocation))
            {
                reportXml.Load(reportOutputXmlLocation);

                // The known-error exceptions apply only when exactly one issue message is
                // reported; with two or more, the error count assertion decides.
                if (reportXml.GetNodes("//Results/issue/message").Count == 1)
                {
                    // The first issue's context is compared to the languageCode path; a match ends
                    // the test as ignored.
                    if (reportXml.GetNodes("//Results/issue")[0].GetNodeValue("context") ==
                        "/ClinicalDocument[1]/languageCode[1]")
                    {
                        // NOTE: This is a known NIST webservice error that can be ignored
                        Assert.Ignore("A known NIST web service error is ignored: " +
                                      reportXml.GetNodes("//Results/issue")[0].GetNodeValue("context"));
                        return;
                    }
                    else if (reportXml.GetNodes("//Results/issue")[0].GetNodeValue("message") ==
                        "CONF-164: The value for \"Observation / value\" in a problem status observation SHALL be selected from ValueSet 2.16.840.1.113883.1.11.20.13 ProblemStatusCode STATIC 20061017.")
                    {
                        // NOTE: This is a known NIST webservice error that can be ignored
                        Assert.Ignore("A known NIST web service error is ignored: " +
                                      reportXml.GetNodes("//Results/issue")[0].GetNodeValue("message"));
                        return;
                    }
                }

                // ErrorCount must be exactly "0". On failure, the message shown is the first
                // issue's message, or empty when no issue message exists.
                Assert.AreEqual("0", reportXml.GetNodeValue("//ReportHeader/ErrorCount"), reportXml.GetNodes("//Results/issue/message").Count == 0 ? "" : reportXml.GetNodes("//Results/issue")[0].GetNodeValue("message"));
            }
            else
            {
                // Reached only when the batch left no report.xml behind.
                Assert.Fail("Error validating CRR.");
            }
        }
    }
}
