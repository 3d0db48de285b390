/*
 * Tests another upgrade unit through the TestContext base. setupContext loads an IREM document
 * from an embedded resource, wraps it as the only document in the list and creates the unit. act
 * runs Execute on that list, so it needs setupContext to have run first for sut and docList to be
 * set. The tests then check the stored activities and the same XDocument instance, so their
 * results depend on the unit editing that document in place.
 */
using System.Collections.Generic;
using NUnit.Framework;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveEight;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
	public class TestFiveEight13UpgradeUnit : TestContext<FiveEight13UpgradeUnit>
	{
		protected XDocument irem;
		private List<UpgradeActivity> upgradeActivities;
		private List<DocumentWithMetadata> docList;

		public override void setupContext()
		{
			irem = IREMUpgradeHelper.LoadIREMDocumentFromResource(
				"GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-13.xml");

			docList = new List<DocumentWithMetadata>
			{
				new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.Unknown }
			};

			sut = new FiveEight13UpgradeUnit();
		}
		public override void act()
		{
			upgradeActivities = sut.Execute(docList, new NullProgressReporter(), $"{new System.Guid().ToString()}");
		}
		
		[Test]
		public void Should_be_successful()
		{
			// This is stricter than a no-failure check, because every activity must report
			// Success. All is true for an empty list, so it also passes when no activity runs.
			upgradeActivities.All(activity => activity.ActivityIndicator == ActivityIndicator.Success).ShouldBeTrue();
		}

		[Test]
		public void Should_set_Minor_Version_Updated_Correctly()
		{
			IREMUpgradeHelper.GetIREMVersion(irem).ShouldBeEqualTo(1.3);
		}

		[Test]
		public void Should_move_externalId()
		{
			// Arrange
			var demographics = irem.Element("iREM").Elements("demographics");

			// Assert - External on patient ID is removed
			Assert.That(demographics.Elements("patientInfo")
										.Elements("ids")
										.Elements("externalID")
										.Count() == 0);

			// Assert - External on patient ID is moved into externalIDs
			Assert.That(demographics.Elements("patientInfo")
										.Elements("ids")
										.Elements("externalIDs").Elements("externalID")
										.Count() == 1);

			// Assert - External on insured ID is removed
			Assert.That(demographics.Elements("insurances")
										.Elements("insurance")
										.Elements("insuredsIDNumber")
										.Elements("externalID")
										.Count() == 0);
			// Assert - External on insured ID is moved into externalIDs
			Assert.That(demographics.Elements("insurances")
										.Elements("insurance")
										.Elements("insuredsIDNumber")
										.Elements("externalIDs").Elements("externalID")
										.Count() == 1);

			// Assert - External on guarantor ID is removed
			Assert.That(demographics.Elements("guarantors")
										.Elements("guarantor")
										.Elements("ids")
										.Elements("externalID")
										.Count() == 0);

			// Assert - External on guarantor ID is moved into externalIDs
			Assert.That(demographics.Elements("guarantors")
										.Elements("guarantor")
										.Elements("ids")
										.Elements("externalIDs").Elements("externalID")
										.Count() == 1);
		}

	}

}
