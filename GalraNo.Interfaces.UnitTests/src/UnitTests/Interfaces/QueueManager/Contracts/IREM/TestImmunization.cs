/*
 * Checks that the Immunization caption labels CodeText and Amount and puts UnitsCode after the
 * amount, with single spaces between the parts.
 */
#region Usng STatements

using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestImmunization
    {
        [Test]
        public void Test_Get_Caption_String()
        {
            var immunization = new Immunization
                                   {
                                       CodeText = "SomeCodeText",
                                       Amount = "SomeAmount",
                                       UnitsCode = "SomeUnitsCode"
                                   };

            Assert.AreEqual(immunization.GetCaptionString(), "CodeText: SomeCodeText Amount: SomeAmount SomeUnitsCode");
        }
    }
}
