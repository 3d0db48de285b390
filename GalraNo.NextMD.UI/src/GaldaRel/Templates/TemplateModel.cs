using System;
using System.Collections.Generic;
using System.Drawing;
using System.Xml.Serialization;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>How a template field's text is aligned (the fc names are the template file's, the others the screens').</summary>
    public enum TemplateFieldJustification
    {
        fcLeft,
        fcRight,
        fcCenter,
        Left = fcLeft,
        Right = fcRight,
        Center = fcCenter
    }

    /// <summary>When a field's trigger runs.</summary>
    public enum EMRTriggerEvent
    {
        FocusLost,
        ValueChanged,
        UponRetrieve,
        UponSave
    }

    /// <summary>What a field's trigger does to its target fields.</summary>
    public enum EMRTriggerAction
    {
        HideField,
        ShowField,
        Populate
    }

    /// <summary>A field of an EHR template: where it stands, how it looks, what it holds.</summary>
    [Serializable]
    public class EMRTemplateField
    {
        public EMRTemplateField()
        {
            Id = Name = TableName = FieldType = DisplayAs = DefaultValue = Picture = FontName = string.Empty;
            FieldLength = TabOrder = FontSize = "0";
            ForeColor = Color.Black;
        }

        public string Id { get; set; }
        public string Name { get; set; }
        public string TableName { get; set; }
        public string FieldType { get; set; }
        public string DisplayAs { get; set; }
        public string DefaultValue { get; set; }
        /// <summary>An image file, a mask or pipe-separated choices, by field type.</summary>
        public string Picture { get; set; }
        public string FieldLength { get; set; }
        public string TabOrder { get; set; }
        public int X { get; set; }
        public int Y { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public bool Hidden { get; set; }
        public string FontName { get; set; }
        public string FontSize { get; set; }
        public bool FontBold { get; set; }
        public bool FontItalic { get; set; }
        [XmlIgnore]
        public Color ForeColor { get; set; }
        public TemplateFieldJustification Justification { get; set; }
        /// <summary>Whether the field offers a list of choices.</summary>
        public bool ContainsPickList { get; set; }
    }

    /// <summary>An EHR template: its fields by id, its size and background.</summary>
    [Serializable]
    public partial class EMRTemplate : NGWebObject
    {
        public EMRTemplate()
        {
            Fields = new Dictionary<string, EMRTemplateField>();
            BackGroundImage = string.Empty;
            BackGroundColor = Color.White;
        }

        [XmlIgnore]
        public Dictionary<string, EMRTemplateField> Fields { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public string BackGroundImage { get; set; }
        [XmlIgnore]
        public Color BackGroundColor { get; set; }
    }

    /// <summary>A trigger of a template field: on an event, an action on the target fields (pipe separated) where the condition holds.</summary>
    [Serializable]
    public class GaldaRelTriggerBase
    {
        public EMRTriggerEvent Event { get; set; }
        public EMRTriggerAction Action { get; set; }
        public string Target { get; set; }
        public string Condition { get; set; }
        /// <summary>The values (expressions, pipe separated) a Populate puts into its targets.</summary>
        public string FieldValue { get; set; }
    }

    /// <summary>A field of a portal template, with its triggers.</summary>
    [Serializable]
    public class GaldaRelTemplateField : EMRTemplateField
    {
        public GaldaRelTemplateField()
        {
            Triggers = new List<GaldaRelTriggerBase>();
        }

        /// <summary>The portal copy of an EHR template field.</summary>
        public GaldaRelTemplateField(EMRTemplateField fld)
            : this()
        {
            foreach (System.Reflection.PropertyInfo p in typeof(EMRTemplateField).GetProperties())
                if (p.CanWrite)
                    p.SetValue(this, p.GetValue(fld, null), null);
        }

        public List<GaldaRelTriggerBase> Triggers { get; set; }
    }

    /// <summary>An EHR template as the portal publishes it: its fields in order, its size and background.</summary>
    [Serializable]
    public class GaldaRelTemplate : NGWebObject
    {
        public GaldaRelTemplate()
        {
            Fields = new List<GaldaRelTemplateField>();
            BackGroundImage = string.Empty;
            BackGroundColor = Color.White;
        }

        public List<GaldaRelTemplateField> Fields { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public string BackGroundImage { get; set; }
        [XmlIgnore]
        public Color BackGroundColor { get; set; }

        /// <summary>Grows the size to hold every visible field.</summary>
        public void CalcBounds()
        {
            foreach (GaldaRelTemplateField field in Fields)
            {
                if (field.Hidden)
                    continue;
                Width = Math.Max(Width, field.X + field.Width);
                Height = Math.Max(Height, field.Y + field.Height);
            }
        }
    }

    /// <summary>A rendered template field that conditions act on, known by its field's table name.</summary>
    public interface ITemplateConditionRenderTarget
    {
        string TableName { get; }
    }

    /// <summary>The rendered fields of a template that conditions act on.</summary>
    public class TemplateConditionalTargetArray : List<ITemplateConditionRenderTarget>
    {
        /// <summary>The first target of a table name (case ignored); null where none.</summary>
        public ITemplateConditionRenderTarget FindByTableName(string tableName)
        {
            return Find(t => string.Compare(t.TableName, tableName, true) == 0);
        }

        /// <summary>Every target of a table name (case ignored).</summary>
        public ITemplateConditionRenderTarget[] FindMultipleByTableName(string tableName)
        {
            return FindAll(t => string.Compare(t.TableName, tableName, true) == 0).ToArray();
        }
    }
}
