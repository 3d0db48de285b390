/*
 * Applies the 5.6.5-to-5.7 iREM upgrade unit to a freshly loaded sample document before each test.
 * It verifies that no activity failed, that at least one ran, and that the document now reports
 * minor version 1 and codebase 5.7. Both versions are read back from the XDocument passed to
 * Execute, so the checks depend on the upgrade changing it in place rather than producing a
 * separate copy.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using NUnit.Framework;

using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using GalraNo.Hie.Common;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
  [TestFixture]
  public class TestFiveSixFiveToFiveSevenUpgradeUnit
  {

    double iremVersionAfterUpdate;
    Version iremCodebaseVersionAfterUpdate;
    XDocument irem;

    List<UpgradeActivity> upgradeActivities;

    [SetUp]
    public void Init()
    {
      irem = IREMUpgradeHelper.LoadIREMDocumentFromResource(@"GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-13.xml");

      var documents = new List<DocumentWithMetadata>
                           {
                             new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.PatientHie }
                           };

      upgradeActivities = new FiveSixFiveToFiveSevenUpgradeUnit().Execute(documents, new NullProgressReporter(), (new Guid()).ToString());

      iremVersionAfterUpdate = irem.GetIREMVersion();
      iremCodebaseVersionAfterUpdate = irem.GetCodeBaseVersion();
    }

    [TearDown]
    public void TearDown()
    {
    }

    [Test]
    public void Test_No_Failures()
    {
      // An empty activity list also satisfies TrueForAll, which is why the count check stands as a
      // separate test.
      Assert.IsTrue(upgradeActivities.TrueForAll(upgradeActivity => upgradeActivity.ActivityIndicator != ActivityIndicator.Failure));
    }

    [Test]
    public void Test_Upgrade_Activities_Run()
    {
      Assert.IsTrue(upgradeActivities.Count > 0);
    }

    [Test]
    public void Test_Minor_Version_Updated_Correctly()
    {
      // The upgraded document is expected to report minor version 1 alongside the new 5.7
      // codebase.
      iremVersionAfterUpdate.ShouldBeEqualTo(1);
    }

    [Test]
    public void Test_CodeBase_Version_Updated_Correctly()
    {
      iremCodebaseVersionAfterUpdate.ToString().ShouldBeEqualTo("5.7");
    }
  }
}
