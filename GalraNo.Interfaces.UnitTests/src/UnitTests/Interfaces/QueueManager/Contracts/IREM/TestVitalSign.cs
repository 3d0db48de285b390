/*
 * Checks that a new VitalSign comes with a usable keyed collection of readings and returns a value
 * added under a key such as "BP".
 */
#region Using Statements
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestVitalSign
    {
        [Test]
        public void Test_Data_Points()
        {
            var vitalSign = new VitalSign();
            vitalSign.VitalSignsDataPoints.Add("BP", "120/70");
            Assert.AreEqual("120/70", vitalSign.VitalSignsDataPoints["BP"]);
        }
    }
}
