/*
 * Checks Location, whose completeness, caption and equivalence are all expected to depend on
 * LocationId alone.
 */
#region Using Statements
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestLocation
    {
        [Test]
        public void Test_Is_Complete()
        {
            var location = new Location
                               {
                                   LocationId = "585"
                               };
            Assert.IsTrue(location.IsComplete);
            // Clearing LocationId on the same instance makes it incomplete, so completeness
            // reflects the current value.
            location.LocationId = string.Empty;
            Assert.IsFalse(location.IsComplete);
        }
        [Test]
        public void Test_Get_Caption_String()
        {
            var location = new Location
            {
                LocationId = "585"
            };
            Assert.AreEqual(location.LocationId, location.GetCaptionString());
            location.LocationId = string.Empty;
            // With an empty LocationId the caption is also empty, with no fallback text.
            Assert.AreEqual(location.LocationId, location.GetCaptionString());
        }

        [Test]
        public void Test_Is_Equivalent()
        {
            var result1 = new Location
            {
                LocationId = "585"
            };
            var result2 = new Location
            {
                LocationId = "585"
            };
            var result3 = new Location
            {
                LocationId = "888"
            };
            // Separate instances with equal LocationId values are equivalent, and one with a
            // different LocationId is not.
            Assert.IsTrue(result1.IsEquivalent(result2));
            Assert.IsFalse(result1.IsEquivalent(result3));
        }
    }
}
