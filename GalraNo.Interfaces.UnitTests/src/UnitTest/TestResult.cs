/*
 * Plain string holders for test outcomes: a value with its database summary, and an expected and
 * actual pair with a message.
 */
namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Test Result for DatabaseSummary validations
    /// </summary>
    public class TestDBResult
    {
        public string Value { get; set; }
        public string DatabaseSummary { get; set; }
    }

    public class ExpectedVsActualResult
    {
        public string Expected { get; set; }
        public string Actual { get; set; }
        public string Message { get; set; }
    }

}
