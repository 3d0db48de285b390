/*
 * Formats a plan-of-care list with a cessation item followed by a second item of unknown subclass.
 * The tests then check the first entry element of the generated section: its act mood and class,
 * template, practice-scoped id, code, status and effective time. SetupIRem supplies the input, the
 * base act runs the formatter, and postact stores the entry for the tests.
 */
using System;
using GalraNo.Core.Xml;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public class When_plan_of_care_contains_cessation_subClass : When_using_CCDAPlanOfCareFormatter
	{
        private DateTime dateTime = DateTime.Now;
        private EZNode entry;

		protected override void SetupIRem()
		{
			base.SetupIRem();
			var planOfCareNodes = IRem.CreateNode("planOfCareList");

			var planOfCareNode = planOfCareNodes.AddChild("planOfCare");
			planOfCareNode.SetNodeValue("description", "cessation");
			planOfCareNode.SetNodeValue("date", Utils.FormatHl7DateTime( dateTime, false));
			planOfCareNode.SetNodeValue("subClass", "cessation");
			planOfCareNode.SetNodeValue("actSubClass", "cessation");
			planOfCareNode.SetNodeValue("status", "completed");
			planOfCareNode.SetNodeValue("id", "567");
		    // Added after the cessation item so the id check can tell which item the entry came
		    // from: 567 belongs to the cessation item and 999 to this one.
		    AddPlanOfCareThatIsIgnored(planOfCareNodes);
		}
     
        private void AddPlanOfCareThatIsIgnored(EZNode planOfCareNodes)
        {
            var planOfCareNode = planOfCareNodes.AddChild("planOfCare");
            planOfCareNode.SetNodeValue("description", "not a cessation");
            planOfCareNode.SetNodeValue("date", Utils.FormatHl7DateTime( dateTime, false));
            planOfCareNode.SetNodeValue("subClass", "something unknown");
            planOfCareNode.SetNodeValue("actSubClass", "cessation");
            planOfCareNode.SetNodeValue("status", "completed");
            planOfCareNode.SetNodeValue("id", "999");
        }

		public override void postact()
		{
			base.postact();
			// Keeps the first entry found under the section, so all act checks below refer to that
			// one element.
			entry = SectionNode.GetNode("entry");
		}

		[Test]
		public void Should_create_entry()
		{
			entry.ShouldNotBeNull();
		}

		[Test]
		public void Should_set_entry_act()
		{
			var actNode = entry.GetNode("act");
			actNode.GetAttributeValue("moodCode").ShouldBeEqualTo("RQO");
			actNode.GetAttributeValue("classCode").ShouldBeEqualTo("ACT");
		}

		[Test]
		public void Should_set_templateId_for_ActivityAct()
		{
			entry.GetNode("act/templateId").GetAttributeValue("root").ShouldBeEqualTo("2.16.840.1.113883.10.20.22.4.39");
		}

        [Test]
        public void Should_set_Id_with_PracticeOid_and_Id()
        {
            var idNode = entry.GetNode("act/id");
            // The root is the practice external ID that the base SetupIRem writes, and the
            // extension is the item's own id.
            idNode.GetAttributeValue("root").ShouldBeEqualTo(ExternalPracticeId);
            idNode.GetAttributeValue("extension").ShouldBeEqualTo("567");
        }

		[Test]
		public void Should_set_coded_value_for_cessation_activity()
		{
			var codeNode = entry.GetNode("act/code");
			codeNode.GetAttributeValue("code").ShouldBeEqualTo("225323000");
			codeNode.GetAttributeValue("codeSystem").ShouldBeEqualTo("2.16.840.1.113883.6.96");
		}

		[Test]
		public void Should_set_status()
		{
			// The input status is completed, yet the entry is expected to carry active.
			entry.GetNode("act/statusCode").GetAttributeValue("code").ShouldBeEqualTo("active");
		}

		[Test]
		public void Should_set_effectiveTime()
		{
			// Expects 24-hour time with the seconds forced to 00; for a run at 14:05:37 the value
			// ends in 140500. Setup and assertion use the same dateTime field, so the check holds
			// whichever second the test runs in.
			entry.GetNode("act/effectiveTime/center").GetAttributeValue("value").ShouldBeEqualTo(dateTime.ToString("yyyyMMddHHmm00"));
		}
	}
}
