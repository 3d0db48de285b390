/*
 * Three NUnit fixtures each load the same embedded IREM XML resource, optionally strip the
 * practice address or phone from its header, and run FiveSixFive13UpgradeUnit over it. The tests
 * then inspect that same XDocument, so they rely on Execute changing the document in place rather
 * than returning a new one. Each fixture checks that no activity failed, that some activity ran,
 * that both version stamps were raised, and where the practice phone and address nodes ended up.
 * Because Init runs before every test, each test sees a freshly loaded and upgraded document, and
 * one test's checks cannot be affected by another's.
 */
using System;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using System.Collections.Generic;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits.FiveSixFive;
using NUnit.Framework;
using GalraNo.Interfaces.IREMUpgrade;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    /// <summary>
    /// Baseline case: the resource is upgraded unchanged, so both the practice phone and address
    /// are present and both are expected to move under contactInfo.
    /// </summary>
    [TestFixture]
    public class TestFiveSixFive13UpgradeUnit_when_header_practice_node_present
    {
        /// <summary>
        /// Reassigned by Init before each test; no state carries over between tests.
        /// </summary>
        XDocument irem;
        List<UpgradeActivity> upgradeActivities;

        [SetUp]
        public void Init()
        {
            // The resource is found by its manifest name, so moving or renaming the XML file in
            // the test project breaks every fixture here.
            irem = IREMUpgradeHelper.LoadIREMDocumentFromResource("GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-12.xml");
            // The unit takes a list of documents; marking this one as an Irem document is what the
            // unit sees as its type.
            var documentsWithMetaData = new List<DocumentWithMetadata>()
		                                    {
                                                new DocumentWithMetadata(irem){DocumentType = VersionedDocumentType.Irem}
		                                    };
            var upgradeUnit = new FiveSixFive13UpgradeUnit();
            // The returned activity list is what the first two tests check; the document itself is
            // checked through the irem field.
            upgradeActivities = upgradeUnit.Execute(documentsWithMetaData, new NullProgressReporter(), new Guid().ToString());
        }

        [TearDown]
        public void TearDown()
        {

        }

        [Test]
        public void Test_No_Failures()
        {
            // TrueForAll is also true for an empty list, which is why the next test separately
            // requires at least one activity.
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
            // Reads the document's own version after the upgrade and expects exactly 1.3.
            Assert.IsTrue(IREMUpgradeHelper.GetIREMVersion(irem)==1.3);
        }

        [Test]
        public void Test_CodeBase_Version_Updated_Correctly()
        {
            // The code-base version is compared through its string form.
            Assert.IsTrue(IREMUpgradeHelper.GetCodeBaseVersion(irem).ToString() == "5.6.5");
        }

        [Test]
        public void Test_node_phone_moved_to_contactInfo_work()
        {
            // Element returns null for a missing child, so a missing iREM or header node throws
            // here instead of failing the next assertion.
            var practice = irem.Element("iREM").Element("header").Element("practice");
            Assert.That(practice, Is.Not.Null);
            // The old phone node must be gone from practice, and its value must now sit at
            // contactInfo/work/number.
            Assert.That(practice.Element("phone"), Is.Null);
            Assert.That(practice.Element("contactInfo").Element("work"), Is.Not.Null);
            Assert.That(practice.Element("contactInfo").Element("work").Element("number").Value, Is.EqualTo("1234567890"));
        }

        [Test]
        public void Test_node_address_moved_to_contactInfo_address()
        {
            var practice = irem.Element("iREM").Element("header").Element("practice");
            Assert.That(practice, Is.Not.Null);
            // The old address node must be gone, and each of its five fields must reappear under
            // contactInfo/address with the same text.
            Assert.That(practice.Element("address"), Is.Null);
            var address = practice.Element("contactInfo").Element("address");
            Assert.That(address.Element("addr1").Value, Is.EqualTo("100 Example Ave"));
	        Assert.That(address.Element("addr2").Value, Is.EqualTo("Apt. C"));
	        Assert.That(address.Element("city").Value, Is.EqualTo("Sampletown"));
	        Assert.That(address.Element("state").Value, Is.EqualTo("NJ"));
	        Assert.That(address.Element("zip").Value, Is.EqualTo("00000"));
        }
    }

    /// <summary>
    /// Same checks, but the address is removed before the upgrade, so only the phone is moved.
    /// </summary>
    [TestFixture]
    public class TestFiveSixFive13UpgradeUnit_when_header_practice_address_not_set
    {
	    private XDocument irem;
	    private List<UpgradeActivity> upgradeActivities;

	    [SetUp]
	    public void Init()
	    {
		    irem = IREMUpgradeHelper.LoadIREMDocumentFromResource(
			    			       "GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-12.xml");
		    // Element returns null if the resource has no practice address, and calling Remove on
		    // it then throws; this setup needs that node to exist in the resource.
		    irem.Element("iREM").Element("header").Element("practice").Element("address").Remove();
		    var documentsWithMetaData = new List<DocumentWithMetadata>()
			                                {
				                                new DocumentWithMetadata(irem)
				                                {
					                                DocumentType = VersionedDocumentType.Irem
				                                }
			                                };
		    var upgradeUnit = new FiveSixFive13UpgradeUnit();
		    upgradeActivities = upgradeUnit.Execute(documentsWithMetaData, new NullProgressReporter(), new Guid().ToString());
	    }

	    [TearDown]
	    public void TearDown()
	    {
	    }

	    [Test]
	    public void Test_No_Failures()
	    {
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
		    Assert.IsTrue(IREMUpgradeHelper.GetIREMVersion(irem) == 1.3);
	    }

	    [Test]
	    public void Test_CodeBase_Version_Updated_Correctly()
	    {
		    Assert.IsTrue(IREMUpgradeHelper.GetCodeBaseVersion(irem).ToString() == "5.6.5");
	    }

	    [Test]
	    public void Test_node_phone_moved_to_contactInfo_work()
	    {
		    var practice = irem.Element("iREM").Element("header").Element("practice");
		    Assert.That(practice, Is.Not.Null);
		    Assert.That(practice.Element("phone"), Is.Null);
		    Assert.That(practice.Element("contactInfo").Element("work"), Is.Not.Null);
		    Assert.That(practice.Element("contactInfo").Element("work").Element("number").Value, Is.EqualTo("1234567890"));
	    }

	    [Test]
	    public void Test_node_address_is_not_moved()
	    {
		    var practice = irem.Element("iREM").Element("header").Element("practice");
		    Assert.That(practice, Is.Not.Null);
		    // contactInfo must still exist because the phone moved there, otherwise the next line
		    // throws; the unit must not create an empty address.
		    Assert.That(practice.Element("address"), Is.Null);
		    var address = practice.Element("contactInfo").Element("address");
		    Assert.That(address, Is.Null);
	    }
    }

    /// <summary>
    /// Mirror of the previous fixture: the phone is removed first, so only the address is moved.
    /// </summary>
    [TestFixture]
	public class TestFiveSixFive13UpgradeUnit_when_header_practice_phone_not_set
	{
		private XDocument irem;
		private List<UpgradeActivity> upgradeActivities;

		[SetUp]
		public void Init()
		{
			irem = IREMUpgradeHelper.LoadIREMDocumentFromResource(
								   "GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.IREM565-12.xml");
			// As with the address fixture, this needs a phone node in the resource, or Remove is
			// called on null.
			irem.Element("iREM").Element("header").Element("practice").Element("phone").Remove();
			var documentsWithMetaData = new List<DocumentWithMetadata>()
			                                {
				                                new DocumentWithMetadata(irem)
				                                {
					                                DocumentType = VersionedDocumentType.Irem
				                                }
			                                };
			var upgradeUnit = new FiveSixFive13UpgradeUnit();
			upgradeActivities = upgradeUnit.Execute(documentsWithMetaData, new NullProgressReporter(), new Guid().ToString());
		}

		[TearDown]
		public void TearDown()
		{
		}

		[Test]
		public void Test_No_Failures()
		{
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
			Assert.IsTrue(IREMUpgradeHelper.GetIREMVersion(irem) == 1.3);
		}

		[Test]
		public void Test_CodeBase_Version_Updated_Correctly()
		{
			Assert.IsTrue(IREMUpgradeHelper.GetCodeBaseVersion(irem).ToString() == "5.6.5");
		}

		[Test]
		public void Test_node_phone_not_moved()
		{
			var practice = irem.Element("iREM").Element("header").Element("practice");
			Assert.That(practice, Is.Not.Null);
			// With no phone to move, contactInfo still exists because of the moved address, but it
			// must have no work child.
			Assert.That(practice.Element("phone"), Is.Null);
			Assert.That(practice.Element("contactInfo").Element("work"), Is.Null);
		}

		[Test]
		public void Test_node_address_moved_to_contactInfo_address()
		{
			var practice = irem.Element("iREM").Element("header").Element("practice");
			Assert.That(practice, Is.Not.Null);
			Assert.That(practice.Element("address"), Is.Null);
			var address = practice.Element("contactInfo").Element("address");
			// The address moves the same way as in the baseline fixture, showing that a missing
			// phone does not affect it.
			Assert.That(address.Element("addr1").Value, Is.EqualTo("100 Example Ave"));
			Assert.That(address.Element("addr2").Value, Is.EqualTo("Apt. C"));
			Assert.That(address.Element("city").Value, Is.EqualTo("Sampletown"));
			Assert.That(address.Element("state").Value, Is.EqualTo("NJ"));
			Assert.That(address.Element("zip").Value, Is.EqualTo("00000"));
		}
	}
}
