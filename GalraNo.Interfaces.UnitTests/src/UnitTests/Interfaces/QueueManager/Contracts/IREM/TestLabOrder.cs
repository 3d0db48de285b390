/*
 * Checks LabOrder's caption, completeness, equivalence and auto-generation candidate flag.
 * Captions number orders from one, while Index counts from zero. Completeness rests on
 * OrderNumber, and equivalence on Index and OrderNumber together. The candidate flag depends on
 * OrderNumber being empty while OriginalPlacerOrderNumber is set.
 */
#region Using Statements

using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestLabOrder
    {
        [Test]
        public void Test_Get_Caption_String()
        {
            var labOrder = new LabOrder {Index = 0};
            // Index 0 gives "Lab Order 1", and Index 4 gives "Lab Order 5".
            Assert.AreEqual(labOrder.GetCaptionString(), "Lab Order 1");

            labOrder.Index = 4;
            Assert.AreEqual(labOrder.GetCaptionString(), "Lab Order 5");
        }
        [Test]
        public void Test_Is_Complete()
        {
           var labOrder1 = new LabOrder {OrderNumber = string.Empty}; 
           Assert.IsFalse(labOrder1.IsComplete);

            labOrder1.OrderNumber = string.Empty;
           Assert.IsFalse(labOrder1.IsComplete);

           labOrder1.OrderNumber = "589";
           Assert.IsTrue(labOrder1.IsComplete);
        }
        [Test]
        public void Test_Is_Equivalent()
        {
            var result1 = new LabOrder {Index = 1, OrderNumber = "654"}; 
            var result2 = new LabOrder {Index = 1, OrderNumber = "654" };

            Assert.IsTrue(result1.IsEquivalent(result2));

            // Equivalence must fail when only Index differs, when only OrderNumber differs, and
            // when both differ.
            result2.Index = 2;
            Assert.IsFalse(result1.IsEquivalent(result2));

            result2.Index = 1;
            result2.OrderNumber = "123";
            Assert.IsFalse(result1.IsEquivalent(result2));

            result2.Index = 3;
            result2.OrderNumber = "123";
            Assert.IsFalse(result1.IsEquivalent(result2));
        }

        [Test]
        public void Test_Is_Candidate_For_Auto_Generation()
        {
            var labOrder1 = new LabOrder {OrderNumber = "564", OriginalPlacerOrderNumber = "6A"};
            var labOrder2 = new LabOrder { OrderNumber = "896", OriginalPlacerOrderNumber = string.Empty };
            var labOrder3 = new LabOrder { OrderNumber = string.Empty, OriginalPlacerOrderNumber = "852" };
            var labOrder4 = new LabOrder { OrderNumber = string.Empty, OriginalPlacerOrderNumber = string.Empty };
            // Only labOrder3 is a candidate: its OrderNumber is empty and its
            // OriginalPlacerOrderNumber is set. An order that already has a number, or has neither
            // value, is not a candidate.
            Assert.IsFalse(labOrder1.IsCandidateForAutoGeneration);
            Assert.IsFalse(labOrder2.IsCandidateForAutoGeneration);
            Assert.IsTrue(labOrder3.IsCandidateForAutoGeneration);
            Assert.IsFalse(labOrder4.IsCandidateForAutoGeneration);
        }
    }
}
