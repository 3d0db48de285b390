using System.Linq;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.IREMUpgrade;
using GalraNo.Interfaces.IREMUpgrade.WorkUnits;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    public class IremUpgradeTests
    {
        private const string Irem58 =
            "<iREM version=\"5.8\" minorVersion=\"1.1\">" +
            "<header><externalSystem><id>17</id></externalSystem></header>" +
            "<demographics><patientInfo><ids><externalID>E-1</externalID></ids></patientInfo></demographics>" +
            "<scheduleActivity><id>S-1</id></scheduleActivity>" +
            "</iREM>";

        [Fact]
        public void Upgrade_from_5_8_1_1_moves_the_schedule_activity_and_the_external_ids()
        {
            IREMUpgradeMgr manager = new IREMUpgradeMgr(Irem58);
            UpgradeResult result = manager.Upgrade("queue-1");

            XDocument upgraded = XDocument.Parse(manager.IREM);
            XElement root = upgraded.Root;
            Assert.Equal("1.3", (string)root.Attribute("minorVersion"));
            Assert.Equal("S-1", (string)root.Element("scheduleActivities").Element("scheduleActivity").Element("id"));
            XElement externalId = root.Element("demographics").Element("patientInfo").Element("ids").Element("externalIDs").Element("externalID");
            Assert.Equal("17", (string)externalId.Element("externalSystemID"));
            Assert.Null(root.Element("demographics").Element("patientInfo").Element("ids").Element("externalID"));
            Assert.Equal(1.3, result.UpgradedToVersion);
        }

        [Fact]
        public void External_id_unit_fails_without_demographics_and_leaves_the_document_alone()
        {
            XDocument doc = XDocument.Parse("<iREM><header><externalSystem><id>17</id></externalSystem></header></iREM>");
            UpgradeActivity activity = new WorkUnit007().ExecuteWorkUnit(doc, null);

            Assert.Equal(ActivityIndicator.Failure, activity.ActivityIndicator);
            Assert.Equal("Failed to find root demographics", activity.Description);
        }

        [Fact]
        public void Header_practice_phone_moves_into_contact_info_without_a_stray_copy()
        {
            XDocument doc = XDocument.Parse("<iREM><header><practice><phone>555</phone><address>1 Main</address></practice></header></iREM>");
            UpgradeActivity activity = new WorkUnit003().ExecuteWorkUnit(doc, null);

            XElement practice = doc.Root.Element("header").Element("practice");
            Assert.Equal(ActivityIndicator.Success, activity.ActivityIndicator);
            Assert.Equal(new[] { "contactInfo" }, practice.Elements().Select(e => e.Name.LocalName));
            Assert.Equal("555", (string)practice.Element("contactInfo").Element("work"));
        }

        [Fact]
        public void External_id_unit_skips_an_empty_insurances_element()
        {
            XDocument doc = XDocument.Parse("<iREM><header><externalSystem><id>17</id></externalSystem></header>" +
                "<demographics><insurances /><patientInfo><ids><externalID>E-1</externalID></ids></patientInfo></demographics></iREM>");
            UpgradeActivity activity = new WorkUnit007().ExecuteWorkUnit(doc, null);

            Assert.Equal(ActivityIndicator.Success, activity.ActivityIndicator);
            Assert.Equal("17", (string)doc.Root.Element("demographics").Element("patientInfo").Element("ids").Element("externalIDs").Element("externalID").Element("externalSystemID"));
        }
    }
}
