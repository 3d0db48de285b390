/*
 * Checks that GetQuestionString uses "this row" for a count of 1 and "these N rows", with the
 * number embedded, for larger counts.
 */
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.UI
{
    [TestFixture]
    public class TestOrphanConfirmInput
    {
        #region Tests

        [Test]
        public void Test_Get_Question_String()
        {
            // The singular wording carries no number at all.
            Assert.AreEqual("Are you sure you wish to orphan this row?", GalraNo.Interfaces.QueueManager.UI.OrphanConfirmInput.GetQuestionString(1));
            Assert.AreEqual("Are you sure you wish to orphan these 2 rows?", GalraNo.Interfaces.QueueManager.UI.OrphanConfirmInput.GetQuestionString(2));
            Assert.AreEqual("Are you sure you wish to orphan these 10 rows?", GalraNo.Interfaces.QueueManager.UI.OrphanConfirmInput.GetQuestionString(10));
        }
        #endregion Tests
    }
}
