/*
 * Runs the 5.7-to-5.8 iREM upgrade unit before each test on a freshly loaded sample document from
 * an embedded resource. The tests then check the returned activity list and the version values.
 * Init wraps the document as a PatientHie DocumentWithMetadata and executes the unit with a
 * reporter that discards progress. It reads both versions from the same XDocument, so the
 * assertions rely on the upgrade editing that document in place.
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
  public class TestFiveSevenToFiveEightUpgradeUnit
  {

    double iremVersionAfterUpdate;
    Version iremCodebaseVersionAfterUpdate;
    XDocument irem;

    List<UpgradeActivity> upgradeActivities;

    [SetUp]
    public void Init()
    {
      irem = IREMUpgradeHelper.LoadIREMDocumentFromResource(@"GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM57-10.xml");

      var documents = new List<DocumentWithMetadata>
                           {
                             new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.PatientHie }
                           };

      upgradeActivities = new FiveSevenToFiveEightUpgradeUnit().Execute(documents, new NullProgressReporter(), (new Guid()).ToString());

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
      // TrueForAll returns true for an empty list, so this passes even when nothing ran;
      // Test_Upgrade_Activities_Run covers that case.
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
      iremVersionAfterUpdate.ShouldBeEqualTo(1);
    }

    [Test]
    public void Test_CodeBase_Version_Updated_Correctly()
    {
      iremCodebaseVersionAfterUpdate.ToString().ShouldBeEqualTo("5.8");
    }
  }
}
