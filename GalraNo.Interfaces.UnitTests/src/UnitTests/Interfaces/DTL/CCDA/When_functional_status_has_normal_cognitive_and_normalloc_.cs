/*
 * Feeds a cognitive assessment marked normal for both orientation and level of consciousness, with
 * free-text values alongside, and checks that the narrative uses the fixed normal phrases and
 * leaves out the free text.
 */
using System;
using NUnit.Framework;
using GalraNo.Hie.TestFramework;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA.CCDA;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public class When_functional_status_has_normal_cognitive_and_normalloc_ : When_using_CCDAFunctionalStatusFormatter
	{
		private readonly System.DateTime dateTime = DateTime.Now;
		/// <summary>
		/// Each free-text field is set to its own name so the tests can search the output for that
		/// exact string.
		/// </summary>
		private readonly string cognitiveOrientation = "cognitiveOrientation";		private readonly string levelOfConsciousness = "levelOfConsciousness";
		private readonly string wrongEncounterDate = "Jan-01-0001";
		private EZNode text;
		
		protected override void SetupIRem()
		{
			base.SetupIRem();
			var encountersNode = IRem.CreateNode("encounters");
			
			var encounterNode = encountersNode.AddChild("encounter");
			encounterNode.SetNodeValue("id", "614dadb4-9db2-4bbb-bf1c-8215307531bb");
			
			var functionalStatusNode = encounterNode.AddChild("functionalStatus");

			var cognitiveAssessment = functionalStatusNode.AddChild("cognitiveAssessment");
			// Both normal flags are Y; the assertions below expect them to take priority over the
			// free-text values set in the next lines.
			cognitiveAssessment.SetNodeValue("levelOfConsciousnessNormal", "Y");
			cognitiveAssessment.SetNodeValue("orientationNormal", "Y");
			cognitiveAssessment.SetNodeValue("cognitiveOrientation", cognitiveOrientation);
			cognitiveAssessment.SetNodeValue("levelOfConsciousness", levelOfConsciousness);
			cognitiveAssessment.SetNodeValue("effectiveDate", Utils.FormatHl7DateTime(dateTime, false));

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
		public void Should_say_normal_cognitive_and_normalloc()
		{
			var xml = text.InnerNode.InnerXml;
			xml.Contains("Normal Orientation").ShouldBeTrue();
			// The expected phrases are matched verbatim, so the formatter's exact wording must
			// match this string.
			xml.Contains("Normal Level of Conciousness").ShouldBeTrue();
			// The free-text values must be absent, so a Y flag replaces the recorded description
			// rather than adding to it.
			xml.Contains(cognitiveOrientation).ShouldBeFalse();
			xml.Contains(levelOfConsciousness).ShouldBeFalse();
			// Jan-01-0001 is the date of default(DateTime); its absence shows the effective date
			// above reached the text instead of an unset value.
			xml.Contains(wrongEncounterDate).ShouldBeFalse();
		}
	}
}
