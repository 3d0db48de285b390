/*
 * Checks that the filter builder built with no arguments returns an empty WHERE fragment, so it
 * adds no condition to a query.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
    using GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder;
    using NUnit.Framework;

    [TestFixture]
    public class TestNullFilterWhereBuilder
    {
        [Test]
        public void Test_Null_Filter_Where_Builder()
        {
            var builder = new NullFilterWhereBuilder();

            Assert.AreEqual(string.Empty, builder.GetWhereStatement());
        }
    }
}
