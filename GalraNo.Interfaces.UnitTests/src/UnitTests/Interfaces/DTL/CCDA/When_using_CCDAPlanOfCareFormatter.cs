/*
 * Provides the shared setup and section-level checks for the plan-of-care formatter tests.
 * setupContext builds an empty CCDA document skeleton, fills the input through the overridable
 * SetupIRem, and only then creates the formatter. act formats the input into the skeleton, and
 * postact locates the generated section. The test methods here are inherited, so each concrete
 * fixture also checks the section's template, id, code, title and text.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public abstract class When_using_CCDAPlanOfCareFormatter : AgentBasedTestContext<CCDAPlanOfCareFormatter>
	{
		/// <summary>
		/// Written as the practice external ID in the input and expected back as the root of entry
		/// ids.
		/// </summary>
		protected const string ExternalPracticeId = "1.2.3";


        private EZDom ccdDom;
		protected EZiREM IRem;
		/// <summary>
		/// Read inside SetupIRem, so a derived fixture must change it before calling the base
		/// method.
		/// </summary>
		protected string includeGuildeLineFlag = "Yes";

		protected EZNode SectionNode;

		public override void setupContext()
		{
			base.setupContext();
			SetupCcdDom();
			SetupIRem();

			// Created last so the agent options written by SetupIRem are already in place.
			sut = new CCDAPlanOfCareFormatter(AgentInfo);
		}

		protected virtual void SetupIRem()
		{
		    // A new input document on each call, so derived fixtures must add their nodes after
		    // this base call.
		    IRem = new EZiREM(AgentInfo);
            EZNode practicesNode = IRem.CreateNode("header/practices/practice");
		    practicesNode.SetAttribute("active", "Y");
		    practicesNode.CreateNode("id").SetAttribute("externalID", ExternalPracticeId);
            IRem.SetNodeValue("header/purpose", "CcdaCcd");
            this.SetupAgentInfo();
		    this.AgentInfo.Options["Include_ClinicalGuidelines_In_PlanofCare"] = new NGValue(includeGuildeLineFlag);
		}

		protected void SetupCcdDom()
		{
			ccdDom = new EZDom();		
			var node = ccdDom.CreateElement("ClinicalDocument");
			ccdDom.AppendChild(node);
			// Guards the DocumentElement uses below, which would fail with a null reference if
			// appending the root had not made it the document element.
			if (ccdDom.DocumentElement == null)
			{
				throw new InvalidOperationException();
			}
			ccdDom.DocumentElement.SetAttribute("xmlns:voc", "urn:hl7-org:v3/voc");
			ccdDom.DocumentElement.SetAttribute("xmlns:sdtc", "urn:hl7-org:sdtc");
			ccdDom.DocumentElement.SetAttribute("xmlns", "urn:hl7-org:v3");
			ccdDom.DocumentElement.SetAttribute("xmlns:mif", "urn:hl7-org:v3/mif");
			ccdDom.DocumentElement.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance");

			// The skeleton stops at structuredBody; the component and section that postact looks
			// for have to be added by Format.
			ccdDom.Root.AddChild("component").AddChild("structuredBody");
		}

		public override void act()
		{
			sut.Format(ccdDom, IRem);
		}

		public override void postact()
		{
			// Must run after act, since this path exists only once the formatter has written the
			// section.
			SectionNode = ccdDom.GetNode("ClinicalDocument/component/structuredBody/component/section");
		}

		[Test]
		public void Should_set_section_TemplateId()
		{
			SectionNode.GetNode("templateId").GetAttributeValue("root").ShouldBeEqualTo("2.16.840.1.113883.10.20.22.2.10");
		}

		[Test]
		public void Should_set_section_Id()
		{
			SectionNode.GetNode("id").GetAttributeValue("extension").ShouldBeEqualTo("PlanOfCare");
		}

		[Test]
		public void Should_set_section_Loinc_code()
		{
			var codeNode = SectionNode.GetNode("code");
			codeNode.GetAttributeValue("code").ShouldBeEqualTo("18776-5");
			codeNode.GetAttributeValue("codeSystem").ShouldBeEqualTo("2.16.840.1.113883.6.1");			
		}

		[Test]
		public void Should_set_section_Title()
		{
			SectionNode.GetNodeValue("title").ShouldBeEqualTo("Plan Of Care");
		}
		
		[Test]
		public void Should_have_Level2()
		{
			SectionNode.GetNode("text").ShouldNotBeNull();
		}
	}
}
