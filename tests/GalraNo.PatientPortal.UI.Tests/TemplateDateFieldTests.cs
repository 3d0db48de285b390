using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.UI;
using GalraNo.NextMD.Templates;
using System.Windows.Forms;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // The date field of an online form template (011's NextMDTemplateUIControlDate).
    public class TemplateDateFieldTests
    {
        [Fact]
        public void AnEightCharacterDateWithSlashesIsShownAsThatDate()
        {
            EMRTemplateField field = new EMRTemplateField();
            field.Id = "date1";
            field.FontName = "Arial";
            field.FontSize = "10";
            NextMDTemplateUIControlDate date = new NextMDTemplateUIControlDate(field, new TemplateSettings(string.Empty, 0, 0));

            date.SetValue("1/5/2024");

            Assert.Equal("01/05/2024", ((TextBox)date.Control).Text);
        }
    }
}
