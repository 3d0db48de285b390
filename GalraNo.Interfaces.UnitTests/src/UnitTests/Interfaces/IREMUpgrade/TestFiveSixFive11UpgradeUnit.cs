/*
 * Runs FiveSixFive11UpgradeUnit once per test over a freshly loaded embedded iREM. It then checks
 * the returned activity list and the same XDocument instance, so the assertions expect Execute to
 * have changed that document in place. They check the version attributes, the removal of
 * header/enterpriseID, and a new header/enterprise/id element.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using NUnit.Framework;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    [TestFixture]
    public class TestFiveSixFive11UpgradeUnit
    {
        private XDocument irem;
        private List<UpgradeActivity> upgradeActivities;

        [SetUp]
        public void Init()
        {
            // Reloaded before every test, so each assertion sees exactly one upgrade pass.
            irem = IREMUpgradeHelper.LoadIREMDocumentFromResource("GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-10.xml");

            List<DocumentWithMetadata> documents = new List<DocumentWithMetadata>
            {
                new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.iREM }
            };

            // No queue entry is created here; the empty Guid's string is passed as the third
            // argument instead.
            upgradeActivities = new FiveSixFive11UpgradeUnit().Execute(documents, new NullProgressReporter(), Guid.Empty.ToString());
        }



        [TearDown]
        public void TearDown()
        {

        }

        [Test]
        public void Test_No_Failures()
        {
            Assert.IsTrue(
                upgradeActivities.TrueForAll(
                    upgradeActivity => upgradeActivity.ActivityIndicator != ActivityIndicator.Failure));
        }

        [Test]
        public void Test_Upgrade_Activities_Run()
        {
            Assert.IsTrue(upgradeActivities.Count > 0);
        }

        [Test]
        public void Test_Minor_Version_Updated_Correctly()
        {
            // Exact double equality holds when minorVersion parses to the same double as the
            // literal 1.1. A missing or unparsable attribute gives 0 and fails.
            Assert.IsTrue(IREMUpgradeHelper.GetIREMVersion(irem) == 1.1);
        }

        [Test]
        public void Test_CodeBase_Version_Updated_Correctly()
        {
            Assert.IsTrue(IREMUpgradeHelper.GetCodeBaseVersion(irem).ToString() == "5.6.5");
        }

        [Test]
        public void Test_EnterpriseID_Node_Removed()
        {
            Assert.IsNull(irem.Element("iREM").Element("header").Element("enterpriseID"));
        }

        [Test]
        public void Test_New_EnterpriseID_Node_Added_Correctly()
        {
            Assert.IsNotNull(irem.Element("iREM").Element("header").Element("enterprise"));
            Assert.IsNotNull(irem.Element("iREM").Element("header").Element("enterprise").Element("id"));
            // Element returns the first matching child, so only the first enterprise/id is
            // compared with "00001".
            Assert.IsTrue(irem.Element("iREM").Element("header").Element("enterprise").Element("id").Value == "00001");
        }
    }
}
