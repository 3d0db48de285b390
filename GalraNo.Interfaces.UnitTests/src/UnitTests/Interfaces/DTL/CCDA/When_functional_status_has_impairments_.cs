/*
 * Builds an encounter whose functional assessment holds the highest impairment values, runs the
 * functional-status formatter through the shared test base, and checks the narrative text that
 * results. SetupIRem fills the input document and postact picks out the section's text node after
 * formatting. The tests then either read that node's XML as one string or walk its table cells.
 */
using System;
using NUnit.Framework;
using GalraNo.Hie.TestFramework;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public class When_functional_status_has_impairments_ : When_using_CCDAFunctionalStatusFormatter
	{
		/// <summary>
		/// Captured once when the fixture is created, so the effectiveDate written in setup stays
		/// fixed for the fixture's lifetime.
		/// </summary>
		private readonly System.DateTime dateTime = DateTime.Now;
		private EZNode text;
		protected override void SetupIRem()
		{
			// Called before any nodes are added, because the base prepares IRem, which the rest of
			// this method writes into.
			base.SetupIRem();
			var encountersNode = IRem.CreateNode("encounters");
			
			var encounterNode = encountersNode.AddChild("encounter");
			encounterNode.SetNodeValue("id", "614dadb4-9db2-4bbb-bf1c-8215307531bb");
			
			var functionalStatusNode = encounterNode.AddChild("functionalStatus");

			var functionalStatus = functionalStatusNode.AddChild("functionalAssessment");
			// Every activity field here gets 2 and every performance-status field below gets 4.
			// The maximum-impairment assertions expect only the phrases that go with these levels.
			functionalStatus.SetNodeValue("climbStairs", "2");
			functionalStatus.SetNodeValue("exercise", "2");
			functionalStatus.SetNodeValue("inOutCar", "2");
			functionalStatus.SetNodeValue("downStairs", "2");
			functionalStatus.SetNodeValue("upStairs", "2");
			functionalStatus.SetNodeValue("kneel", "2");
			functionalStatus.SetNodeValue("dailyActivity", "2");
			functionalStatus.SetNodeValue("socksShoes", "2");
			functionalStatus.SetNodeValue("walk", "2");
			functionalStatus.SetNodeValue("walkBlocks", "2");
			functionalStatus.SetNodeValue("walkUnlimited", "2");
			functionalStatus.SetNodeValue("walkFiveTen", "2");
			functionalStatus.SetNodeValue("hpiOncColonPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncBreastPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncBrainPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncProstatePerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncFollowupPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncLymphomaPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncGastricPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncGenericPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncTesticularPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncMultmyelomaPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncEsophagealPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncOvarianPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncLungPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncLeukemiaPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncHeadNeckPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncSkinPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncBladderPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncKidneyPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncPancreaticPerformStatus", "4");
			functionalStatus.SetNodeValue("hpiOncRectalPerformStatus", "4");
			functionalStatus.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));
		}

		public override void postact()
		{
			base.postact();
			// Stored in a field so each test reads the same formatted text node; the first test
			// checks that it was found.
			text = SectionNode.GetNode("text");
		}

		[Test]
		public void Should_create_entry()
		{
			text.ShouldNotBeNull();
		}

		[Test]
		public void Should_have_maximum_impairment()
		{
			// Searches the serialized inner XML, so these checks match phrases anywhere in the
			// narrative, whichever element holds them.
			string str = text.InnerNode.InnerXml;
			str.Contains("Not able to").ShouldBeFalse();
			str.Contains("Restricted on physical activity.").ShouldBeFalse();
			str.Contains("Ambulatory and capable of self-care.").ShouldBeFalse();
			str.Contains("Limited self-care.").ShouldBeFalse();
			str.Contains("Completely disabled.").ShouldBeTrue();
			str.Contains("Finds it difficult to").ShouldBeTrue();
		}

		[Test]
		public void Should_have_matching_impairment_count()
		{
			// An index out of range or a null along this chain becomes an assertion failure with
			// an explaining message instead of a test error.
			try
			{
				// Counts the children of the first child of the second td cell. The twelve
				// activity values plus the twenty performance-status values set in SetupIRem give
				// 32; effectiveDate is not counted. The // path searches the whole owning
				// document, not only the text node.
				text.InnerNode.SelectNodes("//td")[1].ChildNodes[0].ChildNodes.Count.ShouldBeEqualTo(32);
			}
			catch (Exception ex)
			{
				Assert.Fail("Checking total number of Functional Assessment elements failed. - " + ex.Message);
			}
		}
	}
}
