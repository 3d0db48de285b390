/*
 * Checks that a new EquipmentTemplateData already exposes a keyed collection of data points,
 * without it being assigned, and that a value added under a key reads back unchanged.
 */
#region Using Statements
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestEquipmentTemplateData
    {
        [Test]
        public void Test_Data_Points()
        {
            var templateData = new EquipmentTemplateData();
            templateData.EquipmentTemplateDataPoints.Add("note", "Content of the note");
            Assert.AreEqual("Content of the note", templateData.EquipmentTemplateDataPoints["note"]);
        }
    }
}
