/*
 * Shared base for CCDAFunctionalStatusFormatter tests. It builds an empty ClinicalDocument with a
 * structuredBody and an EZiREM holding one active practice, runs Format on them in act, and takes
 * the first section under structuredBody in postact. The tests check the section's template id, id
 * extension, LOINC code and code system, title, and that a text element exists. Being abstract,
 * the class is not run by NUnit on its own. Its tests run in each derived fixture, which can
 * override SetupIRem to add input.
 */
using System;
using System.Xml;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTests;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
    /// <summary>
    /// Unit tests for the functional status.
    /// </summary>
    public abstract class When_using_CCDAFunctionalStatusFormatter : AgentBasedTestContext<CCDAFunctionalStatusFormatter>
    {
        protected const string ExternalPracticeId = "1.2.3";

        /// <summary>
        /// A fresh output document is built by SetupCcdDom on each setupContext call.
        /// </summary>
        private EZDom ccdDom;

        protected EZiREM IRem;
        protected EZNode SectionNode;

        /// <summary>
        /// Method for performing common test context set up
        /// </summary>
        public override void setupContext()
        {
            // Base setupContext
            base.setupContext();
            
            SetupCcdDom();
            SetupIRem();

            sut = new CCDAFunctionalStatusFormatter(AgentInfo);
        }

        /// <summary>
        /// Overrides must call this first, since it creates IRem and the active practice.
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

            XmlElement root = ccdDom.CreateElement("ClinicalDocument");
            ccdDom.AppendChild(root);
            if (ccdDom.DocumentElement == null)
            {
                throw new InvalidOperationException();
            }
            ccdDom.DocumentElement.SetAttribute("xmlns:voc", "urn:hl7-org:v3/voc");
            ccdDom.DocumentElement.SetAttribute("xmlns:sdtc", "urn:hl7-org:sdtc");
            ccdDom.DocumentElement.SetAttribute("xmlns", "urn:hl7-org:v3");
            ccdDom.DocumentElement.SetAttribute("xmlns:mif", "urn:hl7-org:v3/mif");
            ccdDom.DocumentElement.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance");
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
            SectionNode.GetNode("templateId").GetAttributeValue("root").ShouldBeEqualTo("2.16.840.1.113883.10.20.22.2.14");
        }

        [Test]
        public void Should_set_section_Id()
        {
            SectionNode.GetNode("id").GetAttributeValue("extension").ShouldBeEqualTo("FunctionalStatus");
        }

        [Test]
        public void Should_set_section_Loinc_code()
        {
            // code and codeSystem are read from the same code element, so both must be written on
            // it.
            EZNode result = SectionNode.GetNode("code");
            result.GetAttributeValue("code").ShouldBeEqualTo("47420-5");
            result.GetAttributeValue("codeSystem").ShouldBeEqualTo("2.16.840.1.113883.6.1");
        }

        [Test]
        public void Should_set_section_Title()
        {
            SectionNode.GetNodeValue("title").ShouldBeEqualTo("Functional Status");
        }

        [Test]
        public void Should_have_Level2()
        {
            SectionNode.GetNode("text").ShouldNotBeNull();
        }
    }
}
