/*
 * Checks that DateTimeFilterWhereBuilder yields the same where statement as a
 * DateTimeWildcardSQLConstructor built from the same filter's table name, column name and value.
 * The test therefore tracks that constructor's output rather than a fixed SQL string.
 */
using System;
using System.Data.SqlClient;

using NUnit.Framework;

using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;


namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
  [TestFixture]
  public class TestDateTimeFilterWhereBuilder
  {
    [Test]
    public void Test_Date_Time_Filter_Where_Builder()
    {
      ActiveFilterSummary filter = new ActiveFilterSummary("fieldAlias", "12/02/1980", typeof(DateTime));
      DateTimeFilterWhereBuilder builder = new DateTimeFilterWhereBuilder(filter);

      DateTimeWildcardSQLConstructor sqlConstructor = new DateTimeWildcardSQLConstructor(filter.TableName, filter.ColumnName, filter.FilterValue);

      // The call goes through the BaseFilterWhereBuilder type, as it would for callers that hold
      // the builder as that type.
      Assert.AreEqual(((BaseFilterWhereBuilder)builder).GetWhereStatement(), sqlConstructor.WhereStatement);
    }
  }
}
