using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.UI;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // The focus-lost triggers of an online form template's fields (011's GaldaRelTemplateUIControl.RenderTriggers).
    public class TemplateTriggerTests
    {
        private static GaldaRelTemplateField TextField(string id, string tableName, string name)
        {
            GaldaRelTemplateField field = new GaldaRelTemplateField();
            field.Id = id;
            field.TableName = tableName;
            field.Name = name;
            field.FieldType = "TEXT";
            field.FontName = "Arial";
            field.FontSize = "10";
            return field;
        }

        private static GaldaRelPatientTemplateData RenderTriggers(GaldaRelTemplate template, out GaldaRelTemplateUIControlArray controls)
        {
            GaldaRelPatientTemplateData data = new GaldaRelPatientTemplateData();
            data.Data = "<form><vitals><weight>80</weight></vitals></form>";
            controls = new GaldaRelTemplateUIControlArray(template, new TemplateSettings(string.Empty, 0, 0));
            ((GaldaRelTemplateUIControl)controls[0]).RenderTriggers(ref controls, ref template, ref data);
            return data;
        }

        [Fact]
        public void AHideTriggerWhoseConditionHoldsHidesItsTarget()
        {
            GaldaRelTemplateField weight = TextField("weight1", "vitals", "weight");
            weight.Triggers.Add(new GaldaRelTriggerBase
            {
                Event = EMRTriggerEvent.FocusLost,
                Action = EMRTriggerAction.HideField,
                Target = "notes",
                Condition = "vitals.weight > 50"
            });
            GaldaRelTemplate template = new GaldaRelTemplate();
            template.Fields.Add(weight);
            template.Fields.Add(TextField("notes1", "notes", "text"));
            GaldaRelTemplateUIControlArray controls;

            RenderTriggers(template, out controls);

            Assert.False(((GaldaRelTemplateUIControl)controls[1]).Control.Enabled);
        }

        [Fact]
        public void APopulateOfAFieldNotOnTheFormStoresTheResultUnderTheTargetName()
        {
            GaldaRelTemplateField weight = TextField("weight1", "vitals", "weight");
            weight.Triggers.Add(new GaldaRelTriggerBase
            {
                Event = EMRTriggerEvent.FocusLost,
                Action = EMRTriggerAction.Populate,
                Target = "vitals.bmi",
                FieldValue = "vitals.weight / 4"
            });
            GaldaRelTemplate template = new GaldaRelTemplate();
            template.Fields.Add(weight);
            GaldaRelTemplateUIControlArray controls;

            GaldaRelPatientTemplateData data = RenderTriggers(template, out controls);

            Assert.Equal("20", data.DataTables.GetValue("vitals.bmi"));
        }
    }
}
