using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// The tags text templates may hold, of some template categories, read from the text file TemplateTags.txt
    /// beside the program (one tag a line: template category, menu category, name, tag; tab separated). No file
    /// gives no tags.
    /// </summary>
    public class TextFileTemplateTagCollection : List<TextFileTemplateTag>
    {
        public const string FileName = "TemplateTags.txt";

        public TextFileTemplateTagCollection(TextFileTemplateTag.TemplateCategory[] categories)
        {
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, FileName);
            if (!File.Exists(path))
                return;
            foreach (string line in File.ReadAllLines(path))
            {
                string[] cols = line.Split('\t');
                TextFileTemplateTag.TemplateCategory category;
                if (cols.Length < 4 || !Enum.TryParse(cols[0], true, out category) || !categories.Contains(category))
                    continue;
                Add(new TextFileTemplateTag(category, cols[1], cols[2], cols[3]));
            }
        }

        /// <summary>The menu categories, in the file's order.</summary>
        public string[] Categories()
        {
            return this.Select(t => t.Category).Distinct().ToArray();
        }

        public TextFileTemplateTag[] SelectByCategory(string category)
        {
            return FindAll(t => t.Category == category).ToArray();
        }
    }
}
