/*
 * Checks the functional-status narrative when the assessment holds only an effective date and no
 * activity or performance values: the text must still be created and must report no impairments.
 */
using System;
using NUnit.Framework;
using GalraNo.Hie.TestFramework;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public class When_functional_status_has_no_data_ : When_using_CCDAFunctionalStatusFormatter
	{
		private readonly System.DateTime dateTime = DateTime.Now;
		private readonly string wrongEncounterDate = "Jan-01-0001";
		private EZNode text;
		protected override void SetupIRem()
		{
			base.SetupIRem();
			var encountersNode = IRem.CreateNode("encounters");
			
			var encounterNode = encountersNode.AddChild("encounter");
			encounterNode.SetNodeValue("id", "614dadb4-9db2-4bbb-bf1c-8215307531bb");
			
			var functionalStatusNode = encounterNode.AddChild("functionalStatus");

			var functionalStatus = functionalStatusNode.AddChild("functionalAssessment");
			functionalStatus.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));
		}

		public override void postact()
		{
			base.postact();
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
			var xml = text.InnerNode.InnerXml;
			xml.Contains("No impairments (SNOMED-CT: 66557003).").ShouldBeTrue();
			// Jan-01-0001 is the date of default(DateTime), so its absence means the narrative
			// shows no date taken from an unset DateTime value.
			xml.Contains(wrongEncounterDate).ShouldBeFalse();
		}
	}
}
