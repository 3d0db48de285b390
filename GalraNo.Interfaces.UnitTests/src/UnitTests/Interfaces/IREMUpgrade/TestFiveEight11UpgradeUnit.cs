/*
 * Runs one upgrade unit against an IREM document loaded from an embedded resource, then checks the
 * result. Init loads the document, wraps it as the only entry of the document list, runs the unit
 * once and keeps both the document and the returned activities in fields. NUnit runs SetUp before
 * every test, so each test sees a freshly loaded and upgraded document. The version and header
 * assertions read the same XDocument instance, so they only hold if Execute edits the wrapped
 * document in place.
 */
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Versioning;
using System.Xml.Linq;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    [TestFixture]
	public class TestFiveEight11UpgradeUnit
    {
        private XDocument irem;
	    private List<UpgradeActivity> upgradeActivities;

        [SetUp]
        public void Init()
        {
            irem = IREMUpgradeHelper.LoadIREMDocumentFromResource("GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM58-10.xml");

		    var docList = new List<DocumentWithMetadata>
		    {
			    new DocumentWithMetadata(irem) { DocumentType = VersionedDocumentType.Unknown }
		    };

			// act
		    var sut = new FiveEight11UpgradeUnit();
		    // The returned activities are kept so the two activity tests can inspect them without
		    // running the unit again.
		    upgradeActivities = sut.Execute(docList, new NullProgressReporter(), $"{new System.Guid().ToString()}");
        }

        [TearDown]
        public void TearDown()
        {
        }

	    [Test]
	    public void Test_No_Failures()
	    {
		    // TrueForAll is true for an empty list, so this passes even when nothing ran;
		    // Test_Upgrade_Activities_Run covers that case.
		    Assert.IsTrue(upgradeActivities.TrueForAll(upgradeActivity => upgradeActivity.ActivityIndicator != ActivityIndicator.Failed));
	    }

        [Test]
        public void Test_Upgrade_Activities_Run()
        {
            Assert.IsTrue(upgradeActivities.Count > 0);
        }

        [Test]
        public void Test_Minor_Version_Updated_Correctly()
        {
            // Expects the document version to read back as 1.1, while the codebase version check
            // below expects 5.8.
            Assert.IsTrue(IREMUpgradeHelper.GetIREMVersion(irem) == 1.1);
        }

        [Test]
        public void Test_CodeBase_Version_Updated_Correctly()
        {
            Assert.IsTrue(IREMUpgradeHelper.GetCodeBaseVersion(irem).ToString() == "5.8");
        }

        [Test]
        public void Test_Practice_Node_Removed()
        {
            // Element returns null when the child is absent, so this passes only if header has no
            // single practice child left. The chain still throws NullReferenceException if iREM or
            // header is missing.
            Assert.IsNull(irem.Element("iREM").Element("header").Element("practice"));
        }

        [Test]
        public void Test_New_Practices_Node_Added_Correctly()
        {
            // The asserts go from the container down, so a missing level fails its own assert
            // instead of throwing on the next one.
            Assert.IsNotNull(irem.Element("iREM").Element("header").Element("practices"));
            Assert.IsNotNull(irem.Element("iREM").Element("header").Element("practices").Element("practice"));
            // The first practice under practices must have active set to Y; a missing attribute
            // throws on .Value instead of failing the assert.
            Assert.IsTrue(irem.Element("iREM").Element("header").Element("practices").Element("practice").Attribute("active").Value == "Y");
        }


	}

}
