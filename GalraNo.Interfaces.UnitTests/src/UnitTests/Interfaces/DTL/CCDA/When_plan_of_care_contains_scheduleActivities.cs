/*
 * Covers two plan-of-care inputs: scheduled activities, which are expected to become encounter
 * entries, and guideline items, whose inclusion follows the
 * Include_ClinicalGuidelines_In_PlanofCare option. Each fixture writes its nodes after the base
 * SetupIRem has created IRem. The guideline pair differ only in the option value set before that
 * base call.
 */
using System;
using GalraNo.Core.Xml;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
	public class When_scheduleActivities_specified_for_future_encounters : When_using_CCDAPlanOfCareFormatter
	{
		private DateTime dateTime = DateTime.Now;
		/// <summary>
		/// A fresh GUID for each fixture, so the id test passes only if this exact value is carried
		/// into the encounter id root.
		/// </summary>
		private readonly string scheduleId = Guid.NewGuid().ToString();
		private EZNode entry;

		public override void postact()
		{
			base.postact();
			entry = SectionNode.GetNode("entry");
		}

		protected override void SetupIRem()
		{
			base.SetupIRem();
			// Uses a scheduleActivities node instead of the planOfCareList used by the other
			// fixtures.
			var planOfCareNodes = IRem.CreateNode("scheduleActivities");

			var planOfCareNode = planOfCareNodes.AddChild("scheduleActivity");
			planOfCareNode.SetNodeValue("scheduleID", scheduleId);
			planOfCareNode.SetNodeValue("startDateTime", Utils.FormatHl7DateTime(dateTime, false));
		}

		[Test]
		public void Should_create_entry()
		{
			entry.ShouldNotBeNull();
		}

		[Test]
		public void Should_set_entry_encounter()
		{
			var actNode = entry.GetNode("encounter");
			// Expects INT and ENC here, unlike the RQO and ACT pair expected for plan-of-care list
			// items.
			actNode.GetAttributeValue("moodCode").ShouldBeEqualTo("INT");
			actNode.GetAttributeValue("classCode").ShouldBeEqualTo("ENC");
		}

		[Test]
		public void Should_set_templateId_for_ActivityAct()
		{
			entry.GetNode("encounter/templateId").GetAttributeValue("root").ShouldBeEqualTo("2.16.840.1.113883.10.20.22.4.40");
		}

		[Test]
		public void Should_set_Id()
		{
			var idNode = entry.GetNode("encounter/id");
			// The schedule id is used directly as the root, with no practice ID involved, unlike
			// the plan-of-care list entries.
			idNode.GetAttributeValue("root").ShouldBeEqualTo(scheduleId);
		}

		[Test]
		public void Should_set_status()
		{
			entry.GetNode("encounter/statusCode").GetAttributeValue("code").ShouldBeEqualTo("active");
		}

		[Test]
		public void Should_set_effectiveTime()
		{
			entry.GetNode("encounter/effectiveTime/center").GetAttributeValue("value").ShouldBeEqualTo(dateTime.ToString("yyyyMMddHHmm00"));
		}
	}

       
    /// <summary>
    /// Runs with the base class's default Yes flag; the only check is that a guideline item yields
    /// an entry.
    /// </summary>
    public class When_plan_of_care_include_guideline_subClass : When_using_CCDAPlanOfCareFormatter
    {
        private readonly DateTime dateTime = DateTime.Now;
        private EZNode entry;

        protected override void SetupIRem()
        {
            base.SetupIRem();
            var planOfCareNodes = IRem.CreateNode("planOfCareList");

            var planOfCareNode = planOfCareNodes.AddChild("planOfCare");
            planOfCareNode.SetNodeValue("description", "guideline");
            planOfCareNode.SetNodeValue("date", Utils.FormatHl7DateTime( dateTime, false));
            planOfCareNode.SetNodeValue("subClass", "guideline");
            planOfCareNode.SetNodeValue("actSubClass", "guideline");
            planOfCareNode.SetNodeValue("status", "completed");
            planOfCareNode.SetNodeValue("id", "567");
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
        
    }

    public class When_plan_of_care_remove_guideline_subClass : When_using_CCDAPlanOfCareFormatter
    {
        private readonly DateTime dateTime = DateTime.Now;
        private EZNode entry;

        protected override void SetupIRem()
        {
            // Must be set before base.SetupIRem, which copies this field into AgentInfo.Options;
            // assigning it afterwards would leave the option at Yes.
            this.includeGuildeLineFlag = "No";
            base.SetupIRem();
            var planOfCareNodes = IRem.CreateNode("planOfCareList");

            var planOfCareNode = planOfCareNodes.AddChild("planOfCare");
            planOfCareNode.SetNodeValue("description", "guideline");
            planOfCareNode.SetNodeValue("date", Utils.FormatHl7DateTime( dateTime, false));
            planOfCareNode.SetNodeValue("subClass", "guideline");
            planOfCareNode.SetNodeValue("actSubClass", "guideline");
            planOfCareNode.SetNodeValue("status", "completed");
            planOfCareNode.SetNodeValue("id", "567");
        }

        public override void postact()
        {
            base.postact();
            entry = SectionNode.GetNode("entry");
        }

        [Test]
        public void Should_not_create_entry()
        {
            // With the option at No, the section has no entry at all for the single guideline
            // item.
            entry.ShouldBeNull();
        }

    }
   }
