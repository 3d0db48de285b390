/*
 * Formats one plan-of-care item described as diet education, with a placeholder subClass and an
 * actSubClass of cessation. It checks that the section's first entry is an act with the expected
 * template, id, code, status and effective time.
 */
using System;
using GalraNo.Core.Xml;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.CCDA
{
    public class When_plan_of_care_contains_codable_Diet : When_using_CCDAPlanOfCareFormatter
    {
        private EZNode entry;
        private DateTime dateTime = DateTime.Now;

        public override void postact()
        {
            base.postact();
            entry = SectionNode.GetNode("entry");
        }

        protected override void SetupIRem()
        {
            base.SetupIRem();
            var planOfCareNodes = IRem.CreateNode("planOfCareList");

            var planOfCareNode = planOfCareNodes.AddChild("planOfCare");
            planOfCareNode.SetNodeValue("description", "High FIBER diet education");
            planOfCareNode.SetNodeValue("date", Utils.FormatHl7DateTime( dateTime, false));
            // subClass holds a placeholder here while actSubClass is cessation. The code test
            // expects the same code as the cessation fixture, whose actSubClass is also cessation.
            planOfCareNode.SetNodeValue("subClass", "subClass");
            planOfCareNode.SetNodeValue("actSubClass", "cessation");
            planOfCareNode.SetNodeValue("status", "completed");
            // Repeats the description text. No test reads it back, so these tests do not show
            // which of the two ends up in the output.
            planOfCareNode.SetNodeValue("actTextDisplay", "High FIBER diet education");
            planOfCareNode.SetNodeValue("id", "567");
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
            // ExternalPracticeId comes from the practice node that the base SetupIRem adds before
            // this fixture writes its list.
            idNode.GetAttributeValue("root").ShouldBeEqualTo(ExternalPracticeId);
            idNode.GetAttributeValue("extension").ShouldBeEqualTo("567");
        }

        [Test]
        public void Should_set_coded_value_for_diet_activity()
        {
            var codeNode = entry.GetNode("act/code");
            codeNode.GetAttributeValue("code").ShouldBeEqualTo("225323000");
            codeNode.GetAttributeValue("codeSystem").ShouldBeEqualTo("2.16.840.1.113883.6.96");
        }

        [Test]
        public void Should_set_status()
        {
            // Expects active even though the input status is completed, the same mapping the
            // cessation fixture asserts.
            entry.GetNode("act/statusCode").GetAttributeValue("code").ShouldBeEqualTo("active");
        }

        [Test]
        public void Should_set_effectiveTime()
        {
            // Seconds are zeroed in the expected value; because the same dateTime field feeds
            // setup, the check does not depend on when the test runs.
            entry.GetNode("act/effectiveTime/center").GetAttributeValue("value").ShouldBeEqualTo(dateTime.ToString("yyyyMMddHHmm00"));
        }
    }
}
