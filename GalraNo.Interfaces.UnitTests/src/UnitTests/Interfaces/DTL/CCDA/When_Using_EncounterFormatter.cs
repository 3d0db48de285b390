/*
 * Drives CCDAEncountersFormatter over a hand-built input and checks the encounters section it
 * writes into a CCDA skeleton. setupContext builds an empty ClinicalDocument with a
 * structuredBody, then an EZiREM holding one active practice and one encounter. That encounter's
 * care team mixes fully described, partly described and bare members. It then creates the
 * formatter with a CCDAProblemFormatter built on the same AgentInfo. act runs Format on the two
 * documents, and postact picks out the first component/section so each test reads that one node.
 */
using System;
using GalraNo.Interfaces.Common;
using System.Xml;
using NUnit.Framework;
using GalraNo.Core.Xml;
using GalraNo.Core;
using GalraNo.Interfaces.DTL.CDA.CCDA;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.UnitTests;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
    /// <summary>
    /// Unit Test for Encounter Base
    /// </summary>
    public class When_Using_EncounterFormatter : AgentBasedTestContext<CCDAEncountersFormatter>
    {
        /// <summary>
        /// Placed on the active practice's id node as its externalID attribute, so the input
        /// carries a practice identifier alongside the encounter.
        /// </summary>
        protected const string ExternalPracticeId = "1.2.3";

        /// <summary>
        /// Output document the formatter writes into. SetupCcdDom builds it and postact reads it
        /// back.
        /// </summary>
        private EZDom ccdDom;

        /// <summary>
        /// Input record passed to Format. It is protected and filled in a virtual method so a
        /// derived fixture can add to it.
        /// </summary>
        protected EZiREM IRem;
        /// <summary>
        /// Set by postact and shared by every test in the fixture, so each assertion starts from
        /// the same section.
        /// </summary>
        protected EZNode SectionNode;

        /// <summary>
        /// Method for performing common test context set up
        /// </summary>
        public override void setupContext()
        {
            // Base setupContext
            base.setupContext();

            // Both documents are built before the formatter is created, and neither build depends
            // on the formatter.
            SetupCcdDom();
            SetupIRem();

            // Set after base setup, which supplies AgentInfo, and before the formatter is
            // constructed, so the option is already present whenever the formatter reads it.
            AgentInfo.Options["Encounter_Id_Xref"] = new NGValue("Encounter Number");
                                 
            sut = new CCDAEncountersFormatter(AgentInfo,new CCDAProblemFormatter(AgentInfo));
        }

        protected virtual void SetupIRem()
        {
            IRem = new EZiREM(AgentInfo);

            EZNode practice = IRem.CreateNode("header/practices/practice");
            practice.SetAttribute("active", "Y");
            practice.CreateNode("id").SetAttribute("externalID", ExternalPracticeId);

            // One encounter with a fresh Guid id on each run, practice 0001 and the current time
            // in HL7 form. Only the care team values are fixed, so the care team text can be
            // asserted exactly.
            EZNode encounter = IRem.CreateNode("encounters/encounter");
            encounter.SetNodeValue("id", Guid.NewGuid());
            encounter.SetNodeValue("practiceId", "0001");
            encounter.SetNodeValue("encTimestamp", Utils.FormatHl7DateTime(DateTime.Now, false));

            // Attending Physician
            EZNode primaryCareProvider = encounter.CreateNode("careTeamMembers").CreateNode("careTeamMember");

            // The attending physician is the only member with every field set: name, id, full
            // address and work phone.
            EZNode primaryCareName = primaryCareProvider.CreateNode("name");
            primaryCareName.SetNodeValue("firstName", "Jordan");
            primaryCareName.SetNodeValue("lastName", "Tester MD");
            primaryCareProvider.SetNodeValue("id", "CC26D285-D7AA-4C95-8F1B-60802A264715");

            EZNode primaryCareContactInfo = primaryCareProvider.CreateNode("contactInfo");
            EZNode primaryCareAddress = primaryCareContactInfo.CreateNode("address");
            primaryCareAddress.SetNodeValue("addr1", "100 Sample Lane");
            primaryCareAddress.SetNodeValue("city", "Sampletown");
            primaryCareAddress.SetNodeValue("state", "PA");
            primaryCareAddress.SetNodeValue("zip", "99999");
            primaryCareContactInfo.CreateNode("work").SetNodeValue("number", "5555550100");

            primaryCareProvider.SetNodeValue("type", "attending physician");

            // Specialist

            EZNode careTeamMember1 = encounter.CreateNode("careTeamMembers");
            // The remaining four members share a second careTeamMembers node, so the formatter
            // sees members spread over two sibling containers under one encounter.
            EZNode specialist = careTeamMember1.CreateNode("careTeamMember");
            EZNode specialistName = specialist.CreateNode("name");
            specialistName.SetNodeValue("firstName", "Jordan1");
            specialistName.SetNodeValue("lastName", "Tester MD1");
            specialist.SetNodeValue("id", "CC26D285-D7AA-4C95-8F1B-60802A264715");

            EZNode specialistContactInfo = specialist.CreateNode("contactInfo");
            EZNode specialistAddress = specialistContactInfo.CreateNode("address");
            specialistAddress.SetNodeValue("addr1", "100 Sample Lane1");
            // addr2 is set only for this member. The expected text joins it to addr1 with a space:
            // "100 Sample Lane1 Lane2".
            specialistAddress.SetNodeValue("addr2", "Lane2");
            specialistAddress.SetNodeValue("city", "Sampletown1");
            specialistAddress.SetNodeValue("state", "PA1");
            specialistAddress.SetNodeValue("zip", "999991");
            specialistContactInfo.CreateNode("work").SetNodeValue("number", "5555550100");

            specialist.SetNodeValue("type", "specialist");

            // Resident Provider

            EZNode residentProvider = careTeamMember1.CreateNode("careTeamMember");
            EZNode residentProviderName = residentProvider.CreateNode("name");
            residentProviderName.SetNodeValue("firstName", "Jordan2");
            residentProviderName.SetNodeValue("lastName", "Tester MD2");
            residentProvider.SetNodeValue("id", "CC26D285-D7AA-4C95-8F1B-60802A264715");

            EZNode residentProviderContactInfo = residentProvider.CreateNode("contactInfo");
            EZNode residentProviderAddress = residentProviderContactInfo.CreateNode("address");
            // Only addr1 and a phone are given, so the expected text for this member has no city,
            // state or zip.
            residentProviderAddress.SetNodeValue("addr1", "Lane2");
            residentProviderContactInfo.CreateNode("work").SetNodeValue("number", "5555550100");

            residentProvider.SetNodeValue("type", "resident provider");

            // Primary Care Provider

            EZNode residentProvider1 = careTeamMember1.CreateNode("careTeamMember");
            // A member with only a type and no name. The expected care team text has no part for
            // it.
            residentProvider1.SetNodeValue("type", "primary care provider");

            // Other Provider

            EZNode residentProvider2 = careTeamMember1.CreateNode("careTeamMember");
            // A name and type but no contact info, so the expected text ends with just "Other
            // Provider: Jordan4 Tester MD4.".
            EZNode residentProviderName1 = residentProvider2.CreateNode("name");
            residentProviderName1.SetNodeValue("firstName", "Jordan4");
            residentProviderName1.SetNodeValue("lastName", "Tester MD4");
            residentProvider2.SetNodeValue("type", "other provider");
        }

        protected void SetupCcdDom()
        {
            ccdDom = new EZDom();

            // Binds both the empty prefix and EZDom's default prefix to the HL7 v3 URN, the same
            // URN the root element declares as xmlns below.
            XmlNamespaceManager ccdaNamespaceManager = new XmlNamespaceManager(ccdDom.NameTable);
            ccdaNamespaceManager.AddNamespace("", "urn:hl7-org:v3");
            ccdaNamespaceManager.AddNamespace(EZDom.DEFAULT_NAMESPACE_PREFIX, "urn:hl7-org:v3");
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
        public void Should_Set_Section_TemplateId()
        {
            
            SectionNode.GetNode("templateId").GetAttributeValue("root").ShouldBeEqualTo("2.16.840.1.113883.10.20.22.2.22");

        }

        [Test]
        public void Should_Set_Care_Team_Level2()
        {

            // Eighth cell of the first body row (XPath is 1-based). Each member becomes "Type:
            // First Last, address, city, state, zip. tel:+1-number", with the type title-cased.
            // Members are concatenated with no separator, in input order. Missing parts are
            // dropped, so the resident provider gives "Jordan2 Tester MD2, Lane2.
            // tel:+1-5555550100".
            SectionNode.GetNodeValue("text/table/tbody/tr/td[8]").ShouldBeEqualTo("Attending Physician: Jordan Tester MD, 100 Sample Lane, Sampletown, PA, 99999. tel:+1-5555550100Specialist: Jordan1 Tester MD1, 100 Sample Lane1 Lane2, Sampletown1, PA1, 999991. tel:+1-5555550100Resident Provider: Jordan2 Tester MD2, Lane2. tel:+1-5555550100Other Provider: Jordan4 Tester MD4.");
            
        }

        [Test]
        public void Should_Set_Care_Team_Level3()
        {
            // Counts performer elements across every entry/encounter in the section, and the
            // expected total is six.
            SectionNode.GetNodes("entry/encounter/performer").Count.ShouldBeEqualTo(6);
        }
    }
}
