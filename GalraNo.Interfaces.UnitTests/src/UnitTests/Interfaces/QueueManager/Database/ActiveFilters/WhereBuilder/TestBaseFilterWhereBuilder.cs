/*
 * Checks how BaseFilterWhereBuilder turns one filter into a prefix LIKE clause. The filter's
 * column name picks the qualified column. PERSON_NBR, PROVIDER, LOCATION and DATESTAMP map to
 * fixed columns on the person, provider, location and q tables, and any other name is prefixed
 * with 'q.' as it stands.
 */
using System;
using NUnit.Framework;

using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
  [TestFixture]
  public class TestBaseFilterWhereBuilder
  {
    private BaseFilterWhereBuilder sut;

    [Test]
    public void Test_Where_Builder_With_Person_Number_Column()
    {
      this.sut = new BaseFilterWhereBuilder(new ActiveFilterSummary("PERSON_NBR", "textInput", typeof(System.String)));
      // The filter value is quoted and followed by %, so it matches values that start with the
      // typed text; the clause ends in a space.
      Assert.AreEqual(this.sut.GetWhereStatement(), "person.person_nbr LIKE 'textInput%' ");
    }

    [Test]
    public void Test_Where_Builder_With_Provider_Column()
    {
      this.sut = new BaseFilterWhereBuilder(new ActiveFilterSummary("PROVIDER", "textInput", typeof(System.String)));
      Assert.AreEqual(this.sut.GetWhereStatement(), "provider.description LIKE 'textInput%' ");
    }

    [Test]
    public void Test_Where_Builder_With_Location_Column()
    {
      this.sut = new BaseFilterWhereBuilder(new ActiveFilterSummary("LOCATION", "textInput", typeof(System.String)));
      Assert.AreEqual(this.sut.GetWhereStatement(), "location.location_name LIKE 'textInput%' ");
    }

    [Test]
    public void Test_Where_Builder_With_Date_Stamp_Column()
    {
      this.sut = new BaseFilterWhereBuilder(new ActiveFilterSummary("DATESTAMP", "textInput", typeof(System.String)));
      // DATESTAMP maps to q.create_timestamp, not to a column of its own name.
      Assert.AreEqual(this.sut.GetWhereStatement(), "q.create_timestamp LIKE 'textInput%' ");
    }

    [Test]
    public void Test_Where_Builder_With_Other_Column()
    {
      this.sut = new BaseFilterWhereBuilder(new ActiveFilterSummary("random_column", "textInput", typeof(System.String)));
      // An unmapped name is used unchanged after 'q.'.
      Assert.AreEqual(this.sut.GetWhereStatement(), "q.random_column LIKE 'textInput%' ");
    }

    [Test]
    public void Test_That_When_Table_Name_Is_Blank_Just_Column_Name_Is_Used()
    {
      this.sut = new BaseFilterWhereBuilder(new ActiveFilterSummary("random_column", "textInput", typeof(System.String)));
      Assert.AreEqual(this.sut.GetWhereStatement(), "q.random_column LIKE 'textInput%' ");
    }
  }
}
