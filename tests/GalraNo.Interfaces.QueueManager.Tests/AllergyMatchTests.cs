using System.Collections.Generic;
using System.Xml;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using Xunit;

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// Allergy matching as the holding tank's editor applies it: a matched allergy replaces the message's allergy
    /// at its index, counted across all encounters of the iREM.
    /// </summary>
    public class AllergyMatchTests
    {
        [Fact]
        public void ChangeAllergy_ReplacesAnAllergyOfTheSecondEncounterWithinThatEncounter()
        {
            string message = "<iREM><encounters>" +
                "<encounter><allergies><allergy><code>A1</code></allergy></allergies></encounter>" +
                "<encounter><allergies><allergy><code>B1</code></allergy></allergies></encounter>" +
                "</encounters></iREM>";
            var editor = new IRemEditor(message, new LogWriterWrapper(Logger.DefaultLogTarget));

            editor.ChangeAllergy("1", new List<Allergy> { new Allergy { Code = "B2", TypeId = "1" } });

            var result = new XmlDocument();
            result.LoadXml(editor.IRemXml);
            XmlNodeList encounters = result.SelectNodes("//iREM/encounters/encounter");
            Assert.Equal("A1", encounters[0].SelectSingleNode("allergies").InnerText);
            Assert.Equal("B2", encounters[1].SelectSingleNode("allergies/allergy/code").InnerText);
            Assert.Equal(1, encounters[1].SelectNodes("allergies/allergy").Count);
        }
    }
}
