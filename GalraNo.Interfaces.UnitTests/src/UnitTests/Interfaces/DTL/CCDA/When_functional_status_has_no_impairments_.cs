/*
 * Mirrors the maximum-impairment fixture but sets every activity and performance-status value to
 * 0, then checks that the formatted narrative reports no impairments. SetupIRem builds the
 * encounter input and postact takes the section's text node after formatting. The tests inspect
 * that node's XML.
 */
using System;
using NUnit.Framework;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;
using GalraNo.Hie.TestFramework;


namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public class When_functional_status_has_no_impairments_ : When_using_CCDAFunctionalStatusFormatter
	{
		private readonly DateTime dateTime = DateTime.Now;
		private EZNode text;
		protected override void SetupIRem()
		{
			// The base runs first because it prepares IRem, which the encounter nodes below are
			// added to.
			base.SetupIRem();
			var encountersNode = IRem.CreateNode("encounters");
			
			var encounterNode = encountersNode.AddChild("encounter");
			encounterNode.SetNodeValue("id", "614dadb4-9db2-4bbb-bf1c-8215307531bb");
			
			var functionalStatusNode = encounterNode.AddChild("functionalStatus");

			var functionalStatus = functionalStatusNode.AddChild("functionalAssessment");
			// Every value is 0, the lowest level. Together with the no-data fixture, this shows
			// that zero values and absent values are both expected to give the same "No
			// impairments" sentence.
			functionalStatus.SetNodeValue("climbStairs", "0");
			functionalStatus.SetNodeValue("exercise", "0");
			functionalStatus.SetNodeValue("inOutCar", "0");
			functionalStatus.SetNodeValue("downStairs", "0");
			functionalStatus.SetNodeValue("upStairs", "0");
			functionalStatus.SetNodeValue("kneel", "0");
			functionalStatus.SetNodeValue("dailyActivity", "0");
			functionalStatus.SetNodeValue("socksShoes", "0");
			functionalStatus.SetNodeValue("walk", "0");
			functionalStatus.SetNodeValue("walkBlocks", "0");
			functionalStatus.SetNodeValue("walkUnlimited", "0");
			functionalStatus.SetNodeValue("walkFiveTen", "0");
			functionalStatus.SetNodeValue("hpiOncColonPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncBreastPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncBrainPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncProstatePerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncFollowupPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncLymphomaPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncGastricPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncGenericPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncTesticularPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncMultmyelomaPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncEsophagealPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncOvarianPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncLungPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncLeukemiaPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncHeadNeckPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncSkinPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncBladderPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncKidneyPerformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncPancreaticformStatus", "0");
			functionalStatus.SetNodeValue("hpiOncRectalformStatus", "0");
			// The effective date is formatted from the fixture's single captured dateTime, so it
			// is the same for every test in this fixture.
			functionalStatus.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));			
		}

		public override void postact()
		{
			base.postact();
			// Reads the text node once the base postact has run, so every test shares the same
			// formatted result.
			text = SectionNode.GetNode("text");
		}

		[Test]
		public void Should_create_entry()
		{
			text.ShouldNotBeNull();
		}

		[Test]
		public void Should_say_no_impairment()
		{
			string str = text.InnerNode.InnerXml;
			// Only the presence of the sentence is checked, so extra wording elsewhere in the text
			// would not make this test fail.
			str.Contains("No impairments (SNOMED-CT: 66557003).").ShouldBeTrue();			
		}
	}
}
