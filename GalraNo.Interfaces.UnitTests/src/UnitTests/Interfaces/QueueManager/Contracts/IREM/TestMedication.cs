/*
 * Checks Medication, whose string Index is expected to be treated as a number for the caption. Its
 * equivalence compares Index and NdcID.
 */
#region Using Statements

using System;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestMedication
    {
        [Test]
        public void Test_Get_Caption_String()
        {
            var medication = new Medication {Index = "2"};
            // Index "2" gives "Medication 3" and Index "5" gives "Medication 6", so the text value
            // is read as a number and incremented.
            Assert.AreEqual("Medication 3", medication.GetCaptionString());

            medication.Index = "5";
            Assert.AreEqual("Medication 6", medication.GetCaptionString());
        }

        [Test]
        public void Test_Is_Equivalent()
        {
            var medication = new Medication {Index = "2", NdcID = "59"};
            var result = new Medication {Index = "2", NdcID = "59"};

            Assert.IsTrue(medication.IsEquivalent(result));

            // Equivalence must fail when Index differs, when NdcID differs, and when both differ.
            result.Index = "3";
            Assert.IsFalse(medication.IsEquivalent(result));

            result.Index = medication.Index;
            result.NdcID = "62";
            Assert.IsFalse(medication.IsEquivalent(result));

            result.Index = "3";
            Assert.IsFalse(medication.IsEquivalent(result));
        }
    }
}
