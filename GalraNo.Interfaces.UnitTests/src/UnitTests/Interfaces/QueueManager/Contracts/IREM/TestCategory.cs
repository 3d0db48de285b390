/*
 * Checks Category, built through its constructor taking an Id and an original value, for
 * completeness, caption and equivalence.
 */
#region Using Statements
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestCategory
    {
        [Test]
        public void Test_Is_Complete()
        {
            var cat1 = new Category("Id", "OriginalCategory");
            Assert.IsTrue(cat1.IsComplete);

            // An empty original value still counts as complete. Only an empty Id makes the
            // category incomplete, as the next case shows.
            cat1 = new Category("Id", string.Empty);
            Assert.IsTrue(cat1.IsComplete);

            cat1 = new Category(string.Empty, "OriginalCategory");
            Assert.IsFalse(cat1.IsComplete);
        }
        [Test]
        public void Test_Get_Caption_String()
        {
            var cat1 = new Category("Id", "OriginalCategory");
            var cat2 = new Category("Id", string.Empty);
            // The caption is expected to equal the original value, even when that value is empty.
            Assert.AreEqual(cat1.OriginalValue, cat1.GetCaptionString());
            Assert.AreEqual(cat2.OriginalValue, cat2.GetCaptionString());
        }
        [Test]
        public void Test_Is_IRem_Equivalent()
        {
            var  cat1 = new Category("Id", "OriginalCategory");
            var  cat2 = new Category("Id", string.Empty);
            var  cat3 = new Category("Di", "OriginalCategory");
            Assert.IsTrue(cat1.IsEquivalent(cat1));
            // Equivalence compares only Id. cat2 has an empty original value yet matches cat1,
            // while cat3 has a different Id and does not.
            Assert.IsTrue(cat1.IsEquivalent(cat2));
            Assert.IsFalse(cat1.IsEquivalent(cat3));
        }
    }
}
