/*
 * Checks that BatchStateHelper.GetStateFromString maps state names to QuaviNiatryState.State
 * values without regard to letter case, and that an unknown name raises an exception.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Core
{
    [TestFixture]
    public class TestBatchStateHelper
    {
        [Test]
        public void Test_Get_State_From_String()
        {
            // Mixed casings such as "SuccesS" and "fAILed" show the lookup ignores case, and each
            // of these five names resolves to the enum member spelled the same way.
            Assert.AreEqual(BatchStateHelper.GetStateFromString("new"), QuaviNiatryState.State.New);
            Assert.AreEqual(BatchStateHelper.GetStateFromString("INPROCESS"), QuaviNiatryState.State.InProcess);
            Assert.AreEqual(BatchStateHelper.GetStateFromString("SuccesS"), QuaviNiatryState.State.Success);
            Assert.AreEqual(BatchStateHelper.GetStateFromString("Finished"), QuaviNiatryState.State.Finished);
            Assert.AreEqual(BatchStateHelper.GetStateFromString("fAILed"), QuaviNiatryState.State.Failed);
        }

        /// <summary>
        /// ExpectedException with no type argument lets the test pass for any exception the parse
        /// throws.
        /// </summary>
        [Test]
        [ExpectedException]
        public void Test_Get_State_From_String_Throws_Exception()
        {
            BatchStateHelper.GetStateFromString("Soon");
        }
    }
}
