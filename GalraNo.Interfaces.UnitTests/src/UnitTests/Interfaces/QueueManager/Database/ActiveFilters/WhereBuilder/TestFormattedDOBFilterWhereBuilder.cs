/*
 * Checks that the formatted date-of-birth filter builder returns an empty WHERE fragment when the
 * filter value is null or empty. For a month/day/year value, it checks that the builder returns
 * three LIKE clauses joined by AND on q.date_of_birth.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
    using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
    using GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder;
    using NUnit.Framework;

    [TestFixture]
    public class TestFormattedDOBFilterWhereBuilder
    {
        [Test]
        public void Test_Null_Filter_Value_Returns_Empty()
        {
            var builder = new FormattedDOBFilterWhereBuilder(new ActiveFilterSummary("fieldAlias", null, typeof(string)));

            Assert.AreEqual(builder.GetWhereStatement(), string.Empty);
        }

        [Test]
        public void Test_Empty_Filter_Value_Returns_Empty()
        {
            var builder = new FormattedDOBFilterWhereBuilder(new ActiveFilterSummary("fieldAlias", string.Empty, typeof(string)));

            Assert.AreEqual(builder.GetWhereStatement(), string.Empty);
        }

        [Test]
        public void Test_Get_Where_Statement()
        {
            // With "12/25/1985", the clauses need an eight-character value with 12 as characters
            // five and six, ending in 25 and starting with 1985. Because the comparison is an
            // exact string match, the doubled and trailing spaces are part of the contract.
            var builder = new FormattedDOBFilterWhereBuilder(new ActiveFilterSummary("DOB_Formatted", "12/25/1985", typeof(string)));

            Assert.AreEqual(builder.GetWhereStatement(), "(q.date_of_birth LIKE '____12__')  AND (q.date_of_birth LIKE '%25')  AND (q.date_of_birth LIKE '1985%') ");
        }
    }
}
