/*
 * Abstract base for scenario tests of the upgrade. setupContext loads a fixed IREM resource, lets
 * a subclass alter it through SetupIrem, wraps it as the only document and creates the unit. act
 * then runs Execute on that list. NUnit runs the tests declared here in each concrete subclass.
 * The protected helpers let those subclasses read location data from the upgraded encounters by
 * position.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.UnitTests;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.TestFiveSeven15UpgradeUnit
{
	public abstract class When_upgrading_to_FiveSeven15: TestContext<FiveSeven11UpgradeUnit>
    {
        protected XDocument irem;
	    private List<UpgradeActivity> upgradeActivities;
	    private List<DocumentWithMetadata> docList;

	    public override void setupContext()
		{
			irem = IREMUpgradeHelper.LoadIREMDocumentFromResource("GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM57-10.xml");
		    // SetupIrem runs after loading and before the document is wrapped, so an override's
		    // edits are what the upgrade sees. The base version does nothing.
		    SetupIrem();

		    docList = new List<DocumentWithMetadata>
		    {
			    new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.Unknown }
		    };

		    sut = new FiveSeven11UpgradeUnit();
		}

	    public override void act()
	    {
			upgradeActivities = sut.Execute(docList, new NullProgressReporter(), $"{new Guid().ToString()}");
	    }

	    [Test]
	    public void Should_be_successful()
	    {
		    // All is true for an empty list, so a run with no activities also passes.
		    upgradeActivities.All(activity => activity.ActivityIndicator == ActivityIndicator.Success).ShouldBeTrue();
	    }

	    [Test]
	    public void Should_set_Minor_Version_Updated_Correctly()
	    {
		    IREMUpgradeHelper.GetIREMVersion(irem).ShouldBeEqualTo(1.1);
	    }

	    /// <summary>
	    /// ElementAt throws ArgumentOutOfRangeException when the index is past the last encounter.
	    /// A missing encounters element throws NullReferenceException.
	    /// </summary>
	    protected XElement EncounterAt(int encounterIndex)
        {
            return irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(encounterIndex);
        }

	    protected string LocationId(int encounterIndex)
        {
            return irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(encounterIndex)
                .Element("location").Element("id").Value;
        }
	    /// <summary>
	    /// Attribute returns null when it is absent, so .Value throws NullReferenceException if the
	    /// id has no externalID attribute; IsDeleted behaves the same way.
	    /// </summary>
	    protected string ExternalLocationId(int encounterIndex)
        {
            return irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(encounterIndex)
                .Element("location").Element("id").Attribute("externalID").Value;
        }
	    /// <summary>
	    /// Returns the raw attribute text, not a bool, so callers compare against the string form.
	    /// </summary>
	    protected string IsDeleted(int encounterIndex)
        {
            return irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(encounterIndex)
                .Element("location").Element("id").Attribute("isDeleted").Value;
        }

		public virtual void SetupIrem() {}
	}
}
