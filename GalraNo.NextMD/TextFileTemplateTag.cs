using System;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A tag a text template may hold (TagString, e.g. &lt;%PatientFirstName%&gt;), shown by name under its category.</summary>
    public class TextFileTemplateTag
    {
        /// <summary>Which templates a tag serves; the first value (the default) marks tags every template may hold.</summary>
        public enum TemplateCategory
        {
            Common,
            General,
            Personal
        }

        public TextFileTemplateTag(TemplateCategory templateCategory, string category, string name, string tagString)
        {
            Template = templateCategory;
            Category = category;
            Name = name;
            TagString = tagString;
        }

        public TemplateCategory Template { get; private set; }
        public string Category { get; private set; }
        public string Name { get; private set; }
        public string TagString { get; private set; }
    }
}
