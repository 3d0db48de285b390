/*
 * Unit tests run the HITSP advance-directives formatter over an iREM XML fixture read from disk,
 * then check the CCD section it writes into a bare ClinicalDocument skeleton. A once-per-fixture
 * setup creates one agent and reads the fixture text, and those two fields are the only state the
 * tests share. Each test builds its own formatter, iREM object and output template, then calls
 * Format and queries the result with XPath. The last test blanks the fixture's effective dates
 * with a regex before loading, to exercise the unknown-date path.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestAdvanceDirectivesFormatter
    {
        /// <summary>
        /// Raw fixture XML, read once. The date test edits a copy of it, because strings are
        /// immutable and the other tests need the original text.
        /// </summary>
        private string advanceMedicalDirectiveIRem;
        private AgentInfo agentInfo;

        [TestFixtureSetUp]
        public void Setup()
        {
            // TestFixtureSetUp runs once for the whole class, not before each test, so every test
            // shares this agent.
            agentInfo = Helpers.InitExistingAgent("UnitTests_IHE_Document_Export");
            advanceMedicalDirectiveIRem = File.ReadAllText("AdvanceDirective.iREM.xml");
        }

        [TestFixtureTearDown]
        public void TearDown()
        {
            // The null check lets teardown run even if setup failed before the agent was assigned.
            // Clearing the field after disposal stops a second call from disposing it again.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        [Test]
        public void ShouldFormatSectionTextSection()
        {
            var target = new HITSPAdvanceDirectivesFormatter(agentInfo);
            var iREM = new EZiREM(agentInfo);

            iREM.LoadXml(advanceMedicalDirectiveIRem);

            // Each test gets a fresh template, so output written by one test cannot show up in
            // another.
            var output = CreateCCDTemplate();

            target.Format(output, iREM);

            EZNode section = output.GetNode("/ClinicalDocument/component/structuredBody/component/section");

            Assert.AreEqual("2.16.840.1.113883.10.20.1.1", section.GetAttributeValue("templateId", "root"));
            Assert.IsNotNull(section.GetNode("text/table"));

            EZNode text = section.GetNode("text");
            Assert.IsNotNull(text);

            // The query starts with //, so it counts content elements with an ID anywhere in the
            // document, not only under this text node. Exactly five must exist.
            Assert.AreEqual(5, text.GetNodes("//tr/td/content[@ID]").Count);
        }

        [Test]
        public void ShouldFormatC32Entries()
        {
            var target = new HITSPAdvanceDirectivesFormatter(agentInfo);
            var iREM = new EZiREM(agentInfo);

            iREM.LoadXml(advanceMedicalDirectiveIRem);

            var output = CreateCCDTemplate();

            target.Format(output, iREM);

            EZNode entry = output.GetNode("/ClinicalDocument/component/structuredBody/component/section/entry");
            Assert.IsNotNull(entry);

            Assert.IsNotNull(entry.GetNode("observation"));
            var observation = entry.GetNode("observation");

            Assert.IsNotNull(observation.GetNode("templateId[@root='2.16.840.1.113883.10.20.1.17']"));
            Assert.IsNotNull(observation.GetNode("templateId[@root='2.16.840.1.113883.3.88.11.32.13']"));

            // The // query only checks that each code appears somewhere in the output, not which
            // observation holds it.
            string[] advanceDirectiveCodes = new string[] { "304251008", "52765003", "281789004", "225204009", "78823007" };

            foreach (string code in advanceDirectiveCodes)
            {
                Assert.IsNotNull(output.GetNode(string.Format("//code[@code='{0}']", code)));
            }

            // The start bound carries the fixture's date value, while the end bound has no value
            // and is flagged unknown.
            Assert.IsNotNull(output.GetNode("//effectiveTime/low[@value='20090215']"));
            Assert.IsNotNull(output.GetNode("//effectiveTime/high[@nullFlavor='UNK']"));

            var participant = observation.GetNode("participant[@typeCode='CST']/participantRole[@classCode='AGNT']");
            Assert.IsNotNull(participant);
            Assert.AreEqual("UnitTest", participant.GetNodeValue("playingEntity/name"));

            var informant = observation.GetNode("informant");
            Assert.IsNotNull(informant);
            Assert.IsNotNull(informant.GetNode("assignedEntity"));
            Assert.IsNotNull(informant.GetNode("assignedEntity/assignedPerson"));
            Assert.AreEqual("PatientLastName", informant.GetNodeValue("assignedEntity/assignedPerson/name/family"));
            Assert.AreEqual("PatientFirstName", informant.GetNodeValue("assignedEntity/assignedPerson/name/given"));
            Assert.AreEqual("100 Sample Street", informant.GetNodeValue("assignedEntity/addr/streetAddressLine"));
            Assert.AreEqual("12345", informant.GetNodeValue("assignedEntity/addr/postalCode"));
            
            // This checks the relationship type that links the directive observation to the nested
            // observation asserted below.
            Assert.AreEqual("REFR", observation.GetAttributeValue("entryRelationship", "typeCode"));

            var entryRelationship = observation.GetNode("entryRelationship/observation");
            Assert.IsNotNull(entryRelationship);
            Assert.AreEqual("EVN", entryRelationship.GetAttributeValue("moodCode"));
            Assert.AreEqual("2.16.840.1.113883.10.20.1.37", entryRelationship.GetAttributeValue("templateId", "root"));
            Assert.AreEqual("33999-4", entryRelationship.GetAttributeValue("code", "code"));
            Assert.AreEqual("completed", entryRelationship.GetAttributeValue("statusCode", "code"));

            Assert.IsNotNull(entryRelationship.GetNode("value"));
            Assert.AreEqual("425396000", entryRelationship.GetAttributeValue("value", "code"));
        }

        [Test]
        public void ShouldCreateNullFlavorEffectiveDatesForC32()
        {
            // Regex.Replace rewrites every match. Because '.' does not match newlines without
            // Singleline, a match cannot run across lines, and the greedy '.*' spans to the last
            // closing tag on the same line.
            var tempDoc = Regex.Replace(advanceMedicalDirectiveIRem,
                                        "<effectiveDate>.*</effectiveDate>",
                                        "<effectiveDate></effectiveDate>");

            var target = new HITSPAdvanceDirectivesFormatter(agentInfo);
            var iREM = new EZiREM(agentInfo);

            iREM.LoadXml(tempDoc);

            var output = CreateCCDTemplate();

            target.Format(output, iREM);

            // When both dates are blank, both bounds must still be written, each with the UNK null
            // flavor, rather than left out.
            Assert.IsNotNull(output.GetNode("//effectiveTime/high[@nullFlavor='UNK']"));
            Assert.IsNotNull(output.GetNode("//effectiveTime/low[@nullFlavor='UNK']"));
        }

        private static EZDom CreateCCDTemplate()
        {
            var result = new EZDom();
            var nsm = new System.Xml.XmlNamespaceManager(result.NameTable);
            // The CCR namespace is registered under the empty prefix and under EZDom's default
            // prefix, on the manager assigned to the DOM below.
            nsm.AddNamespace("", "urn:astm-org:CCR");
            nsm.AddNamespace(EZDom.DEFAULT_NAMESPACE_PREFIX, "urn:astm-org:CCR");
            nsm.AddNamespace("xmlns:xsd", "http://www.w3.org/2001/XMLSchema");
            nsm.AddNamespace("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance");

            result.NamespaceManager = nsm;

            result.AppendChild(result.CreateElement("ClinicalDocument"));

            // These namespace declarations are set as plain attributes on the root element, so
            // they appear in the serialized output.
            result.DocumentElement.SetAttribute("xmlns:voc", "urn:hl7-org:v3/voc");
            result.DocumentElement.SetAttribute("xmlns:sdtc", "urn:hl7-org:sdtc");
            result.DocumentElement.SetAttribute("xmlns", "urn:hl7-org:v3");
            result.DocumentElement.SetAttribute("xmlns:mif", "urn:hl7-org:v3/mif");
            result.DocumentElement.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance");

            // Create the enclosing elements the section is placed into
            result.Root.CreateNode("component").CreateNode("structuredBody").CreateNode("component");

            // The returned document holds ClinicalDocument/component/structuredBody/component,
            // which is the path the tests use to find the formatted section.
            return result;
        }
    }
}
