/*
 * Checks LabPanel's caption, its test-id emptiness and validity checks, and its equivalence. It
 * also checks that the constructor rejects negative values for its two integer arguments.
 */
#region Using Statements

using System;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestLabPanel
    {
        [Test]
        public void Test_Get_Caption_String()
        {
            var panel = new LabPanel();
            // The expected caption is built from the panel's own PanelIndex plus one, so the
            // assertion holds whatever default index a parameterless panel gets.
            string value = string.Format("Lab Test {0}", panel.PanelIndex + 1);
            Assert.AreEqual(value, panel.GetCaptionString());
        }
        [Test]
        public void Test_IsGalraNoTestIdEmpty()
        {
            var panel = new LabPanel();
            // A panel from the parameterless constructor is expected to report an empty test id.
            Assert.IsTrue(panel.IsGalraNoTestIdEmpty());
        }
        [Test]
        public void Test_IsGalraNoTestIdValid()
        {
            // Sets Description, NgOrderedTestId and UserFriendlyTestId together, so this test does
            // not separate which of them the validity check needs.
            var panel = new LabPanel("LabOrderNum", 0, 0)
                            {
                                Description = "Test Desc",
                                NgOrderedTestId = "NgTestId",
                                UserFriendlyTestId = "UFT"
                            };

            Assert.IsTrue(panel.IsGalraNoTestIdValid());
        }

        [Test]
        public void Test_IsEquivalent()
        {
            var panel1 = new LabPanel("LabOrderNum", 0, 0)
                             {Description = "test", NgOrderedTestId = "TestId", UserFriendlyTestId = "UFT"};
            // The panels differ only in the second constructor argument, 0 versus 1, yet must be
            // equivalent. That argument is therefore left out of the comparison.
            var panel2 = new LabPanel("LabOrderNum", 1, 0)
                             {Description = "test", NgOrderedTestId = "TestId", UserFriendlyTestId = "UFT"};
                       
            Assert.IsTrue(panel1.IsEquivalent(panel2));

        }

        [Test]
        [ExpectedException(typeof (ArgumentOutOfRangeException))]
        public void Test_Lab_Index_Out_of_Range_Exception()
        {
            // A negative second argument must throw ArgumentOutOfRangeException. The next test
            // expects the same for a negative third argument.
            new LabPanel("5", -1, 2);
        }

        [Test]
        [ExpectedException(typeof(ArgumentOutOfRangeException))]
        public void Test_Lab_Panel_Index_Out_of_Range_Exception()
        {
            new LabPanel("5", 1, -1);
        }
    }
}
