/*
 * Checks ExternalSystem: completeness follows a non-empty Id, the caption equals Name, and
 * equivalence compares Id.
 */
#region Using Statements
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestExternalSystem
    {
        [Test]
        public void Test_Is_Complete()
        {

            var es = new ExternalSystem {Id= string.Empty};
            Assert.IsFalse(es.IsComplete);
            // The same instance turns complete once Id is set, so completeness reflects the
            // current Id rather than the one at construction.
            es.Id = "5";
            Assert.IsTrue(es.IsComplete);
        }
        [Test]
        public void Test_Get_Caption_String()
        {

            var es = new ExternalSystem {Name = "Trevor"};
            Assert.AreEqual(es.GetCaptionString(), es.Name);
        }
        [Test]
        public void Test_Is_Equivalent()
        {
            var es1 = new ExternalSystem {Id = "5"};
            var es2 = new ExternalSystem {Id = "5"};
            var es3 = new ExternalSystem {Id = "6"};

            // Two separate instances with the same Id are equivalent, so the comparison is by
            // value, not by reference.
            Assert.IsTrue(es1.IsEquivalent(es2));
            Assert.IsFalse(es1.IsEquivalent(es3));
        }
    }
}
