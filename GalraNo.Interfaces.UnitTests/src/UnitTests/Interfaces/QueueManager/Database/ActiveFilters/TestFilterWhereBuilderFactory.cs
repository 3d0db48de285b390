/*
 * Checks which IFilterWhereBuilder the factory picks for a filter. The column names 'AutoMatch
 * Level' and 'Select' get NullFilterWhereBuilder, and a DateTime column gets
 * DateTimeFilterWhereBuilder. 'DOB_Formatted' gets FormattedDOBFilterWhereBuilder, and any other
 * string column gets BaseFilterWhereBuilder. Only the column name and type vary; the filter value
 * is empty in each case.
 */
using System;
using NUnit.Framework;

using GalraNo.Interfaces.QueueManager.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters
{
  [TestFixture]
  internal class TestFilterWhereBuilderFactory
  {
    private FilterWhereBuilderFactory sut = new FilterWhereBuilderFactory();

    [Test]
    public void Test_Create_Filter_Where_Builder_For_AutoMatch_Level_Column()
    {
      IFilterWhereBuilder builder = this.sut.CreateFilterWhereBuilder(new ActiveFilterSummary("AutoMatch Level", "", typeof(string)));
      // GetType is compared exactly, so a subclass of the expected builder would fail this test.
      Assert.AreEqual(builder.GetType(), typeof(NullFilterWhereBuilder));
    }

    [Test]
    public void Test_Create_Filter_Where_Builder_For_Select_Column()
    {
      IFilterWhereBuilder builder = this.sut.CreateFilterWhereBuilder(new ActiveFilterSummary("Select", "", typeof(string)));
      Assert.AreEqual(builder.GetType(), typeof(NullFilterWhereBuilder));
    }

    [Test]
    public void Test_Create_Filter_Where_Builder_For_DateTime_Column()
    {
      // The name 'Anything' shows that the DateTime choice rests on the column type, not on the
      // column name.
      IFilterWhereBuilder builder = this.sut.CreateFilterWhereBuilder(new ActiveFilterSummary("Anything", "", typeof(DateTime)));
      Assert.AreEqual(builder.GetType(), typeof(DateTimeFilterWhereBuilder));
    }

    [Test]
    public void Test_Create_Filter_Where_Builder_For_DOB_Formatted_Column()
    {
      IFilterWhereBuilder builder = this.sut.CreateFilterWhereBuilder(new ActiveFilterSummary("DOB_Formatted", "", typeof(string)));
      Assert.AreEqual(builder.GetType(), typeof(FormattedDOBFilterWhereBuilder));
    }

    [Test]
    public void Test_Create_Filter_Where_Builder_For_Base_Column()
    {
      // Same name as the DateTime case but typed as string, so the fallback builder is expected.
      IFilterWhereBuilder builder = this.sut.CreateFilterWhereBuilder(new ActiveFilterSummary("Anything", "", typeof(string)));
      Assert.AreEqual(builder.GetType(), typeof(BaseFilterWhereBuilder));
    }
  }
}
