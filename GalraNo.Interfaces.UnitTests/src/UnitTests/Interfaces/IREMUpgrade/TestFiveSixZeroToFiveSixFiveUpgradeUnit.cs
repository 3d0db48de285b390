/*
 * Runs FiveSixZeroToFiveSixFiveUpgradeUnit once per test over a fresh copy of an embedded iREM.
 * During SetUp it reads the resulting minor and code-base versions into fields, so the tests
 * compare stored values rather than the document. The checks are that no activity failed, at least
 * one ran, the minor version became 1.0 and the code-base version became 5.6.5.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    [TestFixture]
    public class TestFiveSixZeroToFiveSixFiveUpgradeUnit
    {
        private double iremVersionAfterUpdate;
        private Version iremCodebaseVersionAfterUpdate;
        private XDocument irem;
        private List<UpgradeActivity> upgradeActivities;

        [SetUp]
        public void Init()
        {
            irem = IREMUpgradeHelper.LoadIREMDocumentFromResource("GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM560-00.xml");

            List<DocumentWithMetadata> documents = new List<DocumentWithMetadata>
            {
                new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.iREM }
            };

            upgradeActivities = new FiveSixZeroToFiveSixFiveUpgradeUnit().Execute(documents,new NullProgressReporter(), Guid.Empty.ToString());

            // Read right after Execute from the same XDocument that was passed in, so these values
            // reflect changes the unit made to it in place.
            iremVersionAfterUpdate = IREMUpgradeHelper.GetIREMVersion(irem);
            iremCodebaseVersionAfterUpdate = IREMUpgradeHelper.GetCodeBaseVersion(irem);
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
            // A missing or unparsable minorVersion yields 0 from GetIREMVersion, which fails this
            // check.
            Assert.IsTrue(iremVersionAfterUpdate == 1.0);
        }

        [Test]
        public void Test_CodeBase_Version_Updated_Correctly()
        {
            Assert.IsTrue(iremCodebaseVersionAfterUpdate.ToString() == "5.6.5");
        }
    }

}
