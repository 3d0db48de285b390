/*
 * Checks that CCDAAdvancedDirectivesFormatter writes an advance directives section into a CCDA
 * skeleton. The base fixture builds an empty ClinicalDocument and an EZiREM with only an active
 * practice, so its four tests check the section header and text that appear with no directive
 * data. Each derived fixture overrides SetupIRem, calls the base to keep the practice, and adds
 * one encounter with a dnr directive whose value is 0. The derived fixtures inherit the base tests
 * and add checks on the first entry. They differ in whether the directive carries optionMode true.
 */
using System;
using System.Xml;
using GalraNo.Core.Xml;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;
using GalraNo.Interfaces.UnitTests;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
    /// <summary>
    /// NUnit runs these tests in this fixture and again in each derived fixture, because derived
    /// classes inherit the [Test] methods along with setupContext, act and postact.
    /// </summary>
    public class When_using_CCDAAdvanceDirectives : AgentBasedTestContext<CCDAAdvancedDirectivesFormatter>
    {
        protected const string ExternalPracticeId = "1.2.3";

        /// <summary>
        /// The output document is private to this class, so derived fixtures reach the result only
        /// through SectionNode.
        /// </summary>
        EZDom ccdDom;

        protected EZiREM IRem;
        protected EZNode SectionNode;

        public override void setupContext()
        {
            base.setupContext();

            SetupCcdDom();
            SetupIRem();

            // Built after both documents exist. The formatter takes only AgentInfo, and the
            // documents are passed to it later in act.
            sut = new CCDAAdvancedDirectivesFormatter(AgentInfo);
        }

        /// <summary>
        /// Virtual so derived fixtures can add encounters. Overrides must call this first because
        /// it is what creates IRem and the practice header.
        /// </summary>
        protected virtual void SetupIRem()
        {
            IRem = new EZiREM(AgentInfo);

            EZNode practice = IRem.CreateNode("header/practices/practice");
            practice.SetAttribute("active", "Y");
            practice.CreateNode("id").SetAttribute("externalID", ExternalPracticeId);
        }

        protected void SetupCcdDom()
        {
            ccdDom = new EZDom();

            XmlNamespaceManager ccdaNamespaceManager = new XmlNamespaceManager(ccdDom.NameTable);
            ccdaNamespaceManager.AddNamespace("", "urn:astm-org:CCR");
            ccdaNamespaceManager.AddNamespace(EZDom.DEFAULT_NAMESPACE_PREFIX, "urn:astm-org:CCR");
            ccdaNamespaceManager.AddNamespace("xmlns:xsd", "http://www.w3.org/2001/XMLSchema");
            ccdaNamespaceManager.AddNamespace("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance");
            ccdDom.NamespaceManager = ccdaNamespaceManager;

            XmlElement root = ccdDom.CreateElement("ClinicalDocument");
            ccdDom.AppendChild(root);
            // Guard so the attribute calls below never run on a null DocumentElement.
            if (ccdDom.DocumentElement == null)
            {
                throw new InvalidOperationException();
            }
            ccdDom.DocumentElement.SetAttribute("xmlns:voc", "urn:hl7-org:v3/voc");
            ccdDom.DocumentElement.SetAttribute("xmlns:sdtc", "urn:hl7-org:sdtc");
            ccdDom.DocumentElement.SetAttribute("xmlns","urn:hl7-org:v3");
            ccdDom.DocumentElement.SetAttribute("xmlns:mif", "urn:hl7-org:v3/mif");
            ccdDom.DocumentElement.SetAttribute("xmlns:xsi","http://www.w3.org/2001/XMLSchema-instance");
            // The formatter's section is expected under this structuredBody, at the
            // component/section path that postact reads.
            ccdDom.Root.AddChild("component").AddChild("structuredBody");
        }

        public override void act()
        {
            sut.Format(ccdDom, IRem);
        }

        public override void postact()
        {
            // Depends on act having run, and takes the first section under structuredBody.
            SectionNode = ccdDom.GetNode("ClinicalDocument/component/structuredBody/component/section");
        }

        [Test]
        public void Should_set_section_TemplateId()
        {
            // These header checks run in every fixture, including the base one with no encounters,
            // so the header must be written even without directive data.
            SectionNode.GetNode("templateId").GetAttributeValue("root").ShouldBeEqualTo("2.16.840.1.113883.10.20.22.2.21.1");
        }

        [Test]
        public void Should_set_section_Id()
        {
            SectionNode.GetNode("id").GetAttributeValue("extension").ShouldBeEqualTo("AdvanceDirectives");
        }

        [Test]
        public void Should_set_section_Title()
        {
            SectionNode.GetNodeValue("title").ShouldBeEqualTo("Advance Directives");
        }

        [Test]
        public void Should_have_Level2()
        {
            // Checks only that a text element exists, not what it contains.
            SectionNode.GetNode("text").ShouldNotBeNull();
        }
    }

    public class When_advance_directive_is_Yes_with_optionMode_false : When_using_CCDAAdvanceDirectives
    {
        /// <summary>
        /// Captured once per fixture instance and used for both encTimestamp and effectiveDate, so
        /// the two values match.
        /// </summary>
        DateTime dateTime = DateTime.Now;
        private EZNode entry;

        protected override void SetupIRem()
        {
            base.SetupIRem();

            EZNode encounter = IRem.CreateNode("encounters/encounter");
            encounter.SetNodeValue("id", Guid.NewGuid());
            encounter.SetNodeValue("practiceId", "0001");
            encounter.SetNodeValue("encTimestamp", Utils.FormatHl7DateTime(dateTime, false));

            // effectiveDate sits on the advanceDirectives container. AddChild appends a directive
            // element under it, carrying name and value as attributes.
            EZNode advanceDirectives = encounter.CreateNode("advanceDirectives");
            advanceDirectives.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));
            EZNode advanceDirective1 = advanceDirectives.AddChild("advanceDirective");
            // No optionMode attribute is set here, which is what separates this fixture from the
            // optionMode true one.
            advanceDirective1.SetAttribute("name", "dnr");
            advanceDirective1.SetAttribute("value", "0");
        }

        public override void postact()
        {
            base.postact();
            // Relies on base.postact having set SectionNode first, then takes the first entry in
            // that section.
            entry = SectionNode.GetNode("entry");
        }

        [Test]
        public void Should_create_entry()
        {
            entry.ShouldNotBeNull();
        }

        [Test]
        public void Should_set_empty_entry_observation()
        {
            // Only mood and class codes are asserted for this case. No code element is checked.
            EZNode entryObservationNode = entry.GetNode("observation");
            entryObservationNode.GetAttributeValue("moodCode").ShouldBeEqualTo("EVN");
            entryObservationNode.GetAttributeValue("classCode").ShouldBeEqualTo("OBS");
        }
    }

    public class When_advance_directive_is_Yes_with_optionMode_true : When_using_CCDAAdvanceDirectives
    {
        DateTime dateTime = DateTime.Now;
        private EZNode entry;

        protected override void SetupIRem()
        {
            base.SetupIRem();

            EZNode encounter = IRem.CreateNode("encounters/encounter");
            encounter.SetNodeValue("id", Guid.NewGuid());
            encounter.SetNodeValue("practiceId", "0001");
            encounter.SetNodeValue("encTimestamp", Utils.FormatHl7DateTime(dateTime, false));

            EZNode advanceDirectives = encounter.CreateNode("advanceDirectives");
            advanceDirectives.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));
            EZNode advanceDirective1 = advanceDirectives.AddChild("advanceDirective");
            // With optionMode true, the tests also expect a coded value for the dnr directive on
            // the observation.
            advanceDirective1.SetAttribute("optionMode", "true");
            advanceDirective1.SetAttribute("name", "dnr");
            advanceDirective1.SetAttribute("value", "0");
        }

        public override void postact()
        {
            base.postact();

            entry = SectionNode.GetNode("entry");
        }

        [Test]
        public void Should_create_entry()
        {
            entry.ShouldNotBeNull();
        }

        [Test]
        public void Should_set_entry_observation()
        {
            EZNode entryObservationNode = entry.GetNode("observation");
            entryObservationNode.GetAttributeValue("moodCode").ShouldBeEqualTo("EVN");
            entryObservationNode.GetAttributeValue("classCode").ShouldBeEqualTo("OBS");
        }

        [Test]
        public void Should_set_coded_value_for_dnr()
        {
            EZNode codeNode = entry.GetNode("observation/code");
            // Expects the fixed code and code system for a dnr directive with value 0 in this
            // mode. Both are read from the same observation/code element.
            codeNode.GetAttributeValue("code").ShouldBeEqualTo("304251008");
            codeNode.GetAttributeValue("codeSystem").ShouldBeEqualTo("2.16.840.1.113883.6.96");
        }
    }

    public class When_advance_directive_is_No : When_using_CCDAAdvanceDirectives
    {
        DateTime dateTime = DateTime.Now;
        private EZNode entry;

        protected override void SetupIRem()
        {
            base.SetupIRem();

            EZNode encounter = IRem.CreateNode("encounters/encounter");
            encounter.SetNodeValue("id", Guid.NewGuid());
            encounter.SetNodeValue("practiceId", "0001");
            encounter.SetNodeValue("encTimestamp", Utils.FormatHl7DateTime(dateTime, false));

            EZNode advanceDirectives = encounter.CreateNode("advanceDirectives");
            advanceDirectives.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));
            EZNode advanceDirective1 = advanceDirectives.AddChild("advanceDirective");
            // Sets optionMode true with dnr and value 0. The tests expect the same entry,
            // observation and coded value as the optionMode true fixture.
            advanceDirective1.SetAttribute("optionMode", "true");
            advanceDirective1.SetAttribute("name", "dnr");
            advanceDirective1.SetAttribute("value", "0");
        }

        public override void postact()
        {
            base.postact();

            entry = SectionNode.GetNode("entry");
        }

        [Test]
        public void Should_create_entry()
        {
            entry.ShouldNotBeNull();
        }

        [Test]
        public void Should_set_entry_observation()
        {
            EZNode entryObservationNode = entry.GetNode("observation");
            entryObservationNode.GetAttributeValue("moodCode").ShouldBeEqualTo("EVN");
            entryObservationNode.GetAttributeValue("classCode").ShouldBeEqualTo("OBS");
        }

        [Test]
        public void Should_set_coded_value_for_dnr()
        {
            EZNode codeNode = entry.GetNode("observation/code");
            codeNode.GetAttributeValue("code").ShouldBeEqualTo("304251008");
            codeNode.GetAttributeValue("codeSystem").ShouldBeEqualTo("2.16.840.1.113883.6.96");
        }
    }
}
