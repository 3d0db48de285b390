/*
 * Tests the upgrade unit on an IREM resource through TestContext. setupContext loads the document,
 * wraps it as the only list entry and creates the unit, and act runs Execute once. The tests then
 * read the stored activities and the same XDocument, so they rely on the upgrade editing it in
 * place.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using NUnit.Framework;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using GalraNo.Interfaces.UnitTests;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    public class When_upgrading_to_FiveEight12: TestContext<FiveEight12UpgradeUnit>
    {
        protected XDocument irem;
        private List<UpgradeActivity> upgradeActivities;
        private List<DocumentWithMetadata> docList;

        public override void setupContext()
        {
            irem = IREMUpgradeHelper.LoadIREMDocumentFromResource(
                "GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM58-11.xml");

            docList = new List<DocumentWithMetadata>
            {
                new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.Unknown }
            };

            sut = new FiveEight12UpgradeUnit();
        }
        public override void act()
        {
            upgradeActivities = sut.Execute(docList, new NullProgressReporter(), $"{new Guid()}");
        }

        [Test]
        public void Should_be_successful()
        {
            // All is true for an empty list, so this does not prove that any activity ran.
            upgradeActivities.All(activity => activity.ActivityIndicator == ActivityIndicator.Success).ShouldBeTrue();
        }

        [Test]
        public void Should_set_Minor_Version_Updated_Correctly()
        {
            IREMUpgradeHelper.GetIREMVersion(irem).ShouldBeEqualTo(1.2);
        }

        [Test]
        public void Should_move_scheduleActivity_to_scheduleActivities()
        {
            // First throws InvalidOperationException when no scheduleActivities element exists, so
            // a missing wrapper fails the test by exception.
            irem.Element("iREM").Elements("scheduleActivities").First().ShouldNotBeNull();
            // Element returns null when absent, so this passes only if no scheduleActivity is left
            // directly under iREM. Ones nested inside scheduleActivities are not looked at.
            irem.Element("iREM").Element("scheduleActivity").ShouldBeNull();
        }
    }
}
