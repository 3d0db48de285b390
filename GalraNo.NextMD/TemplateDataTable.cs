using System;
using System.Collections.Generic;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>The values of one template table, by field name (case ignored).</summary>
    [Serializable]
    public class TemplateDataTable
    {
        public TemplateDataTable()
        {
            Fields = new Dictionary<string, TemplateDataValue>(StringComparer.OrdinalIgnoreCase);
        }

        public Dictionary<string, TemplateDataValue> Fields { get; set; }
    }
}
