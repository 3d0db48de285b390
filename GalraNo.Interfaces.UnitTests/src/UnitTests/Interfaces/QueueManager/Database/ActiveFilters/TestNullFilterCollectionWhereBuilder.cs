/*
 * Checks that NullFilterCollectionWhereBuilder, given an empty list of ActiveFilterSummary,
 * produces an empty where statement.
 */
using NUnit.Framework;

using GalraNo.Interfaces.QueueManager.Database.ActiveFilters;


namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters
{
  [TestFixture]
  public class TestNullFilterCollectionWhereBuilder
  {
    private NullFilterCollectionWhereBuilder sut = new NullFilterCollectionWhereBuilder();    
    
    [Test]
    public void Test_Get_Where_Statement()
    {
      Assert.AreEqual(this.sut.GetWhereStatement(new System.Collections.Generic.List<GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.ActiveFilterSummary>()), string.Empty);
    }
  }
}
