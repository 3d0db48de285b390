/*
 * Checks how the 5.7.15 upgrade relocates location identifiers in an iREM XML document, with one
 * NUnit fixture per input scenario. Every fixture derives from When_upgrading_to_FiveSeven15,
 * which supplies the shared irem document and the EncounterAt, LocationId, IsDeleted and
 * ExternalLocationId helpers. A fixture that needs different input overrides SetupIrem to strip
 * locationID, extLocationID or isDeleted from the loaded document. The assertions then expect each
 * old value under a new location/id element, with isDeleted and externalID carried as attributes
 * of that id.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using NUnit.Framework;
using GalraNo.Interfaces.IREMUpgrade.UpgradeUnits;
using GalraNo.Hie.TestFramework;
using GalraNo.Hie.Configuration.ProgressReporters;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade.TestFiveSeven15UpgradeUnit
{
  #region When_all_locationIDs_are_set

  /// <summary>
  /// Runs on input with every location source present; literals such as 1234 and 5678 for the first
  /// encounter come straight from the input document, so changing that document means changing
  /// these expected values.
  /// </summary>
  [TestFixture]
  public class When_all_locationIDs_are_set : When_upgrading_to_FiveSeven15
  {
    [Test]
    public void Should_move_encounter_locationID_to_new_location_id()
    {
      // XPath positions are 1-based, so encounter[1] and encounter[2] are the first two
      // encounters; XPathSelectElement returns null for a missing node, so an absent location/id
      // fails with a NullReferenceException rather than an assertion message.
      irem.XPathSelectElement("/iREM/encounters/encounter[1]/location/id").Value.ShouldBeEqualTo("1234");
      irem.XPathSelectElement("/iREM/encounters/encounter[2]/location/id").Value.ShouldBeEqualTo("8888");
    }

    [Test]
    public void Should_move_encounter_locationID_isDeleted_attribute_to_new_location_id_isDeleted_attribute()
    {
      irem.XPathSelectElement("/iREM/encounters/encounter[1]/location/id").Attribute("isDeleted").Value.ShouldBeEqualTo("false");
      // The flag is checked with both values, false and true, so a mapping that drops the
      // attribute or fills in a fixed default cannot pass both lines.
      irem.XPathSelectElement("/iREM/encounters/encounter[2]/location/id").Attribute("isDeleted").Value.ShouldBeEqualTo("true");
    }
    
    [Test]
    public void Should_move_encounter_extLocationID_to_new_location_id_externalID_attribute()
    {
      irem.XPathSelectElement("/iREM/encounters/encounter[1]/location/id").Attribute("externalID").Value.ShouldBeEqualTo("5678");
      irem.XPathSelectElement("/iREM/encounters/encounter[2]/location/id").Attribute("externalID").Value.ShouldBeEqualTo("9999");
    }

    [Test]
    public void Should_move_labOrder_locationID_to_new_location_id()
    {
      // Labs, procedures and financial transactions are each read from a different encounter, so
      // the input must keep these child lists in the encounters that EncounterAt picks for 2, 3
      // and 4.
      this.EncounterAt(2).XPathSelectElement("labs/labOrder[1]/location/id").Value.ShouldBeEqualTo("111");
      this.EncounterAt(2).XPathSelectElement("labs/labOrder[2]/location/id").Value.ShouldBeEqualTo("222");
    }

    [Test]
    public void Should_move_procedure_locationID_to_new_location_id()
    {
      this.EncounterAt(3).XPathSelectElement("procedures/procedure[1]/location/id").Value.ShouldBeEqualTo("333");
      this.EncounterAt(3).XPathSelectElement("procedures/procedure[2]/location/id").Value.ShouldBeEqualTo("444");
    }

    [Test]
    public void Should_move_financialTransaction_locationID_to_new_location_id()
    {
      this.EncounterAt(4).XPathSelectElement("financialTransactions/financialTransaction[1]/location/id").Value.ShouldBeEqualTo("555");
      this.EncounterAt(4).XPathSelectElement("financialTransactions/financialTransaction[2]/location/id").Value.ShouldBeEqualTo("666");
    }

    [Test]
    public void Should_move_scheduleActivity_locationResource_location_locationID_to_new_location_id()
    {
      // Schedule activity locations sit outside any encounter and are queried from the document
      // root.
      irem.XPathSelectElement("/iREM/scheduleActivity/locationResources/locationResource[1]/location/id").Value.ShouldBeEqualTo("777");
      irem.XPathSelectElement("/iREM/scheduleActivity/locationResources/locationResource[2]/location/id").Value.ShouldBeEqualTo("888");
    }

    [Test]
    public void Should_move_scheduleActivity_locationResource_location_extLocationID_to_new_location_id_externalID_attribute()
    {
      irem.XPathSelectElement("/iREM/scheduleActivity/locationResources/locationResource[1]/location/id").Attribute("externalID").Value.ShouldBeEqualTo("aaa");
      irem.XPathSelectElement("/iREM/scheduleActivity/locationResources/locationResource[2]/location/id").Attribute("externalID").Value.ShouldBeEqualTo("bbb");
    }

    [Test]
    public void Should_move_masterFile_location_locationID_to_new_location_id()
    {
      // Master-file entries are already location elements, so the new id sits directly under each
      // one, one level shallower than the location/id paths used elsewhere.
      irem.XPathSelectElement("/iREM/masterFiles/locations/location[1]/id").Value.ShouldBeEqualTo("999");
      irem.XPathSelectElement("/iREM/masterFiles/locations/location[2]/id").Value.ShouldBeEqualTo("1010");
    }
  }

  #endregion

  #region When_no_locationIDs_are_set

  [TestFixture]
  public class When_no_locationIDs_are_set : When_upgrading_to_FiveSeven15
  {
    /// <summary>
    /// The descendant (//) queries remove every locationID and extLocationID element and every
    /// isDeleted attribute anywhere in the document. XPathEvaluate returns object, so the result is
    /// cast to IEnumerable and then to XAttribute before Remove detaches each attribute. The empty
    /// expectations below depend on these edits being applied before the upgrade runs.
    /// </summary>
    public override void SetupIrem()
    {
      irem.XPathSelectElements("//locationID").Remove();
      irem.XPathSelectElements("//extLocationID").Remove();
      ((System.Collections.IEnumerable)irem.XPathEvaluate("//@isDeleted")).Cast<XAttribute>().Remove();
    }

    [Test]
    public void Should_set_empty_encounter_location_id()
    {
      // Expecting string.Empty rather than a missing node means the upgrade must still create each
      // location/id element when there is no source value; only its text is empty.
      irem.XPathSelectElement("/iREM/encounters/encounter[1]/location/id").Value.ShouldBeEqualTo(string.Empty);
      irem.XPathSelectElement("/iREM/encounters/encounter[2]/location/id").Value.ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_set_empty_labOrder_location_id()
    {
      this.EncounterAt(2).XPathSelectElement("labs/labOrder[1]/location/id").Value.ShouldBeEqualTo(string.Empty);
      this.EncounterAt(2).XPathSelectElement("labs/labOrder[2]/location/id").Value.ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_set_empty_procedure_location_id()
    {
      this.EncounterAt(3).XPathSelectElement("procedures/procedure[1]/location/id").Value.ShouldBeEqualTo(string.Empty);
      this.EncounterAt(3).XPathSelectElement("procedures/procedure[2]/location/id").Value.ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_set_empty_financialTransaction_location_id()
    {
      this.EncounterAt(4).XPathSelectElement("financialTransactions/financialTransaction[1]/location/id").Value.ShouldBeEqualTo(string.Empty);
      this.EncounterAt(4).XPathSelectElement("financialTransactions/financialTransaction[2]/location/id").Value.ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_set_empty_scheduleActivity_locationResource_location_id()
    {
      irem.XPathSelectElement("/iREM/scheduleActivity/locationResources/locationResource[1]/location/id").Value.ShouldBeEqualTo(string.Empty);
      irem.XPathSelectElement("/iREM/scheduleActivity/locationResources/locationResource[2]/location/id").Value.ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_not_set_masterFile_location_id()
    {
      // Despite the test name, this asserts that the master-file id element exists with empty
      // text, since a missing element would make Value throw.
      irem.XPathSelectElement("/iREM/masterFiles/locations/location[1]/id").Value.ShouldBeEqualTo(string.Empty);
      irem.XPathSelectElement("/iREM/masterFiles/locations/location[2]/id").Value.ShouldBeEqualTo(string.Empty);
    }
  }

  #endregion

  #region When_encounter_locationID_and_externalID_set

  [TestFixture]
  public class When_encounter_locationID_and_externalID_set : When_upgrading_to_FiveSeven15
  {
    [Test]
    public void Should_move_locationID_to_new_id_node()
    {
      LocationId(0).ShouldBeEqualTo("1234");
      LocationId(1).ShouldBeEqualTo("8888");
    }

    [Test]
    public void Should_move_locationID_isDeleted_attribute()
    {
      IsDeleted(0).ShouldBeEqualTo("false");
      IsDeleted(1).ShouldBeEqualTo("true");
    }

    [Test]
    public void Should_move_extLocationID_to_externalId_attribute()
    {
      ExternalLocationId(0).ShouldBeEqualTo("5678");
      ExternalLocationId(1).ShouldBeEqualTo("9999");
    }
    
    /// <summary>
    /// The empty override leaves the loaded document unchanged, so these index-based helpers repeat
    /// the first fixture's expectations; index 0 here matches XPath encounter[1], since both yield
    /// 1234.
    /// </summary>
    public override void SetupIrem()
    {
    }
  }

  #endregion

  #region When_encounter_locationID_not_set

  [TestFixture]
  public class When_encounter_locationID_not_set : When_upgrading_to_FiveSeven15
  {
    public override void SetupIrem()
    {
      // Removes locationID from only the first encounter. Because isDeleted is an attribute of
      // that element, as the fixture further down shows, the flag goes with it, so LocationId(0)
      // and IsDeleted(0) are both expected empty while extLocationID still moves. The Element
      // chain throws if any named element is absent.
      irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(0).Element("locationID").Remove();
    }

    [Test]
    public void Should_move_extLocationID()
    {
      ExternalLocationId(0).ShouldBeEqualTo("5678");
    }

    [Test]
    public void Should_not_set_isDeleted()
    {
      IsDeleted(0).ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_not_set_LocationId()
    {
      LocationId(0).ShouldBeEqualTo(string.Empty);
    }
  }

  #endregion

  #region When_encounter_extLocationID_not_set

  [TestFixture]
  public class When_encounter_extLocationID_not_set : When_upgrading_to_FiveSeven15
  {
    public override void SetupIrem()
    {
      // Only the external id is dropped; the first encounter's locationID and its isDeleted flag
      // must still migrate unchanged.
      irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(0).Element("extLocationID").Remove();
    }

    [Test]
    public void Should_not_set_extLocationID()
    {
      ExternalLocationId(0).ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_move_isDeleted()
    {
      IsDeleted(0).ShouldBeEqualTo("false");
    }

    [Test]
    public void Should_move_LocationId()
    {
      LocationId(0).ShouldBeEqualTo("1234");
    }
  }

  #endregion

  #region When_encounter_locationIdisDeleted_not_set

  [TestFixture]
  public class When_encounter_locationIdisDeleted_not_set : When_upgrading_to_FiveSeven15
  {
    public override void SetupIrem()
    {
      // Strips just the isDeleted attribute and keeps locationID, which isolates the flag: 1234
      // must still move, and IsDeleted(0) is expected empty rather than defaulting to false.
      irem.Element("iREM").Element("encounters").Elements("encounter").ElementAt(0).Element("locationID").Attribute("isDeleted").Remove();
    }

    [Test]
    public void Should_move_extLocationID()
    {
      ExternalLocationId(0).ShouldBeEqualTo("5678");
    }

    [Test]
    public void Should_not_set_isDeleted()
    {
      IsDeleted(0).ShouldBeEqualTo(string.Empty);
    }

    [Test]
    public void Should_move_LocationId()
    {
      LocationId(0).ShouldBeEqualTo("1234");
    }
  }

  #endregion
}
